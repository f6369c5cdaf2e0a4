Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ListService

    ' Client proxy of the SharePoint Lists web service (lists.asmx); only the operations the Helper calls.
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ListsSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Class Lists
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            MyBase.New
            ' Requests authenticate as the account running the process. Url is not set here, so a
            ' caller must assign it before the first call.
            Me.Credentials = System.Net.CredentialCache.DefaultCredentials
        End Sub

        ''' <summary>
        ''' Each attribute fixes the SOAP action and the wrapped literal layout. The parameter names
        ''' become element names, so renaming a parameter changes the message sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetList", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetList(ByVal listName As String) As System.Xml.XmlNode
            ' Invoke serialises the argument array in order, so the order must match the declared
            ' parameters. The call blocks until the reply arrives.
            Dim results() As Object = Me.Invoke("GetList", New Object() {listName})
            ' The first reply value holds the service's XML description of the list.
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/AddList", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddList(ByVal listName As String, ByVal description As String, ByVal templateID As Integer) As System.Xml.XmlNode
            ' The template number goes as an integer. The reply node describes the list that was
            ' created.
            Dim results() As Object = Me.Invoke("AddList", New Object() {listName, description, templateID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/UpdateList", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateList(ByVal listName As String, ByVal listProperties As System.Xml.XmlNode, ByVal newFields As System.Xml.XmlNode, ByVal updateFields As System.Xml.XmlNode, ByVal deleteFields As System.Xml.XmlNode, ByVal listVersion As String) As System.Xml.XmlNode
            ' The XmlNode arguments travel as raw XML fragments inside their elements. listVersion
            ' is sent as a string, in sixth position.
            Dim results() As Object = Me.Invoke("UpdateList", New Object() {listName, listProperties, newFields, updateFields, deleteFields, listVersion})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetListCollection", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetListCollection() As System.Xml.XmlNode
            ' New Object(-1) {} is an empty array because this operation takes no parameters.
            Dim results() As Object = Me.Invoke("GetListCollection", New Object(-1) {})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' rowLimit and webID are strings, not numbers. query, viewFields and queryOptions are XML
        ''' fragments built by the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetListItems", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetListItems(ByVal listName As String, ByVal viewName As String, ByVal query As System.Xml.XmlNode, ByVal viewFields As System.Xml.XmlNode, ByVal rowLimit As String, ByVal queryOptions As System.Xml.XmlNode, ByVal webID As String) As System.Xml.XmlNode
            ' All seven arguments go in declared order; a misplaced entry would land in the wrong
            ' element.
            Dim results() As Object = Me.Invoke("GetListItems", New Object() {listName, viewName, query, viewFields, rowLimit, queryOptions, webID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/UpdateListItems", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateListItems(ByVal listName As String, ByVal updates As System.Xml.XmlNode) As System.Xml.XmlNode
            ' updates is a single XML node that carries the whole change set.
            Dim results() As Object = Me.Invoke("UpdateListItems", New Object() {listName, updates})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' The base64Binary data type makes the serializer send the bytes as base64 text in the
        ''' attachment element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/AddAttachment", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddAttachment(ByVal listName As String, ByVal listItemID As String, ByVal fileName As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal attachment() As Byte) As String
            Dim results() As Object = Me.Invoke("AddAttachment", New Object() {listName, listItemID, fileName, attachment})
            ' Unlike the other operations, this one returns a string, cast from the first reply
            ' value.
            Return CType(results(0),String)
        End Function

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetAttachmentCollection", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAttachmentCollection(ByVal listName As String, ByVal listItemID As String) As System.Xml.XmlNode
            ' The item is identified by its ID as a string, alongside the list name.
            Dim results() As Object = Me.Invoke("GetAttachmentCollection", New Object() {listName, listItemID})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        ''' <summary>
        ''' A Sub, so the reply body is discarded. A failure still surfaces as an exception from
        ''' Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/DeleteAttachment", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub DeleteAttachment(ByVal listName As String, ByVal listItemID As String, ByVal url As String)
            Me.Invoke("DeleteAttachment", New Object() {listName, listItemID, url})
        End Sub
    End Class

End Namespace
