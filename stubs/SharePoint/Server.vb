' Stand-in for a SharePoint server: Lists, Webs, UserGroup and Authentication web services over SOAP,
' plus plain GET of attachments and list forms, served by HttpListener on 127.0.0.1.
Namespace SharePointStandIn

    Public Class Server
        Private Const SpNs As String = "http://schemas.microsoft.com/sharepoint/soap/"
        Private ReadOnly listener As New HttpListener
        Private ReadOnly gate As New Object
        Private loopThread As Thread
        Public ReadOnly Port As Integer
        Public ReadOnly DataFolder As String

        ''' <summary>Port 0 picks a free port (read it from Port).</summary>
        Public Sub New(port As Integer, dataFolder As String)
            If port = 0 Then
                Dim t As New Sockets.TcpListener(IPAddress.Loopback, 0)
                t.Start()
                port = CType(t.LocalEndpoint, IPEndPoint).Port
                t.Stop()
            End If
            Me.Port = port
            Me.DataFolder = Path.GetFullPath(dataFolder)
            Directory.CreateDirectory(Me.DataFolder)
            listener.Prefixes.Add(BaseUrl)
        End Sub

        Public ReadOnly Property BaseUrl As String
            Get
                Return "http://127.0.0.1:" & Port & "/"
            End Get
        End Property

        Public Sub Start()
            listener.Start()
            loopThread = New Thread(AddressOf Run) With {.IsBackground = True}
            loopThread.Start()
        End Sub

        Public Sub [Stop]()
            Try
                listener.Stop()
                listener.Close()
            Catch
            End Try
            If loopThread IsNot Nothing Then loopThread.Join(3000)
        End Sub

        Private Sub Run()
            While listener.IsListening
                Dim ctx As HttpListenerContext
                Try
                    ctx = listener.GetContext()
                Catch
                    Exit While
                End Try
                ThreadPool.QueueUserWorkItem(AddressOf Handle, ctx)
            End While
        End Sub

        Private Sub Handle(state As Object)
            Dim ctx = CType(state, HttpListenerContext)
            Dim status = 200, type = "text/xml; charset=utf-8", body As Byte() = Nothing
            Try
                Dim p = Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath)
                Dim host = ctx.Request.Url.GetLeftPart(UriPartial.Authority)
                Dim i = p.IndexOf("/_vti_bin/", StringComparison.OrdinalIgnoreCase)
                SyncLock gate
                    If i >= 0 Then
                        Dim web = SpWeb.Find(DataFolder, p.Substring(0, i))
                        Dim svc = LCase(p.Substring(i + 10))
                        If web Is Nothing OrElse ctx.Request.HttpMethod <> "POST" OrElse Not {"lists.asmx", "webs.asmx", "usergroup.asmx", "authentication.asmx"}.Contains(svc) Then
                            status = 404
                        Else
                            Dim doc As New XmlDocument With {.PreserveWhitespace = True}
                            doc.Load(ctx.Request.InputStream)
                            Dim bodyEl = Elems(doc.DocumentElement, "Body").FirstOrDefault()
                            Dim m = Elems(bodyEl).FirstOrDefault()
                            Dim ns = If(svc = "usergroup.asmx", SpNs & "directory/", SpNs)
                            Try
                                body = Utf8(Soap(svc, m, web, host, ctx.Response, ns))
                            Catch ex As Exception
                                Dim f = TryCast(ex, SpFault)
                                If f Is Nothing Then Console.Error.WriteLine(ex.ToString())
                                status = 500
                                body = Utf8(Envelope("<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & Esc(ex.Message) &
                                    "</faultstring><detail><errorstring xmlns=""" & SpNs & """>" & Esc(ex.Message) & "</errorstring><errorcode xmlns=""" & SpNs & """>" &
                                    If(f Is Nothing, "0x80004005", f.Code) & "</errorcode></detail></soap:Fault>"))
                            End Try
                        End If
                    ElseIf ctx.Request.HttpMethod = "GET" Then
                        body = GetFile(p, ctx.Request.QueryString("ID"), type)
                        If body Is Nothing Then status = 404
                    Else
                        status = 404
                    End If
                End SyncLock
            Catch ex As Exception
                Console.Error.WriteLine(ex.ToString())
                status = 500 : body = Nothing
            End Try
            Try
                ctx.Response.StatusCode = status
                If body Is Nothing Then body = Utf8(If(status = 404, "404 NOT FOUND", "500 Internal Server Error")) : type = "text/plain"
                ctx.Response.ContentType = type
                ctx.Response.ContentLength64 = body.Length
                ctx.Response.OutputStream.Write(body, 0, body.Length)
                ctx.Response.Close()
            Catch
            End Try
        End Sub

        Private Shared Function Utf8(s As String) As Byte()
            Return New UTF8Encoding(False).GetBytes(s)
        End Function

        Private Shared Function Envelope(inner As String) As String
            Return "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema""><soap:Body>" &
                inner & "</soap:Body></soap:Envelope>"
        End Function

        ' Dispatches one SOAP call; returns the reply envelope. Parameters are the child elements of the method element.
        Private Function Soap(svc As String, m As XmlElement, web As SpWeb, host As String, resp As HttpListenerResponse, ns As String) As String
            If m Is Nothing Then Throw New SpFault("Bad request", "0x80004005")
            Dim ps = Elems(m)
            Dim P = Function(n As String) ps.Where(Function(e) Same(e.LocalName, n)).Select(Function(e) e.InnerText).FirstOrDefault()
            Dim X = Function(n As String) ps.Where(Function(e) Same(e.LocalName, n)).Select(Function(e) Elems(e).FirstOrDefault()).FirstOrDefault()
            Dim name = m.LocalName, r As String
            ' Dispatch goes by the method element in the SOAP body, and the SOAPAction header is
            ' never read, where ASP.NET web services route a call by that header.
            Select Case svc & "/" & name
                Case "lists.asmx/GetListCollection"
                    r = "<Lists>" & String.Concat(web.Lists().Select(Function(l) "<List" & ListAttrs(l) & " />")) & "</Lists>"
                Case "lists.asmx/GetList"
                    r = ListXml(web.FindList(P("listName")))
                Case "lists.asmx/AddList"
                    r = ListXml(web.AddList(P("listName"), If(P("description"), ""), If(P("templateID"), "100")))
                Case "lists.asmx/GetListItems"
                    r = GetListItems(web.FindList(P("listName")), X("query"), X("viewFields"), P("rowLimit"))
                Case "lists.asmx/UpdateListItems"
                    r = UpdateListItems(web.FindList(P("listName")), X("updates"))
                Case "lists.asmx/UpdateList"
                    ' listProperties, deleteFields and listVersion are not read, so list
                    ' properties and existing columns stay as they are and no version conflict is
                    ' raised; SharePoint's UpdateList applies the first two and checks the
                    ' version.
                    r = UpdateList(web.FindList(P("listName")), X("newFields"), X("updateFields"))
                Case "lists.asmx/GetAttachmentCollection"
                    Dim l = web.FindList(P("listName")), id = ItemOf(l, P("listItemID")).GetAttribute("ID")
                    r = "<Attachments>" & String.Concat(l.Attachments(id).Select(Function(f) "<Attachment>" & Esc(host & l.Url & "/Attachments/" & id & "/" & Path.GetFileName(f)) & "</Attachment>")) & "</Attachments>"
                Case "lists.asmx/AddAttachment"
                    Dim l = web.FindList(P("listName")), id = ItemOf(l, P("listItemID")).GetAttribute("ID")
                    Dim fn = Path.GetFileName(Replace(If(P("fileName"), ""), "\", "/"))
                    If Trim(fn) = "" Then Throw New SpFault("The file name is not valid.", "0x80070057")
                    If Child(l.AttachDir(id), fn, True) IsNot Nothing Then Throw New SpFault("The specified name is already in use.", "0x81020067")
                    Directory.CreateDirectory(l.AttachDir(id))
                    File.WriteAllBytes(Path.Combine(l.AttachDir(id), fn), Convert.FromBase64String(If(P("attachment"), "")))
                    r = Esc(host & l.Url & "/Attachments/" & id & "/" & fn)
                Case "lists.asmx/DeleteAttachment"
                    Dim l = web.FindList(P("listName")), id = ItemOf(l, P("listItemID")).GetAttribute("ID")
                    Dim u = Uri.UnescapeDataString(If(P("url"), "")).TrimEnd("/"c)
                    Dim f = Child(l.AttachDir(id), u.Substring(u.LastIndexOf("/"c) + 1), True)
                    If f Is Nothing Then Throw New SpFault("The system cannot find the file specified.", "0x80070002")
                    File.Delete(f)
                    r = Nothing
                Case "webs.asmx/GetWebCollection"
                    r = WebsXml(web.SubWebs(), host)
                Case "webs.asmx/GetAllSubWebCollection"
                    r = WebsXml(web.SiteRoot().AllWebs(), host)
                Case "webs.asmx/GetWeb"
                    Dim u = If(P("webUrl"), "").Trim(), rel As String
                    If u = "" OrElse u = "." Then
                        rel = web.Rel
                    ElseIf u.Contains("://") Then
                        rel = Uri.UnescapeDataString(New Uri(u).AbsolutePath)
                    Else
                        rel = If(u.StartsWith("/"), u, web.Rel & "/" & u)
                    End If
                    Dim w = SpWeb.Find(DataFolder, rel)
                    If w Is Nothing Then Throw New SpFault("There is no Web named """ & u & """.", "0x82000001")
                    r = "<Web" & A("Title", w.Title) & A("Url", host & w.Rel) & A("Description", w.Xml().GetAttribute("Description")) & " Language=""1033"" Theme="""" />"
                Case "usergroup.asmx/GetUserCollectionFromSite"
                    Dim us = Elems(web.SiteRoot().Xml(), "User")
                    r = "<GetUserCollectionFromSite xmlns=""" & ns & """><Users>" &
                        If(us.Count = 0, "<User ID=""1"" Sid="""" Name=""Administrator"" LoginName=""sp\administrator"" Email=""administrator@example.com"" Notes="""" IsSiteAdmin=""True"" IsDomainGroup=""False"" />",
                           String.Concat(us.Select(Function(u) "<User" & String.Concat(u.Attributes.Cast(Of XmlAttribute).Select(Function(at) A(at.Name, at.Value))) & " />"))) &
                        "</Users></GetUserCollectionFromSite>"
                Case "authentication.asmx/Login"
                    resp.AppendHeader("Set-Cookie", "FedAuth=" & Guid.NewGuid().ToString("N") & "; path=/")
                    ' ErrorCode is NoError whatever username and password were sent, where
                    ' SharePoint's Login answers PasswordNotMatch for wrong credentials.
                    r = "<CookieName>FedAuth</CookieName><ErrorCode>NoError</ErrorCode><TimeoutSeconds>1800</TimeoutSeconds>"
                Case Else
                    Throw New SpFault("Server did not recognize the value of HTTP Header SOAPAction: " & name & ".", "0x80004005")
            End Select
            Return Envelope("<" & name & "Response xmlns=""" & ns & """" & If(r Is Nothing, " />", "><" & name & "Result>" & r & "</" & name & "Result></" & name & "Response>"))
        End Function

        Private Shared Function ItemOf(l As SpList, id As String) As XmlElement
            Dim i = l.Item(If(id, ""))
            If i Is Nothing Then Throw New SpFault("Item does not exist. It may have been deleted by another user.", "0x81020016")
            Return i
        End Function

        Private Shared Function WebsXml(webs As List(Of SpWeb), host As String) As String
            Return "<Webs>" & String.Concat(webs.Select(Function(w) "<Web" & A("Title", w.Title) & A("Url", host & w.Rel) & " />")) & "</Webs>"
        End Function

        Private Shared Function ListAttrs(l As SpList) As String
            Dim r = l.Root
            ' BaseType is 0 (generic list) for every list, even one added with a document library
            ' template, which SharePoint reports with BaseType 1.
            Return A("DefaultViewUrl", l.Url & "/AllItems.aspx") & A("ID", l.Guid) & A("Title", l.Title) & A("Description", r.GetAttribute("Description")) &
                A("Name", l.Guid) & A("BaseType", "0") & A("ServerTemplate", If(r.GetAttribute("ServerTemplate"), "100")) &
                A("Created", r.GetAttribute("Created")) & A("Modified", r.GetAttribute("Modified")) & A("ItemCount", l.Items().Count.ToString(Inv)) &
                A("EnableAttachments", "True") & A("WebFullUrl", If(l.Web.Rel = "", "/", l.Web.Rel))
        End Function

        Private Shared Function SysField(name As String, display As String, type As String, Optional extra As String = " ReadOnly=""TRUE""") As String
            Return "<Field" & A("Name", name) & A("StaticName", name) & A("DisplayName", display) & A("Type", type) & extra & " />"
        End Function

        Private Shared Function ListXml(l As SpList) As String
            Return "<List" & ListAttrs(l) & "><Fields>" & SysField("ID", "ID", "Counter") & SysField("ContentType", "Content Type", "Computed") &
                String.Concat(l.Fields().Select(Function(f) f.OuterXml)) &
                SysField("Modified", "Modified", "DateTime") & SysField("Created", "Created", "DateTime") & SysField("Author", "Created By", "User") &
                SysField("Editor", "Modified By", "User") & SysField("Attachments", "Attachments", "Attachments", "") & SysField("LinkTitle", "Title", "Computed") &
                "</Fields></List>"
        End Function

        Private Shared Function Row(l As SpList, item As XmlElement, names As IEnumerable(Of String), decl As Boolean) As String
            Dim sb As New StringBuilder("<z:row")
            For Each n In names.Distinct(StringComparer.OrdinalIgnoreCase)
                Dim v = l.GetValue(item, n)
                If v <> "" Then sb.Append(A("ows_" & n, v))
            Next
            If decl Then sb.Append(" xmlns:z=""#RowsetSchema""")
            Return sb.Append(" />").ToString()
        End Function

        Private Shared Function GetListItems(l As SpList, query As XmlElement, viewFields As XmlElement, rowLimit As String) As String
            Dim where = Elems(query, "Where").FirstOrDefault()
            Caml.Check(where, l)
            Dim names = Elems(viewFields, "FieldRef").Select(Function(f) l.Canonical(f.GetAttribute("Name"))).Where(Function(n) n IsNot Nothing).ToList()
            names = If(names.Count = 0, l.AllNames(), (New String() {"ID"}).Concat(names).ToList())
            Dim limit As Integer
            ' A missing, unparsable or non-positive rowLimit returns every matching item, where
            ' SharePoint falls back to the row limit of the list's default view.
            If Not Integer.TryParse(rowLimit, limit) OrElse limit <= 0 Then limit = Integer.MaxValue
            ' Only the Where clause is applied: any OrderBy in the query and all queryOptions are
            ' ignored, so rows come back in stored order, where SharePoint sorts by OrderBy and
            ' honours the options.
            Dim rows = l.Items().Where(Function(i) Caml.Match(where, l, i)).Take(limit).ToList()
            Return "<listitems xmlns:s=""uuid:BDC6E3F0-6DA3-11d1-A2A3-00AA00C14882"" xmlns:dt=""uuid:C2F41010-65B3-11d1-A29F-00AA00C14882"" xmlns:rs=""urn:schemas-microsoft-com:rowset"" xmlns:z=""#RowsetSchema"">" &
                vbLf & "<rs:data ItemCount=""" & rows.Count & """>" & vbLf & String.Concat(rows.Select(Function(i) "   " & Row(l, i, names, False) & vbLf)) & "</rs:data>" & vbLf & "</listitems>"
        End Function

        ' Batch of Methods (New, Update, Delete). OnError="Continue" goes on after a failed Method; otherwise the rest are cancelled.
        Private Shared Function UpdateListItems(l As SpList, batch As XmlElement) As String
            Dim sb As New StringBuilder("<Results>")
            Dim cancel = False, changed = False, goOn = Same(batch?.GetAttribute("OnError"), "Continue")
            For Each m In Elems(batch, "Method")
                Dim cmd = m.GetAttribute("Cmd"), code = OK, text = "", item As XmlElement = Nothing, id = ""
                Dim vals As New List(Of KeyValuePair(Of String, String))
                For Each f In Elems(m, "Field")
                    If Same(f.GetAttribute("Name"), "ID") Then id = f.InnerText Else vals.Add(New KeyValuePair(Of String, String)(f.GetAttribute("Name"), f.InnerText))
                Next
                If cancel Then
                    code = "0x800704c7" : text = "The operation was cancelled by the user."
                ElseIf Not {"New", "Update", "Delete"}.Contains(cmd) Then
                    code = "0x80070057" : text = "Invalid command."
                ElseIf cmd <> "Delete" AndAlso vals.Any(Function(v) l.Canonical(v.Key) Is Nothing) Then
                    code = "0x81020014" : text = "One or more field types are not installed properly. Go to the list settings page to delete these fields."
                ElseIf cmd = "New" Then
                    item = l.NewItem()
                Else
                    item = l.Item(id)
                    If item Is Nothing Then code = "0x81020016" : text = "Item does not exist. It may have been deleted by another user."
                End If
                If item IsNot Nothing Then
                    changed = True
                    If cmd = "Delete" Then
                        l.DeleteItem(item) : item = Nothing
                    Else
                        For Each v In vals
                            l.SetValue(item, v.Key, v.Value)
                        Next
                        item.SetAttribute("Modified", NowItem())
                    End If
                End If
                If code <> OK AndAlso Not goOn Then cancel = True
                sb.Append("<Result" & A("ID", m.GetAttribute("ID") & "," & cmd) & "><ErrorCode>" & code & "</ErrorCode>")
                If text <> "" Then sb.Append("<ErrorText>" & Esc(text) & "</ErrorText>")
                If cmd = "New" AndAlso code = OK Then sb.Append("<ID />")
                If item IsNot Nothing Then sb.Append(Row(l, item, l.AllNames(), True))
                sb.Append("</Result>")
            Next
            If changed Then l.Touch() : l.Save()
            Return sb.Append("</Results>").ToString()
        End Function

        ' newFields: internal name made from DisplayName (or Name); updateFields: attributes and child elements (CHOICES) replaced.
        Private Shared Function UpdateList(l As SpList, newFields As XmlElement, updateFields As XmlElement) As String
            Dim sb As New StringBuilder("<Results><NewFields>")
            For Each m In Elems(newFields, "Method")
                Dim src = Elems(m, "Field").FirstOrDefault()
                If src Is Nothing Then Continue For
                Dim f = CType(l.Doc.ImportNode(src, True), XmlElement)
                Dim n = l.MakeName(If(src.GetAttribute("Name") <> "", src.GetAttribute("Name"), src.GetAttribute("DisplayName")))
                f.SetAttribute("Name", n)
                f.SetAttribute("StaticName", n)
                If f.GetAttribute("DisplayName") = "" Then f.SetAttribute("DisplayName", n)
                If f.GetAttribute("ID") = "" Then f.SetAttribute("ID", NewGuid())
                l.Section("Fields").AppendChild(f)
                sb.Append("<Method" & A("ID", m.GetAttribute("ID")) & "><ErrorCode>" & OK & "</ErrorCode>" & f.OuterXml & "</Method>")
            Next
            sb.Append("</NewFields><UpdateFields>")
            For Each m In Elems(updateFields, "Method")
                Dim src = Elems(m, "Field").FirstOrDefault()
                If src Is Nothing Then Continue For
                Dim f = l.Field(src.GetAttribute("Name"))
                If f Is Nothing Then
                    sb.Append("<Method" & A("ID", m.GetAttribute("ID")) & "><ErrorCode>0x80070057</ErrorCode><ErrorText>" &
                              Esc("Column '" & src.GetAttribute("Name") & "' does not exist. It may have been deleted by another user.") & "</ErrorText></Method>")
                    Continue For
                End If
                For Each at As XmlAttribute In src.Attributes
                    If at.Name <> "Name" AndAlso Not at.Name.StartsWith("xmlns") Then f.SetAttribute(at.Name, at.Value)
                Next
                For Each c In Elems(src)
                    For Each old In Elems(f, c.LocalName)
                        f.RemoveChild(old)
                    Next
                    f.AppendChild(l.Doc.ImportNode(c, True))
                Next
                sb.Append("<Method" & A("ID", m.GetAttribute("ID")) & "><ErrorCode>" & OK & "</ErrorCode>" & f.OuterXml & "</Method>")
            Next
            l.Touch()
            l.Save()
            Return sb.Append("</UpdateFields><DeleteFields /><ListProperties" & ListAttrs(l) & " /></Results>").ToString()
        End Function

        ' GET: attachment bytes, or a small HTML page for a list form (AllItems, NewForm, DispForm?ID=n).
        Private Function GetFile(p As String, id As String, ByRef type As String) As Byte()
            Dim i = p.IndexOf("/Lists/", StringComparison.OrdinalIgnoreCase)
            If i < 0 Then Return Nothing
            Dim web = SpWeb.Find(DataFolder, p.Substring(0, i))
            Dim parts = p.Substring(i + 7).Split("/"c)
            If web Is Nothing Then Return Nothing
            Dim l = web.FindList(parts(0), False)
            If l Is Nothing Then Return Nothing
            If parts.Length = 4 AndAlso Same(parts(1), "Attachments") Then
                Dim f = Child(l.AttachDir(parts(2)), parts(3), True)
                type = "application/octet-stream"
                Return If(f Is Nothing, Nothing, File.ReadAllBytes(f))
            End If
            If parts.Length <> 2 OrElse Not parts(1).EndsWith(".aspx", StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Dim h = "<html><head><title>" & Net.WebUtility.HtmlEncode(l.Title) & "</title></head><body><h1>" & Net.WebUtility.HtmlEncode(l.Title) & "</h1>"
            Dim item = If(Same(parts(1), "DispForm.aspx"), l.Item(If(id, "")), Nothing)
            If item IsNot Nothing Then
                h &= "<table>" & String.Concat(l.Fields().Select(Function(f) "<tr><th>" & Net.WebUtility.HtmlEncode(f.GetAttribute("DisplayName")) & "</th><td>" &
                    If(f.GetAttribute("Type") = "Note", l.GetValue(item, f.GetAttribute("Name")), Net.WebUtility.HtmlEncode(l.GetValue(item, f.GetAttribute("Name")))) & "</td></tr>")) & "</table>"
            Else
                h &= "<p>" & l.Items().Count & " item(s)</p>"
            End If
            type = "text/html; charset=utf-8"
            Return Utf8(h & "</body></html>")
        End Function
    End Class

    Module Program
        Sub Main(args As String())
            Dim port As Integer
            If args.Length < 2 OrElse Not Integer.TryParse(args(0), port) Then
                Console.Error.WriteLine("usage: mono SharePointStandIn.exe <port> <data folder>")
                Environment.Exit(2)
            End If
            Dim s As New Server(port, args(1))
            s.Start()
            Console.WriteLine("SharePoint stand-in listening on " & s.BaseUrl & " with data in " & s.DataFolder)
            Thread.Sleep(Timeout.Infinite)
        End Sub
    End Module
End Namespace
