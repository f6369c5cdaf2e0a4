Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace FormAuthenticationService

    ' Client proxy of the SharePoint forms Authentication web service (authentication.asmx); only Login.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="AuthenticationSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Class Authentication
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The attribute fixes the SOAP action and the wrapped literal layout, so the request is a
        ''' Login element with username and password children.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/Login", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal username As String, ByVal password As String) As LoginResult
            ' Invoke sends the request to Url and blocks until the reply comes. This class sets no
            ' Credentials, and a SOAP fault comes back as an exception.
            Dim results() As Object = Me.Invoke("Login", New Object() {username, password})
            ' The first reply value is the operation's result.
            Return CType(results(0),LoginResult)
        End Function
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Partial Public Class LoginResult
        ''' <summary>
        ''' Name of the cookie the service issues on success. The proxy keeps cookies across calls
        ''' only if its CookieContainer is assigned.
        ''' </summary>
        Public CookieName As String
        Public ErrorCode As LoginErrorCode
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.5420"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Enum LoginErrorCode
        ''' <summary>
        ''' The XML serializer writes enum members by name, so these names must match the service's
        ''' values exactly.
        ''' </summary>
        NoError
        NotInFormsAuthenticationMode
        PasswordNotMatch
    End Enum

End Namespace
