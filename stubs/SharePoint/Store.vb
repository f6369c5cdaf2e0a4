' Stand-in for SharePoint's content storage: webs, lists, fields, items and attachments as plain files.
' A web is a folder holding web.xml; its lists are Lists/<Title>/list.xml; attachments are
' Lists/<Title>/Attachments/<item ID>/<file>. Sub-webs are sub-folders holding web.xml.
Namespace SharePointStandIn

    Friend Class SpFault
        Inherits Exception
        Public Code As String
        Public Sub New(text As String, code As String)
            MyBase.New(text)
            Me.Code = code
        End Sub
    End Class

    Friend Module Util
        Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Public Const OK As String = "0x00000000"

        Public Function Esc(s As String) As String
            Dim sb As New StringBuilder
            For Each c As Char In If(s, "")
                Select Case c
                    Case "&"c : sb.Append("&amp;")
                    Case "<"c : sb.Append("&lt;")
                    Case ">"c : sb.Append("&gt;")
                    Case """"c : sb.Append("&quot;")
                    Case ChrW(13) : sb.Append("&#13;")
                    Case ChrW(10) : sb.Append("&#10;")
                    Case ChrW(9) : sb.Append("&#9;")
                    Case Else
                        If AscW(c) >= 32 AndAlso AscW(c) < &HFFFE Then sb.Append(c)
                End Select
            Next
            Return sb.ToString()
        End Function

        Public Function A(name As String, value As String) As String
            Return " " & name & "=""" & Esc(value) & """"
        End Function

        Public Function Elems(n As XmlNode, Optional name As String = Nothing) As List(Of XmlElement)
            Dim r As New List(Of XmlElement)
            If n Is Nothing Then Return r
            For Each c As XmlNode In n.ChildNodes
                If TypeOf c Is XmlElement AndAlso (name Is Nothing OrElse c.LocalName = name) Then r.Add(CType(c, XmlElement))
            Next
            Return r
        End Function

        Public Function Same(x As String, y As String) As Boolean
            Return String.Equals(x, y, StringComparison.OrdinalIgnoreCase)
        End Function

        ' Case-insensitive child folder or file; Nothing when absent.
        Public Function Child(dir As String, name As String, Optional file As Boolean = False) As String
            If Not Directory.Exists(dir) Then Return Nothing
            Dim all = If(file, Directory.GetFiles(dir), Directory.GetDirectories(dir))
            Return all.FirstOrDefault(Function(p) Same(Path.GetFileName(p), name))
        End Function

        Public Function NowItem() As String
            Return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", Inv)
        End Function

        Public Function NewGuid() As String
            Return "{" & Guid.NewGuid().ToString().ToUpperInvariant() & "}"
        End Function
    End Module

    Friend Class SpWeb
        Public Dir As String
        Public Rel As String ' server-relative path: "" for the root web, else "/sites/kb"

        Public Sub New(dir As String, rel As String)
            Me.Dir = dir : Me.Rel = rel
        End Sub

        Public Shared Function Find(root As String, rel As String) As SpWeb
            Dim d = root, r = ""
            For Each seg In rel.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
                If Same(seg, "Lists") Then Return Nothing
                d = Child(d, seg)
                If d Is Nothing Then Return Nothing
                r &= "/" & Path.GetFileName(d)
            Next
            Return If(File.Exists(Path.Combine(d, "web.xml")), New SpWeb(d, r), Nothing)
        End Function

        Public Function Xml() As XmlElement
            Dim doc As New XmlDocument
            doc.Load(Path.Combine(Dir, "web.xml"))
            Return doc.DocumentElement
        End Function

        Public ReadOnly Property Title As String
            Get
                Dim t = Xml().GetAttribute("Title")
                Return If(t = "", Path.GetFileName(Dir), t)
            End Get
        End Property

        Public Function Parent() As SpWeb
            If Rel = "" Then Return Nothing
            Dim pd = Path.GetDirectoryName(Dir)
            If Not File.Exists(Path.Combine(pd, "web.xml")) Then Return Nothing
            Return New SpWeb(pd, Rel.Substring(0, Rel.LastIndexOf("/"c)))
        End Function

        Public Function SiteRoot() As SpWeb
            Dim w = Me
            While w.Parent() IsNot Nothing
                w = w.Parent()
            End While
            Return w
        End Function

        Public Function SubWebs() As List(Of SpWeb)
            Return Directory.GetDirectories(Dir).OrderBy(Function(d) d, StringComparer.Ordinal) _
                .Where(Function(d) Not Same(Path.GetFileName(d), "Lists") AndAlso File.Exists(Path.Combine(d, "web.xml"))) _
                .Select(Function(d) New SpWeb(d, Rel & "/" & Path.GetFileName(d))).ToList()
        End Function

        Public Function AllWebs() As List(Of SpWeb)
            Dim r As New List(Of SpWeb) From {Me}
            For Each w In SubWebs()
                r.AddRange(w.AllWebs())
            Next
            Return r
        End Function

        Public Function Lists() As List(Of SpList)
            Dim ld = Path.Combine(Dir, "Lists")
            If Not Directory.Exists(ld) Then Return New List(Of SpList)
            Return Directory.GetDirectories(ld).OrderBy(Function(d) d, StringComparer.Ordinal) _
                .Where(Function(d) File.Exists(Path.Combine(d, "list.xml"))).Select(Function(d) New SpList(Me, d)).ToList()
        End Function

        ' By Title, URL name or GUID (with or without braces), ignoring case.
        Public Function FindList(name As String, Optional mustExist As Boolean = True) As SpList
            Dim g = If(name, "").Trim().Trim("{"c, "}"c)
            For Each l In Lists()
                If Same(l.Title, name) OrElse Same(l.UrlName, name) OrElse Same(l.Guid.Trim("{"c, "}"c), g) Then Return l
            Next
            If mustExist Then Throw New SpFault("List does not exist." & vbLf & vbLf & "The page you selected contains a list that does not exist.  It may have been deleted by another user.", "0x82000006")
            Return Nothing
        End Function

        Public Function AddList(title As String, description As String, template As String) As SpList
            If FindList(title, False) IsNot Nothing OrElse Trim(title) = "" Then
                Throw New SpFault("A list, survey, discussion board, or document library with the specified title already exists in this Web site.  Please choose another title.", "0x81020012")
            End If
            Dim name = String.Join("_", title.Split(Path.GetInvalidFileNameChars()))
            Dim d = Path.Combine(Dir, "Lists", name)
            Directory.CreateDirectory(d)
            Dim created = DateTime.UtcNow.ToString("yyyyMMdd HH:mm:ss", Inv)
            Dim doc As New XmlDocument
            doc.LoadXml("<List" & A("ID", NewGuid()) & A("Title", title) & A("Description", description) & A("ServerTemplate", If(template = "", "100", template)) &
                        A("Created", created) & A("Modified", created) & A("NextID", "1") &
                        "><Fields><Field" & A("ID", NewGuid()) & " Name=""Title"" StaticName=""Title"" DisplayName=""Title"" Type=""Text"" Required=""TRUE"" /></Fields><Items /></List>")
            Dim l As New SpList(Me, d, doc)
            l.Save()
            Return l
        End Function
    End Class

    Friend Class SpList
        Public Web As SpWeb
        Public Dir As String
        Public Doc As XmlDocument
        Public Shared ReadOnly SystemFields As String() = {"ID", "ContentType", "Modified", "Created", "Author", "Editor", "Attachments", "LinkTitle"}

        Public Sub New(web As SpWeb, dir As String, Optional doc As XmlDocument = Nothing)
            Me.Web = web : Me.Dir = dir
            If doc Is Nothing Then
                doc = New XmlDocument
                doc.Load(Path.Combine(dir, "list.xml"))
            End If
            Me.Doc = doc
        End Sub

        Public ReadOnly Property Root As XmlElement
            Get
                Return Doc.DocumentElement
            End Get
        End Property

        Public ReadOnly Property Guid As String
            Get
                Return Root.GetAttribute("ID")
            End Get
        End Property

        Public ReadOnly Property UrlName As String
            Get
                Return Path.GetFileName(Dir)
            End Get
        End Property

        Public ReadOnly Property Title As String
            Get
                Dim t = Root.GetAttribute("Title")
                Return If(t = "", UrlName, t)
            End Get
        End Property

        ' Server-relative URL of the list folder, e.g. /sites/kb/Lists/KB
        Public ReadOnly Property Url As String
            Get
                Return Web.Rel & "/Lists/" & UrlName
            End Get
        End Property

        Public Function Section(name As String) As XmlElement
            Dim e = Elems(Root, name).FirstOrDefault()
            If e Is Nothing Then e = CType(Root.AppendChild(Doc.CreateElement(name)), XmlElement)
            Return e
        End Function

        Public Function Fields() As List(Of XmlElement)
            Return Elems(Section("Fields"), "Field")
        End Function

        Public Function Field(name As String) As XmlElement
            Return Fields().FirstOrDefault(Function(f) Same(f.GetAttribute("Name"), name))
        End Function

        ' The stored spelling of a known field name, or Nothing.
        Public Function Canonical(name As String) As String
            Dim s = SystemFields.FirstOrDefault(Function(x) Same(x, name))
            If s IsNot Nothing Then Return s
            Dim f = Field(name)
            Return If(f Is Nothing, Nothing, f.GetAttribute("Name"))
        End Function

        Public Function AllNames() As List(Of String)
            Dim r As New List(Of String) From {"ID"}
            r.AddRange(Fields().Select(Function(f) f.GetAttribute("Name")))
            r.AddRange({"Created", "Modified", "Author", "Editor", "Attachments"})
            Return r
        End Function

        Public Function Items() As List(Of XmlElement)
            Return Elems(Section("Items"), "Item").OrderBy(Function(i) CInt(i.GetAttribute("ID"))).ToList()
        End Function

        Public Function Item(id As String) As XmlElement
            Return Items().FirstOrDefault(Function(i) i.GetAttribute("ID") = Trim(id))
        End Function

        Public Function AttachDir(id As String) As String
            Return Path.Combine(Dir, "Attachments", id)
        End Function

        Public Function Attachments(id As String) As String()
            Dim d = AttachDir(id)
            Return If(Directory.Exists(d), Directory.GetFiles(d).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray(), New String() {})
        End Function

        Public Function GetValue(item As XmlElement, name As String) As String
            Select Case Canonical(name)
                Case "ID", "Created", "Modified" : Return item.GetAttribute(Canonical(name))
                ' Author and Editor always read as the fixed value 1;#Administrator, whoever added
                ' or changed the item, whereas SharePoint gives the lookup value of the user who
                ' did.
                Case "Author", "Editor" : Return "1;#Administrator"
                Case "Attachments" : Return If(Attachments(item.GetAttribute("ID")).Length > 0, "1", "0")
                ' ContentType always reads as Item, whatever the list holds, whereas SharePoint
                ' reports each item's own content type.
                Case "ContentType" : Return "Item"
                Case "LinkTitle" : Return GetValue(item, "Title")
            End Select
            Dim v = Elems(item, "Value").FirstOrDefault(Function(e) Same(e.GetAttribute("Name"), name))
            Return If(v Is Nothing, "", v.InnerText)
        End Function

        ' Read-only system fields are ignored; DateTime and Boolean values are normalised as SharePoint stores them.
        Public Sub SetValue(item As XmlElement, name As String, value As String)
            Dim f = Field(name)
            If f Is Nothing Then Return
            name = f.GetAttribute("Name")
            Dim d As DateTime
            Select Case f.GetAttribute("Type")
                Case "DateTime"
                    If DateTime.TryParse(value, Inv, DateTimeStyles.None, d) Then value = d.ToString("yyyy-MM-dd HH:mm:ss", Inv)
                Case "Boolean"
                    If value <> "" Then value = CStr(Caml.Bool(value))
            End Select
            For Each old In Elems(item, "Value").Where(Function(e) Same(e.GetAttribute("Name"), name)).ToList()
                item.RemoveChild(old)
            Next
            If value = "" Then Return
            Dim v = Doc.CreateElement("Value")
            v.SetAttribute("Name", name)
            v.InnerText = value
            item.AppendChild(v)
        End Sub

        Public Function NewItem() As XmlElement
            Dim id As Integer
            Integer.TryParse(Root.GetAttribute("NextID"), id)
            id = Math.Max(Math.Max(id, 1), Items().Select(Function(x) CInt(x.GetAttribute("ID")) + 1).DefaultIfEmpty(1).Max())
            Dim i = Doc.CreateElement("Item")
            i.SetAttribute("ID", id.ToString(Inv))
            i.SetAttribute("Created", NowItem())
            i.SetAttribute("Modified", NowItem())
            Section("Items").AppendChild(i)
            Root.SetAttribute("NextID", (id + 1).ToString(Inv))
            Return i
        End Function

        Public Sub DeleteItem(item As XmlElement)
            Dim d = AttachDir(item.GetAttribute("ID"))
            If Directory.Exists(d) Then Directory.Delete(d, True)
            item.ParentNode.RemoveChild(item)
        End Sub

        ' Internal name from a display name: characters other than letters, digits and _ become _xHHHH_,
        ' cut to 32 characters, then made unique with a number.
        Public Function MakeName(display As String) As String
            Dim sb As New StringBuilder
            For Each c As Char In display
                If (c >= "a"c AndAlso c <= "z"c) OrElse (c >= "A"c AndAlso c <= "Z"c) OrElse c = "_"c OrElse (c >= "0"c AndAlso c <= "9"c AndAlso sb.Length > 0) Then
                    sb.Append(c)
                Else
                    sb.Append("_x" & AscW(c).ToString("x4") & "_")
                End If
            Next
            Dim n = sb.ToString()
            If n.Length > 32 Then n = n.Substring(0, 32)
            Dim b = n, k = 0
            While Canonical(n) IsNot Nothing
                n = If(b.Length > 31, b.Substring(0, 31), b) & k.ToString(Inv)
                k += 1
            End While
            Return n
        End Function

        Public Sub Touch()
            Root.SetAttribute("Modified", DateTime.UtcNow.ToString("yyyyMMdd HH:mm:ss", Inv))
        End Sub

        Public Sub Save()
            Dim f = Path.Combine(Dir, "list.xml")
            Dim s As New XmlWriterSettings With {.Indent = True, .NewLineHandling = NewLineHandling.Entitize, .Encoding = New UTF8Encoding(False)}
            Using w = XmlWriter.Create(f & ".tmp", s)
                Doc.Save(w)
            End Using
            If File.Exists(f) Then File.Delete(f)
            File.Move(f & ".tmp", f)
        End Sub
    End Class
End Namespace
