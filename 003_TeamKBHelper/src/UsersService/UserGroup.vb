Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace UsersService

    ' Client proxy of the SharePoint UserGroup web service (usergroup.asmx); only the operation the Helper calls.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UserGroupSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/directory/")>  _
    Public Class UserGroup
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            MyBase.New
            ' Requests authenticate as the account running the process. Url must be set by the
            ' caller.
            Me.Credentials = System.Net.CredentialCache.DefaultCredentials
        End Sub

        ''' <summary>
        ''' This service uses the directory namespace, not the one of the Lists and Authentication
        ''' proxies. The action and element namespaces must match it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/directory/GetUserCollectionFromSite", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/directory/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/directory/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUserCollectionFromSite() As System.Xml.XmlNode
            ' An empty array means no parameters. The call blocks until the site's user collection
            ' comes back as XML.
            Dim results() As Object = Me.Invoke("GetUserCollectionFromSite", New Object(-1) {})
            ' The first reply value is that user collection.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
    End Class

End Namespace
