' Lets the program call each operation of a remote SOAP web service either synchronously or
' through event-based asynchronous calls, with the SoapHttpClientProtocol base class serializing
' every public operation as a document/literal wrapped message. Each operation follows one path.
' The blocking method passes its arguments as an object array to Invoke and casts the first
' result. The Async pair lazily stores a callback and hands the same array to InvokeAsync, and
' that callback repackages InvokeCompletedEventArgs into a typed event. The constructor takes the
' endpoint from application settings and turns on default credentials for a localhost endpoint on
' a high port. The shadowed Url and UseDefaultCredentials properties share one flag that decides
' whether a later Url change turns those credentials off again.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WebsService
    
    ''' <summary>
    ''' The binding name and namespace must match the service contract, because the base protocol
    ''' combines them with each method's SoapDocumentMethod attribute to build requests.
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them, and the
    ''' designer category keeps the class opening as code rather than in a component designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebsSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Class Webs
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds one completion callback per operation. Each field stays Nothing until the first
        ''' Async call of its operation creates the delegate, and every later asynchronous call of
        ''' that operation reuses it, so no delegate is allocated per call.
        ''' </summary>
        Private GetWebCollectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetWebOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetListTemplatesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAllSubWebCollectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private WebUrlFromPageUrlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetContentTypesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetContentTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateContentTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateContentTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteContentTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateContentTypeXmlDocumentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RemoveContentTypeXmlDocumentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetColumnsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateColumnsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomizedPageStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This field and the next three belong to the operations that return nothing. Their
        ''' callbacks raise events with plain AsyncCompletedEventArgs instead of a results wrapper.
        ''' </summary>
        Private RevertFileContentStreamOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RevertAllFileContentStreamsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CustomizeCssOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RevertCssOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetActivatedFeaturesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetObjectIdFromUrlOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were turned on by the constructor's localhost rule
        ''' and no caller has since assigned UseDefaultCredentials through this class. The Url
        ''' setter reads it to decide whether moving away from localhost should clear them. It is
        ''' True once a caller sets the property, or from the start when the configured endpoint is
        ''' not local.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Builds a proxy ready to call the configured endpoint: the URL comes from application
        ''' settings, the credentials from the running process, and then the localhost rule decides
        ''' how UseDefaultCredentials and its flag start out.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigned through the shadowed property, so the setter's credential check already
            ' runs on this first assignment, before the flag below receives its constructor value.
            Me.Url = My.MySettings.Default.TeamPublisherHelper_WebService_Webs
            ' Requests authenticate as the account running the process unless a caller assigns
            ' different Credentials after construction.
            Me.Credentials = System.Net.CredentialCache.DefaultCredentials
            ' Example: an endpoint on host localhost at port 8080 takes this branch. The same host
            ' on the default HTTP port 80, or any other host name, takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must come after the line above, because the shadowed UseDefaultCredentials
                ' setter marks the flag True. Resetting it to False records that only this
                ' constructor rule turned default credentials on, which is what allows the Url
                ' setter to undo it later.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Non-local endpoint: the flag starts True, so changing Url later never alters
                ' UseDefaultCredentials by itself.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than overrides, so this logic runs only when the proxy is used through a
        ''' Webs reference. Code holding it as SoapHttpClientProtocol or another base type writes
        ''' the base Url directly and skips the credential check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Trace: built against localhost on port 8080 (flag False), then Url set to a
                ' remote host. The old URL is local, the flag is False and the new URL is not
                ' local, so default credentials are cleared. Had a caller set
                ' UseDefaultCredentials first, the flag would be True and the setting would stay.
                ' Because of AndAlso, the new value is parsed only when the first two tests pass,
                ' and a malformed value then throws UriFormatException before the base URL
                ' changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag is not marked True. Nothing in
                    ' this setter turns default credentials back on if the URL later returns to
                    ' localhost.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Assigned only after the test, so MyBase.Url above still held the previous
                ' endpoint while it was being compared.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed for the same reason as Url: any assignment made through this class is
        ''' remembered, and the Url setter then leaves the value as the caller chose it.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' The flag is set even when the assigned value equals the current one, so
                ' assigning the existing value still opts out of the automatic reset.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the completion callback of the matching Async call. Under the event-based
        ''' asynchronous pattern, the base class posts that callback through the synchronization
        ''' context captured when the call started, so a call begun on a UI thread reports back on
        ''' that thread.
        ''' </summary>
        Public Event GetWebCollectionCompleted As GetWebCollectionCompletedEventHandler
        
        Public Event GetWebCompleted As GetWebCompletedEventHandler
        
        Public Event GetListTemplatesCompleted As GetListTemplatesCompletedEventHandler
        
        Public Event GetAllSubWebCollectionCompleted As GetAllSubWebCollectionCompletedEventHandler
        
        Public Event WebUrlFromPageUrlCompleted As WebUrlFromPageUrlCompletedEventHandler
        
        Public Event GetContentTypesCompleted As GetContentTypesCompletedEventHandler
        
        Public Event GetContentTypeCompleted As GetContentTypeCompletedEventHandler
        
        Public Event CreateContentTypeCompleted As CreateContentTypeCompletedEventHandler
        
        Public Event UpdateContentTypeCompleted As UpdateContentTypeCompletedEventHandler
        
        Public Event DeleteContentTypeCompleted As DeleteContentTypeCompletedEventHandler
        
        Public Event UpdateContentTypeXmlDocumentCompleted As UpdateContentTypeXmlDocumentCompletedEventHandler
        
        Public Event RemoveContentTypeXmlDocumentCompleted As RemoveContentTypeXmlDocumentCompletedEventHandler
        
        Public Event GetColumnsCompleted As GetColumnsCompletedEventHandler
        
        Public Event UpdateColumnsCompleted As UpdateColumnsCompletedEventHandler
        
        Public Event GetCustomizedPageStatusCompleted As GetCustomizedPageStatusCompletedEventHandler
        
        ''' <summary>
        ''' Handlers of this event and the three that follow receive only the error, cancellation
        ''' flag and user state, because these operations return no value.
        ''' </summary>
        Public Event RevertFileContentStreamCompleted As RevertFileContentStreamCompletedEventHandler
        
        Public Event RevertAllFileContentStreamsCompleted As RevertAllFileContentStreamsCompletedEventHandler
        
        Public Event CustomizeCssCompleted As CustomizeCssCompletedEventHandler
        
        Public Event RevertCssCompleted As RevertCssCompletedEventHandler
        
        Public Event GetActivatedFeaturesCompleted As GetActivatedFeaturesCompletedEventHandler
        
        Public Event GetObjectIdFromUrlCompleted As GetObjectIdFromUrlCompletedEventHandler
        
        ''' <summary>
        ''' The action and the request and response namespaces tie this method to the service
        ''' contract. This operation takes no arguments, so the request wrapper element is empty,
        ''' and the whole reply reaches the caller as one XmlNode to query.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetWebCollection", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWebCollection() As System.Xml.XmlNode
            ' The string must equal this method's own name, because Invoke finds the method's SOAP
            ' metadata by that name. New Object(-1) {} is a zero-length argument array. A SOAP
            ' fault or a transport failure surfaces here as an exception.
            Dim results() As Object = Me.Invoke("GetWebCollection", New Object(-1) {})
            ' Invoke returns the return value in slot 0 of its array. The CType fails at run time
            ' if that slot holds something other than an XmlNode, and an absent value converts to
            ' Nothing.
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as the user state, so the completed event raised for a call from this
        ''' overload carries Nothing in UserState.
        ''' </summary>
        Public Overloads Sub GetWebCollectionAsync()
            Me.GetWebCollectionAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is handed back unchanged in the completed event and is the token to give
        ''' CancelAsync for this call.
        ''' </summary>
        Public Overloads Sub GetWebCollectionAsync(ByVal userState As Object)
            If (Me.GetWebCollectionOperationCompleted Is Nothing) Then
                Me.GetWebCollectionOperationCompleted = AddressOf Me.OnGetWebCollectionOperationCompleted
            End If
            ' Returns at once. The reply, an error or a cancellation arrives later at
            ' OnGetWebCollectionOperationCompleted as InvokeCompletedEventArgs.
            Me.InvokeAsync("GetWebCollection", New Object(-1) {}, Me.GetWebCollectionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the asynchronous call ends, whether it succeeded, failed or was cancelled. A
        ''' failure is reported through the Error property instead of being thrown.
        ''' </summary>
        Private Sub OnGetWebCollectionOperationCompleted(ByVal arg As Object)
            ' GetWebCollectionCompletedEvent is the hidden backing field VB creates for the event.
            ' Testing it skips the cast and the argument object when no handler is attached, and
            ' in that case the reply is dropped.
            If (Not (Me.GetWebCollectionCompletedEvent) Is Nothing) Then
                ' The base class passes InvokeCompletedEventArgs to this callback, which is why
                ' the cast from Object is made without a type test.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is the same object array that Invoke returns on the blocking path,
                ' handed whole to the typed event-args class together with the error, cancellation
                ' flag and user state.
                RaiseEvent GetWebCollectionCompleted(Me, New GetWebCollectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' With literal use and wrapped style, each parameter becomes a child of a wrapper element
        ''' named after the operation, and the child takes the VB parameter name. Renaming webUrl
        ''' would therefore change the message sent to the service.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetWeb", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWeb(ByVal webUrl As String) As System.Xml.XmlNode
            ' webUrl is the only element of the argument array. Its position must match the
            ' parameter order of the method that carries the attribute.
            Dim results() As Object = Me.Invoke("GetWeb", New Object() {webUrl})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub GetWebAsync(ByVal webUrl As String)
            Me.GetWebAsync(webUrl, Nothing)
        End Sub
        
        ''' <summary>
        ''' Serializes the same single webUrl argument as the blocking GetWeb, so both paths send
        ''' identical request bodies.
        ''' </summary>
        Public Overloads Sub GetWebAsync(ByVal webUrl As String, ByVal userState As Object)
            If (Me.GetWebOperationCompleted Is Nothing) Then
                Me.GetWebOperationCompleted = AddressOf Me.OnGetWebOperationCompleted
            End If
            Me.InvokeAsync("GetWeb", New Object() {webUrl}, Me.GetWebOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetWebOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetWebCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args are built only when a handler is attached, so work in their
                ' constructor never runs without a listener.
                RaiseEvent GetWebCompleted(Me, New GetWebCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless operation whose reply is returned as an XmlNode, with no parsing on the
        ''' client side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetListTemplates", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetListTemplates() As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("GetListTemplates", New Object(-1) {})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub GetListTemplatesAsync()
            Me.GetListTemplatesAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' A call started here uses the Url and credentials the proxy holds at that moment, so
        ''' changing them later affects only calls started afterwards.
        ''' </summary>
        Public Overloads Sub GetListTemplatesAsync(ByVal userState As Object)
            If (Me.GetListTemplatesOperationCompleted Is Nothing) Then
                Me.GetListTemplatesOperationCompleted = AddressOf Me.OnGetListTemplatesOperationCompleted
            End If
            ' Several asynchronous calls of this operation may share the one cached delegate,
            ' because it carries no per-call state. Each call is told apart only by its userState.
            Me.InvokeAsync("GetListTemplates", New Object(-1) {}, Me.GetListTemplatesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetListTemplatesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetListTemplatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetListTemplatesCompleted(Me, New GetListTemplatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Differs from GetWebCollection only in the operation name and action the request carries.
        ''' The client-side handling of the reply is identical.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetAllSubWebCollection", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAllSubWebCollection() As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("GetAllSubWebCollection", New Object(-1) {})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub GetAllSubWebCollectionAsync()
            Me.GetAllSubWebCollectionAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetAllSubWebCollectionAsync(ByVal userState As Object)
            If (Me.GetAllSubWebCollectionOperationCompleted Is Nothing) Then
                Me.GetAllSubWebCollectionOperationCompleted = AddressOf Me.OnGetAllSubWebCollectionOperationCompleted
            End If
            ' The zero-length array still has to be supplied, because InvokeAsync expects an
            ' argument array even when an operation takes no parameters.
            Me.InvokeAsync("GetAllSubWebCollection", New Object(-1) {}, Me.GetAllSubWebCollectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAllSubWebCollectionOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAllSubWebCollectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAllSubWebCollectionCompleted(Me, New GetAllSubWebCollectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a String rather than an XmlNode. The CType below yields Nothing when the reply
        ''' has no value, so callers need to test for that.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/WebUrlFromPageUrl", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function WebUrlFromPageUrl(ByVal pageUrl As String) As String
            ' pageUrl travels as plain text, and the proxy does not check that it is an absolute
            ' or well-formed URL.
            Dim results() As Object = Me.Invoke("WebUrlFromPageUrl", New Object() {pageUrl})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub WebUrlFromPageUrlAsync(ByVal pageUrl As String)
            Me.WebUrlFromPageUrlAsync(pageUrl, Nothing)
        End Sub
        
        ''' <summary>
        ''' The string result later arrives through WebUrlFromPageUrlCompletedEventArgs, built from
        ''' the same Results array the blocking path reads.
        ''' </summary>
        Public Overloads Sub WebUrlFromPageUrlAsync(ByVal pageUrl As String, ByVal userState As Object)
            If (Me.WebUrlFromPageUrlOperationCompleted Is Nothing) Then
                Me.WebUrlFromPageUrlOperationCompleted = AddressOf Me.OnWebUrlFromPageUrlOperationCompleted
            End If
            Me.InvokeAsync("WebUrlFromPageUrl", New Object() {pageUrl}, Me.WebUrlFromPageUrlOperationCompleted, userState)
        End Sub
        
        Private Sub OnWebUrlFromPageUrlOperationCompleted(ByVal arg As Object)
            If (Not (Me.WebUrlFromPageUrlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent WebUrlFromPageUrlCompleted(Me, New WebUrlFromPageUrlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless read whose reply node is returned without interpretation, like the other
        ''' XmlNode-returning operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetContentTypes", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetContentTypes() As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("GetContentTypes", New Object(-1) {})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub GetContentTypesAsync()
            Me.GetContentTypesAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetContentTypesAsync(ByVal userState As Object)
            If (Me.GetContentTypesOperationCompleted Is Nothing) Then
                Me.GetContentTypesOperationCompleted = AddressOf Me.OnGetContentTypesOperationCompleted
            End If
            ' Same dispatch as the other parameterless operations, but under its own operation
            ' name, so the server receives a distinct action for this request.
            Me.InvokeAsync("GetContentTypes", New Object(-1) {}, Me.GetContentTypesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetContentTypesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetContentTypesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetContentTypesCompleted(Me, New GetContentTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' contentTypeId is sent as given. The proxy does no validation of its own, so any
        ''' rejection of the value comes back as an exception or as an Error in the completed event.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetContentType", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetContentType(ByVal contentTypeId As String) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("GetContentType", New Object() {contentTypeId})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub GetContentTypeAsync(ByVal contentTypeId As String)
            Me.GetContentTypeAsync(contentTypeId, Nothing)
        End Sub
        
        Public Overloads Sub GetContentTypeAsync(ByVal contentTypeId As String, ByVal userState As Object)
            If (Me.GetContentTypeOperationCompleted Is Nothing) Then
                Me.GetContentTypeOperationCompleted = AddressOf Me.OnGetContentTypeOperationCompleted
            End If
            ' The identifier reaches the server exactly as the blocking GetContentType sends it,
            ' inside a one-element argument array.
            Me.InvokeAsync("GetContentType", New Object() {contentTypeId}, Me.GetContentTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetContentTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetContentTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetContentTypeCompleted(Me, New GetContentTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Four values go into the argument array in declaration order. The XmlNode arguments are
        ''' written into the request as literal XML, so newFields and contentTypeProperties must
        ''' already have the element shape the service contract expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/CreateContentType", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateContentType(ByVal displayName As String, ByVal parentType As String, ByVal newFields As System.Xml.XmlNode, ByVal contentTypeProperties As System.Xml.XmlNode) As String
            ' Reordering this array or the method's parameters would misplace the values, because
            ' serialization pairs array slots with parameters by position.
            Dim results() As Object = Me.Invoke("CreateContentType", New Object() {displayName, parentType, newFields, contentTypeProperties})
            ' The result is read as a String from slot 0. A reply without a value gives Nothing.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub CreateContentTypeAsync(ByVal displayName As String, ByVal parentType As String, ByVal newFields As System.Xml.XmlNode, ByVal contentTypeProperties As System.Xml.XmlNode)
            Me.CreateContentTypeAsync(displayName, parentType, newFields, contentTypeProperties, Nothing)
        End Sub
        
        Public Overloads Sub CreateContentTypeAsync(ByVal displayName As String, ByVal parentType As String, ByVal newFields As System.Xml.XmlNode, ByVal contentTypeProperties As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.CreateContentTypeOperationCompleted Is Nothing) Then
                Me.CreateContentTypeOperationCompleted = AddressOf Me.OnCreateContentTypeOperationCompleted
            End If
            ' Carries the same four arguments, in the same order, as the blocking
            ' CreateContentType.
            Me.InvokeAsync("CreateContentType", New Object() {displayName, parentType, newFields, contentTypeProperties}, Me.CreateContentTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateContentTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateContentTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreateContentTypeCompleted(Me, New CreateContentTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Five arguments: the identifier, a properties node, and separate nodes for fields to add,
        ''' change and remove. Each node is serialized as literal XML under its own parameter-named
        ''' element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/UpdateContentType", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateContentType(ByVal contentTypeId As String, ByVal contentTypeProperties As System.Xml.XmlNode, ByVal newFields As System.Xml.XmlNode, ByVal updateFields As System.Xml.XmlNode, ByVal deleteFields As System.Xml.XmlNode) As System.Xml.XmlNode
            ' Array order mirrors the parameter list, with contentTypeId first and deleteFields
            ' last.
            Dim results() As Object = Me.Invoke("UpdateContentType", New Object() {contentTypeId, contentTypeProperties, newFields, updateFields, deleteFields})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub UpdateContentTypeAsync(ByVal contentTypeId As String, ByVal contentTypeProperties As System.Xml.XmlNode, ByVal newFields As System.Xml.XmlNode, ByVal updateFields As System.Xml.XmlNode, ByVal deleteFields As System.Xml.XmlNode)
            Me.UpdateContentTypeAsync(contentTypeId, contentTypeProperties, newFields, updateFields, deleteFields, Nothing)
        End Sub
        
        Public Overloads Sub UpdateContentTypeAsync(ByVal contentTypeId As String, ByVal contentTypeProperties As System.Xml.XmlNode, ByVal newFields As System.Xml.XmlNode, ByVal updateFields As System.Xml.XmlNode, ByVal deleteFields As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.UpdateContentTypeOperationCompleted Is Nothing) Then
                Me.UpdateContentTypeOperationCompleted = AddressOf Me.OnUpdateContentTypeOperationCompleted
            End If
            ' The asynchronous variant keeps the same five-slot order, followed by the user state
            ' and the cached callback.
            Me.InvokeAsync("UpdateContentType", New Object() {contentTypeId, contentTypeProperties, newFields, updateFields, deleteFields}, Me.UpdateContentTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateContentTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateContentTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateContentTypeCompleted(Me, New UpdateContentTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only the identifier and returns the reply node, leaving the caller to inspect it
        ''' for the outcome.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/DeleteContentType", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteContentType(ByVal contentTypeId As String) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("DeleteContentType", New Object() {contentTypeId})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub DeleteContentTypeAsync(ByVal contentTypeId As String)
            Me.DeleteContentTypeAsync(contentTypeId, Nothing)
        End Sub
        
        Public Overloads Sub DeleteContentTypeAsync(ByVal contentTypeId As String, ByVal userState As Object)
            If (Me.DeleteContentTypeOperationCompleted Is Nothing) Then
                Me.DeleteContentTypeOperationCompleted = AddressOf Me.OnDeleteContentTypeOperationCompleted
            End If
            ' Shares the one-argument pattern of GetContentTypeAsync, differing only in the
            ' operation name that selects the SOAP action.
            Me.InvokeAsync("DeleteContentType", New Object() {contentTypeId}, Me.DeleteContentTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteContentTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteContentTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteContentTypeCompleted(Me, New DeleteContentTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' newDocument is an XmlNode written into the request as literal XML next to the identifier
        ''' string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/UpdateContentTypeXmlDocument", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateContentTypeXmlDocument(ByVal contentTypeId As String, ByVal newDocument As System.Xml.XmlNode) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("UpdateContentTypeXmlDocument", New Object() {contentTypeId, newDocument})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub UpdateContentTypeXmlDocumentAsync(ByVal contentTypeId As String, ByVal newDocument As System.Xml.XmlNode)
            Me.UpdateContentTypeXmlDocumentAsync(contentTypeId, newDocument, Nothing)
        End Sub
        
        Public Overloads Sub UpdateContentTypeXmlDocumentAsync(ByVal contentTypeId As String, ByVal newDocument As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.UpdateContentTypeXmlDocumentOperationCompleted Is Nothing) Then
                Me.UpdateContentTypeXmlDocumentOperationCompleted = AddressOf Me.OnUpdateContentTypeXmlDocumentOperationCompleted
            End If
            ' Both arguments keep the same order as in the blocking call, so the two paths produce
            ' the same request.
            Me.InvokeAsync("UpdateContentTypeXmlDocument", New Object() {contentTypeId, newDocument}, Me.UpdateContentTypeXmlDocumentOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateContentTypeXmlDocumentOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateContentTypeXmlDocumentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateContentTypeXmlDocumentCompleted(Me, New UpdateContentTypeXmlDocumentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Both arguments are strings, passed through unchanged, and the reply node is returned as
        ''' is.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/RemoveContentTypeXmlDocument", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RemoveContentTypeXmlDocument(ByVal contentTypeId As String, ByVal documentUri As String) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("RemoveContentTypeXmlDocument", New Object() {contentTypeId, documentUri})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub RemoveContentTypeXmlDocumentAsync(ByVal contentTypeId As String, ByVal documentUri As String)
            Me.RemoveContentTypeXmlDocumentAsync(contentTypeId, documentUri, Nothing)
        End Sub
        
        Public Overloads Sub RemoveContentTypeXmlDocumentAsync(ByVal contentTypeId As String, ByVal documentUri As String, ByVal userState As Object)
            If (Me.RemoveContentTypeXmlDocumentOperationCompleted Is Nothing) Then
                Me.RemoveContentTypeXmlDocumentOperationCompleted = AddressOf Me.OnRemoveContentTypeXmlDocumentOperationCompleted
            End If
            ' documentUri sits second in the array, matching its position in the method signature.
            Me.InvokeAsync("RemoveContentTypeXmlDocument", New Object() {contentTypeId, documentUri}, Me.RemoveContentTypeXmlDocumentOperationCompleted, userState)
        End Sub
        
        Private Sub OnRemoveContentTypeXmlDocumentOperationCompleted(ByVal arg As Object)
            If (Not (Me.RemoveContentTypeXmlDocumentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RemoveContentTypeXmlDocumentCompleted(Me, New RemoveContentTypeXmlDocumentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Parameterless read like GetContentTypes, with its own operation name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetColumns", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetColumns() As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("GetColumns", New Object(-1) {})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub GetColumnsAsync()
            Me.GetColumnsAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetColumnsAsync(ByVal userState As Object)
            If (Me.GetColumnsOperationCompleted Is Nothing) Then
                Me.GetColumnsOperationCompleted = AddressOf Me.OnGetColumnsOperationCompleted
            End If
            ' The empty argument array and the cached delegate follow the same pattern as every
            ' other parameterless operation.
            Me.InvokeAsync("GetColumns", New Object(-1) {}, Me.GetColumnsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetColumnsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetColumnsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetColumnsCompleted(Me, New GetColumnsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same three field nodes as UpdateContentType, but without an identifier or
        ''' properties. Each node is sent as literal XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/UpdateColumns", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UpdateColumns(ByVal newFields As System.Xml.XmlNode, ByVal updateFields As System.Xml.XmlNode, ByVal deleteFields As System.Xml.XmlNode) As System.Xml.XmlNode
            ' newFields, updateFields and deleteFields keep their positions here and in the
            ' asynchronous variant.
            Dim results() As Object = Me.Invoke("UpdateColumns", New Object() {newFields, updateFields, deleteFields})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub UpdateColumnsAsync(ByVal newFields As System.Xml.XmlNode, ByVal updateFields As System.Xml.XmlNode, ByVal deleteFields As System.Xml.XmlNode)
            Me.UpdateColumnsAsync(newFields, updateFields, deleteFields, Nothing)
        End Sub
        
        Public Overloads Sub UpdateColumnsAsync(ByVal newFields As System.Xml.XmlNode, ByVal updateFields As System.Xml.XmlNode, ByVal deleteFields As System.Xml.XmlNode, ByVal userState As Object)
            If (Me.UpdateColumnsOperationCompleted Is Nothing) Then
                Me.UpdateColumnsOperationCompleted = AddressOf Me.OnUpdateColumnsOperationCompleted
            End If
            Me.InvokeAsync("UpdateColumns", New Object() {newFields, updateFields, deleteFields}, Me.UpdateColumnsOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateColumnsOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateColumnsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateColumnsCompleted(Me, New UpdateColumnsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply is deserialized into CustomizedPageStatus by the base class before the cast
        ''' below, so the caller receives a typed value instead of raw XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetCustomizedPageStatus", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomizedPageStatus(ByVal fileUrl As String) As CustomizedPageStatus
            Dim results() As Object = Me.Invoke("GetCustomizedPageStatus", New Object() {fileUrl})
            ' A reply that does not deserialize to CustomizedPageStatus fails at this cast with an
            ' exception.
            Return CType(results(0),CustomizedPageStatus)
        End Function
        
        Public Overloads Sub GetCustomizedPageStatusAsync(ByVal fileUrl As String)
            Me.GetCustomizedPageStatusAsync(fileUrl, Nothing)
        End Sub
        
        Public Overloads Sub GetCustomizedPageStatusAsync(ByVal fileUrl As String, ByVal userState As Object)
            If (Me.GetCustomizedPageStatusOperationCompleted Is Nothing) Then
                Me.GetCustomizedPageStatusOperationCompleted = AddressOf Me.OnGetCustomizedPageStatusOperationCompleted
            End If
            Me.InvokeAsync("GetCustomizedPageStatus", New Object() {fileUrl}, Me.GetCustomizedPageStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCustomizedPageStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCustomizedPageStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args receive the Results array, so the status value is read from slot
                ' 0 just as on the blocking path.
                RaiseEvent GetCustomizedPageStatusCompleted(Me, New GetCustomizedPageStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' An operation with no return value: the array returned by Invoke is discarded, and
        ''' success is signalled only by the absence of an exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/RevertFileContentStream", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub RevertFileContentStream(ByVal fileUrl As String)
            Me.Invoke("RevertFileContentStream", New Object() {fileUrl})
        End Sub
        
        Public Overloads Sub RevertFileContentStreamAsync(ByVal fileUrl As String)
            Me.RevertFileContentStreamAsync(fileUrl, Nothing)
        End Sub
        
        Public Overloads Sub RevertFileContentStreamAsync(ByVal fileUrl As String, ByVal userState As Object)
            If (Me.RevertFileContentStreamOperationCompleted Is Nothing) Then
                Me.RevertFileContentStreamOperationCompleted = AddressOf Me.OnRevertFileContentStreamOperationCompleted
            End If
            ' Completion of this call carries no result, which is why its callback raises plain
            ' AsyncCompletedEventArgs.
            Me.InvokeAsync("RevertFileContentStream", New Object() {fileUrl}, Me.RevertFileContentStreamOperationCompleted, userState)
        End Sub
        
        Private Sub OnRevertFileContentStreamOperationCompleted(ByVal arg As Object)
            If (Not (Me.RevertFileContentStreamCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is not passed on, so handlers can check only Error, Cancelled and
                ' UserState.
                RaiseEvent RevertFileContentStreamCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no arguments and returns nothing, so a successful call is known only because no
        ''' exception was thrown.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/RevertAllFileContentStreams", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub RevertAllFileContentStreams()
            Me.Invoke("RevertAllFileContentStreams", New Object(-1) {})
        End Sub
        
        Public Overloads Sub RevertAllFileContentStreamsAsync()
            Me.RevertAllFileContentStreamsAsync(Nothing)
        End Sub
        
        Public Overloads Sub RevertAllFileContentStreamsAsync(ByVal userState As Object)
            If (Me.RevertAllFileContentStreamsOperationCompleted Is Nothing) Then
                Me.RevertAllFileContentStreamsOperationCompleted = AddressOf Me.OnRevertAllFileContentStreamsOperationCompleted
            End If
            Me.InvokeAsync("RevertAllFileContentStreams", New Object(-1) {}, Me.RevertAllFileContentStreamsOperationCompleted, userState)
        End Sub
        
        Private Sub OnRevertAllFileContentStreamsOperationCompleted(ByVal arg As Object)
            If (Not (Me.RevertAllFileContentStreamsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Same reporting as RevertFileContentStream: errors reach handlers through Error,
                ' never as a thrown exception.
                RaiseEvent RevertAllFileContentStreamsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' cssFile is sent as a single string argument. No reply value is read.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/CustomizeCss", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub CustomizeCss(ByVal cssFile As String)
            Me.Invoke("CustomizeCss", New Object() {cssFile})
        End Sub
        
        Public Overloads Sub CustomizeCssAsync(ByVal cssFile As String)
            Me.CustomizeCssAsync(cssFile, Nothing)
        End Sub
        
        Public Overloads Sub CustomizeCssAsync(ByVal cssFile As String, ByVal userState As Object)
            If (Me.CustomizeCssOperationCompleted Is Nothing) Then
                Me.CustomizeCssOperationCompleted = AddressOf Me.OnCustomizeCssOperationCompleted
            End If
            ' The one-element array matches the signature of the blocking CustomizeCss.
            Me.InvokeAsync("CustomizeCss", New Object() {cssFile}, Me.CustomizeCssOperationCompleted, userState)
        End Sub
        
        Private Sub OnCustomizeCssOperationCompleted(ByVal arg As Object)
            If (Not (Me.CustomizeCssCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CustomizeCssCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as CustomizeCss, but the request carries its own operation name and action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/RevertCss", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub RevertCss(ByVal cssFile As String)
            Me.Invoke("RevertCss", New Object() {cssFile})
        End Sub
        
        Public Overloads Sub RevertCssAsync(ByVal cssFile As String)
            Me.RevertCssAsync(cssFile, Nothing)
        End Sub
        
        Public Overloads Sub RevertCssAsync(ByVal cssFile As String, ByVal userState As Object)
            If (Me.RevertCssOperationCompleted Is Nothing) Then
                Me.RevertCssOperationCompleted = AddressOf Me.OnRevertCssOperationCompleted
            End If
            Me.InvokeAsync("RevertCss", New Object() {cssFile}, Me.RevertCssOperationCompleted, userState)
        End Sub
        
        Private Sub OnRevertCssOperationCompleted(ByVal arg As Object)
            If (Not (Me.RevertCssCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive no result, only the completion status and user state.
                RaiseEvent RevertCssCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the reply as a String, not as a node, so any structure in it is left for the
        ''' caller to parse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetActivatedFeatures", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetActivatedFeatures() As String
            Dim results() As Object = Me.Invoke("GetActivatedFeatures", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetActivatedFeaturesAsync()
            Me.GetActivatedFeaturesAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetActivatedFeaturesAsync(ByVal userState As Object)
            If (Me.GetActivatedFeaturesOperationCompleted Is Nothing) Then
                Me.GetActivatedFeaturesOperationCompleted = AddressOf Me.OnGetActivatedFeaturesOperationCompleted
            End If
            ' The string result arrives through GetActivatedFeaturesCompletedEventArgs, built from
            ' the Results array.
            Me.InvokeAsync("GetActivatedFeatures", New Object(-1) {}, Me.GetActivatedFeaturesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetActivatedFeaturesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetActivatedFeaturesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetActivatedFeaturesCompleted(Me, New GetActivatedFeaturesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' objectUrl is sent unchanged, and the reply node is returned for the caller to read.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetObjectIdFromUrl", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetObjectIdFromUrl(ByVal objectUrl As String) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("GetObjectIdFromUrl", New Object() {objectUrl})
            Return CType(results(0),System.Xml.XmlNode)
        End Function
        
        Public Overloads Sub GetObjectIdFromUrlAsync(ByVal objectUrl As String)
            Me.GetObjectIdFromUrlAsync(objectUrl, Nothing)
        End Sub
        
        Public Overloads Sub GetObjectIdFromUrlAsync(ByVal objectUrl As String, ByVal userState As Object)
            If (Me.GetObjectIdFromUrlOperationCompleted Is Nothing) Then
                Me.GetObjectIdFromUrlOperationCompleted = AddressOf Me.OnGetObjectIdFromUrlOperationCompleted
            End If
            ' The last operation to follow the shared pattern: lazy delegate, argument array,
            ' InvokeAsync.
            Me.InvokeAsync("GetObjectIdFromUrl", New Object() {objectUrl}, Me.GetObjectIdFromUrlOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetObjectIdFromUrlOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetObjectIdFromUrlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetObjectIdFromUrlCompleted(Me, New GetObjectIdFromUrlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base so that a caller can cancel a pending call by the userState it gave
        ''' an Async overload. A cancelled call then reaches its completion callback with Cancelled
        ''' set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as a local development service. Both the constructor
        ''' and the Url setter rely on it to decide how default credentials are handled.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or an empty URL counts as not local and is never parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL throws UriFormatException here, and no caller in this
            ' class catches it.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must hold: a port of 1024 or above, and a host of localhost in any letter
            ' case. Example: localhost at port 8080 gives True, while localhost at default port 80
            ' gives False. The host comparison is exact, so a numeric loopback address or the
            ' machine's own name never matches.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
