' Stand-in for Microsoft Outlook and its interop (Microsoft.Office.Interop.Outlook). The mail store is a folder on
' disk (TEAMKB_OUTLOOK_STORE, default ~/TeamKBOutlookStore): one sub-folder per store ("Mailbox - <user>"), one per
' mail folder, one text file per item. StoreID = store folder name; EntryID = item path below it ("Inbox/a.txt").
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Interop.Redemption")>

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlDefaultFolders
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderCalendar = 9
        olFolderContacts = 10
        olFolderDrafts = 16
    End Enum
    Public Enum OlItemType
        olMailItem = 0
    End Enum
    Public Enum OlBodyFormat
        olFormatUnspecified = 0
        olFormatPlain = 1
        olFormatHTML = 2
        olFormatRichText = 3
    End Enum
    Public Enum OlInspectorClose
        olSave = 0
        olDiscard = 1
        olPromptForSave = 2
    End Enum
    Public Enum OlUserPropertyType
        olText = 1
        olNumber = 3
        olDateTime = 5
        olYesNo = 6
    End Enum
    Public Enum OlRecurrenceState
        olApptNotRecurring = 0
        olApptMaster = 1
    End Enum
    Public Enum OlCategoryColor
        olCategoryColorNone = -1
        olCategoryColorRed = 1
        olCategoryColorOrange
        olCategoryColorPeach
        olCategoryColorYellow
        olCategoryColorGreen
        olCategoryColorTeal
        olCategoryColorOlive
        olCategoryColorBlue
        olCategoryColorPurple
        olCategoryColorMaroon
        olCategoryColorSteel
        olCategoryColorDarkSteel
        olCategoryColorGray
        olCategoryColorDarkGray
        olCategoryColorBlack
        olCategoryColorDarkRed
        olCategoryColorDarkOrange
        olCategoryColorDarkPeach
        olCategoryColorDarkYellow
        olCategoryColorDarkGreen
        olCategoryColorDarkTeal
        olCategoryColorDarkOlive
        olCategoryColorDarkBlue
        olCategoryColorDarkPurple
        olCategoryColorDarkMaroon
    End Enum

    ' The store on disk, shared by all objects (and by the Redemption stand-in).
    Friend Module OlStore
        Friend Const HtmlMark As String = "--- HTML ---"
        Friend Displayed As Object

        Friend Function Root() As String
            Dim r = Environment.GetEnvironmentVariable("TEAMKB_OUTLOOK_STORE")
            If String.IsNullOrEmpty(r) Then r = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "TeamKBOutlookStore")
            Directory.CreateDirectory(r)
            If Directory.GetDirectories(r).Length = 0 Then
                For Each f In {"Inbox", "Drafts", "Sent Items", "Calendar", "Contacts"}
                    Directory.CreateDirectory(Path.Combine(r, "Mailbox - " & Environment.UserName, f))
                Next
            End If
            Return r
        End Function

        ' Store names, the default one ("Mailbox - ...") first.
        Friend Function Stores() As List(Of String)
            Dim l As New List(Of String)
            For Each d In Directory.GetDirectories(Root())
                l.Add(Path.GetFileName(d))
            Next
            l.Sort(StringComparer.OrdinalIgnoreCase)
            Dim m = l.FindIndex(Function(s) s.StartsWith("Mailbox - "))
            If m > 0 Then l.Insert(0, l(m)) : l.RemoveAt(m + 1)
            Return l
        End Function

        Friend Function FolderName(t As OlDefaultFolders) As String
            Return Replace(Mid(t.ToString, 9), "SentMail", "Sent Items")
        End Function

        ' Current user: "From:" line of account.txt in the default store, else the store name.
        Friend Sub User(ByRef name As String, ByRef addr As String)
            Dim s = Stores()(0), f = Path.Combine(Root(), s, "account.txt"), m As New MailItem
            name = If(s.StartsWith("Mailbox - "), s.Substring(10), s) : addr = Environment.UserName & "@localhost"
            If File.Exists(f) Then m.Read(f) : name = m.SenderName : addr = m.SenderEmailAddress
        End Sub

        Friend Function Ln(k As String, v As String) As String
            Return k & ": " & Regex.Replace(v & "", "[\r\n]+", " ") & vbCrLf
        End Function

        ' IDs from a command line: "*" for space, stray quotes (Mono quotes arguments with spaces), "\" or "/".
        Friend Function Norm(s As Object) As String
            Return (CStr(s) & "").Replace("*", " ").Trim(""""c, " "c).Replace("\", "/").Trim("/"c)
        End Function

        Friend Function Check(f As MAPIFolder) As MAPIFolder
            If Not Directory.Exists(f.FullPath) Then Throw New ArgumentException("The folder does not exist: " & f.FolderPath)
            Return f
        End Function
    End Module

    Public Class Application
        Friend Active As Explorer
        Public ReadOnly Property Explorers As Explorers
        Public ReadOnly Property Version As String = "14.0.0.0"

        Friend Sub New()
            Explorers = New Explorers(Me)
        End Sub
        Public Function GetNamespace(Type As String) As [NameSpace]
            ' The Type argument is ignored here, while Outlook supports only "MAPI".
            Return New [NameSpace]
        End Function
        Public Function ActiveExplorer() As Explorer
            Return Active
        End Function
        Public Function ActiveInspector() As Inspector
            ' Displayed is never cleared, so after any Display this keeps returning that item,
            ' even once it is closed or deleted; Outlook returns Nothing when no inspector is
            ' open.
            Return If(Displayed Is Nothing, Nothing, New Inspector(Displayed))
        End Function
        Public Function ActiveWindow() As Object
            Return If(ActiveInspector(), CObj(Active))
        End Function
        Public Function CreateItem(ItemType As OlItemType) As Object
            ' This always returns a MailItem whatever ItemType asks for, unlike Outlook, which
            ' creates the requested item type.
            Return New MailItem
        End Function
        Public Function CreateObject(ObjectName As String) As Object
            Return Interaction.CreateObject(ObjectName)
        End Function
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Explorer
        Private App As Application
        Public ReadOnly Property CurrentFolder As MAPIFolder
        Public ReadOnly Property CommandBars As New Microsoft.Office.Core.CommandBars

        Friend Sub New(a As Application, f As MAPIFolder)
            App = a : CurrentFolder = f
        End Sub
        Public Sub Activate()
            App.Active = Me
        End Sub
        Public Sub Display()
            App.Active = Me
        End Sub
    End Class

    Public Class Explorers
        Private L As New List(Of Explorer), App As Application

        Friend Sub New(a As Application)
            App = a
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return L.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As Explorer
            Get
                Return L(CInt(Index) - 1)
            End Get
        End Property
        Public Function Add(Folder As Object, Optional DisplayMode As Object = Nothing) As Explorer
            Dim e As New Explorer(App, Folder)
            L.Add(e)
            Return e
        End Function
    End Class

    Public Class Inspector
        Public ReadOnly Property CurrentItem As Object
        Friend Sub New(i As Object)
            CurrentItem = i
        End Sub
    End Class

    Public Class Recipient
        Public ReadOnly Property Name As String
        Friend Sub New(n As String)
            Name = n
        End Sub
    End Class

    Public Class [NameSpace]
        Friend Sub New()
        End Sub
        Public ReadOnly Property Folders As Folders
            Get
                Folders = New Folders
                For Each s In Stores()
                    Folders.L.Add(New MAPIFolder(Me, s, ""))
                Next
            End Get
        End Property
        Public Function GetDefaultFolder(FolderType As OlDefaultFolders) As MAPIFolder
            GetDefaultFolder = New MAPIFolder(Me, Stores()(0), FolderName(FolderType))
            Directory.CreateDirectory(GetDefaultFolder.FullPath)
        End Function
        Public Function GetFolderFromID(EntryIDFolder As String, Optional EntryIDStore As Object = Nothing) As MAPIFolder
            Dim s = Norm(EntryIDStore)
            Return Check(New MAPIFolder(Me, If(s = "", Stores()(0), s), EntryIDFolder))
        End Function
        ' Without a StoreID every store is searched.
        Public Function GetItemFromID(EntryIDItem As String, Optional EntryIDStore As Object = Nothing) As Object
            Dim id = Norm(EntryIDItem), i = id.LastIndexOf("/"c), st = Norm(EntryIDStore)
            For Each s In If(st = "", Stores(), New List(Of String) From {st})
                If File.Exists(Path.Combine(Root(), s, id)) Then Return MailItem.Load(New MAPIFolder(Me, s, If(i < 0, "", id.Substring(0, i))), id.Substring(i + 1))
            Next
            Throw New ArgumentException("The item does not exist: " & EntryIDItem)
        End Function
        Public Function CreateRecipient(RecipientName As String) As Recipient
            Return New Recipient(RecipientName)
        End Function
        ' A recipient's mailbox is the store named "<name>" or "Mailbox - <name>".
        Public Function GetSharedDefaultFolder(Recipient As Recipient, FolderType As OlDefaultFolders) As MAPIFolder
            Dim s = If(Stores().Contains(Recipient.Name), Recipient.Name, "Mailbox - " & Recipient.Name)
            Return Check(New MAPIFolder(Me, s, FolderName(FolderType)))
        End Function
        ' No folder dialog here: like a cancelled dialog.
        Public Function PickFolder() As MAPIFolder
            Return Nothing
        End Function
    End Class

    Public Class MAPIFolder
        Friend Ns As [NameSpace], FullPath As String
        Public ReadOnly Property StoreID As String
        Public ReadOnly Property EntryID As String
        Public ReadOnly Property Name As String

        Friend Sub New(n As [NameSpace], s As String, r As String)
            Ns = n : StoreID = Norm(s) : EntryID = Norm(r) : FullPath = Path.Combine(Root(), StoreID, EntryID)
            Name = If(EntryID = "", StoreID, EntryID.Substring(EntryID.LastIndexOf("/"c) + 1))
        End Sub
        Public ReadOnly Property FolderPath As String
            Get
                Return "\\" & StoreID & If(EntryID = "", "", "\" & EntryID.Replace("/", "\"))
            End Get
        End Property
        Public ReadOnly Property Parent As Object
            Get
                If EntryID = "" Then Return Ns
                Return New MAPIFolder(Ns, StoreID, Left(EntryID, Math.Max(EntryID.LastIndexOf("/"c), 0)))
            End Get
        End Property
        ' Sub-folders; "<item>.files" folders hold attachments and are not mail folders.
        Public ReadOnly Property Folders As Folders
            Get
                Dim ds = Directory.GetDirectories(FullPath)
                Array.Sort(ds, StringComparer.OrdinalIgnoreCase)
                Folders = New Folders
                For Each d In ds
                    If Not d.EndsWith(".files") Then Folders.L.Add(New MAPIFolder(Ns, StoreID, EntryID & "/" & Path.GetFileName(d)))
                Next
            End Get
        End Property
        ''' <summary>
        ''' This is always empty in this stub because the folder's item files are never listed into
        ''' it, unlike Outlook's Items, which holds the folder's contents.
        ''' </summary>
        Public ReadOnly Property Items As New Items
    End Class

    Public Class Folders
        Implements IEnumerable
        Friend L As New List(Of MAPIFolder)

        Default Public ReadOnly Property Item(Index As Object) As MAPIFolder
            Get
                If TypeOf Index Is String Then Return L.Find(Function(f) String.Equals(f.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return L(CInt(Index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return L.GetEnumerator
        End Function
    End Class

    Public Class Items
        ' No search over the stand-in's items: nothing found.
        Public Function Find(Filter As String) As Object
            Return Nothing
        End Function
    End Class

    ' One item file: "Key: value" header lines, a blank line, the plain body, then optionally a line "--- HTML ---"
    ' followed by the HTML body. Attachment files sit in the folder "<item name>.files" beside it.
    Public Class MailItem
        Friend Fld As MAPIFolder, FileName As String, P As String = "", H As String = "", Rcpt As String = ""
        Public Property Subject As String = ""
        ' As Outlook gives it: the recipients' display names (the address where there is none), "; "-separated. The
        ' item keeps the full "Name <address>" list it was given.
        Public Property [To] As String
            Get
                Dim names As New List(Of String)
                For Each r In Rcpt.Split(";"c)
                    Dim na = NameAndAddress(r)
                    If r.Trim <> "" Then names.Add(If(na(0) <> "", na(0).Trim(""""c), na(1)))
                Next
                Return String.Join("; ", names)
            End Get
            Set(v As String)
                Rcpt = v
            End Set
        End Property
        Public Property SenderName As String = ""
        Public Property SenderEmailAddress As String = ""
        Public Property MessageClass As String = "IPM.Note"
        Public Property BodyFormat As OlBodyFormat = OlBodyFormat.olFormatPlain
        Public ReadOnly Property Attachments As New Attachments
        Public ReadOnly Property UserProperties As New UserProperties

        Friend Sub New()
        End Sub
        Friend Shared Function Load(fl As MAPIFolder, n As String) As MailItem
            Dim f = Path.Combine(fl.FullPath, n), m As New MailItem
            m.Read(f)
            If UCase(m.MessageClass).StartsWith("IPM.CONTACT") Then m = New ContactItem : m.Read(f)
            If UCase(m.MessageClass).StartsWith("IPM.APPOINTMENT") Then m = New AppointmentItem : m.Read(f)
            m.Fld = fl : m.FileName = n
            Return m
        End Function
        Friend Function Loc() As String
            Return If(FileName Is Nothing, Nothing, Path.Combine(Fld.FullPath, FileName))
        End Function
        Friend Function From() As String
            If SenderName = "" OrElse SenderName = SenderEmailAddress Then Return SenderEmailAddress
            Return SenderName & If(SenderEmailAddress = "", "", " <" & SenderEmailAddress & ">")
        End Function
        ' "Name <address>" as {name, address}; a bare value is the name, and the address too when it holds an @.
        Friend Shared Function NameAndAddress(v As String) As String()
            Dim m = Regex.Match(v.Trim, "^(.*?)\s*<([^>]*)>$")
            If m.Success Then Return {m.Groups(1).Value, m.Groups(2).Value}
            Return {v.Trim, If(v.Contains("@"), v.Trim, "")}
        End Function
        Friend Function Prop(n As String) As String
            Dim u = UserProperties.Find(n)
            Return If(u Is Nothing, "", CStr(u.Value))
        End Function

        Friend Sub Read(f As String)
            Dim ls = File.ReadAllText(f).Replace(vbCr, "").Split(ChrW(10)), i = 0, fmt = "", pl As New List(Of String), hl As List(Of String) = Nothing
            Do While i < ls.Length AndAlso ls(i).Trim <> ""
                Dim k = ls(i).IndexOf(":"c), v = ls(i).Substring(k + 1).Trim
                Select Case If(k > 0, ls(i).Substring(0, k).Trim.ToLower, "")
                    Case "subject" : Subject = v
                    Case "to" : [To] = v
                    Case "format" : fmt = v
                    Case "class" : MessageClass = v
                    Case "from"
                        Dim na = NameAndAddress(v)
                        SenderName = na(0) : SenderEmailAddress = na(1)
                    Case "attachment"
                        Dim p = v.Split(";"c), a As New Attachment(Path.Combine(Path.ChangeExtension(f, ".files"), p(0).Trim))
                        For j = 1 To p.Length - 1
                            If p(j).Trim.StartsWith("cid=") Then a.Cid = p(j).Trim.Substring(4)
                            If p(j).Trim.StartsWith("mime=") Then a.Mime = p(j).Trim.Substring(5)
                        Next
                        Attachments.L.Add(a)
                    Case "property"
                        UserProperties.Add(Left(v, v.IndexOf("="c)).Trim, OlUserPropertyType.olText).Value = v.Substring(v.IndexOf("="c) + 1)
                End Select
                i += 1
            Loop
            For j = i + 1 To ls.Length - 1
                If hl Is Nothing AndAlso ls(j).Trim = HtmlMark Then
                    hl = New List(Of String)
                ElseIf hl Is Nothing Then
                    pl.Add(ls(j))
                Else
                    hl.Add(ls(j))
                End If
            Next
            P = String.Join(vbCrLf, pl) : H = If(hl Is Nothing, "", String.Join(vbCrLf, hl))
            BodyFormat = If(fmt <> "", [Enum].Parse(GetType(OlBodyFormat), "olFormat" & fmt, True), If(H <> "", OlBodyFormat.olFormatHTML, OlBodyFormat.olFormatPlain))
        End Sub

        ' The plain body; for an HTML-only item, its text.
        Public Property Body As String
            Get
                If P <> "" OrElse H = "" Then Return P
                Dim t = Regex.Replace(H, "(?is)<(head|style|script)\b.*?</\1>", "")
                Return WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(t, "(?i)<br\s*/?>|</p>|</div>", vbCrLf), "<[^>]*>", "")).Trim
            End Get
            Set(v As String)
                P = v : H = "" : BodyFormat = OlBodyFormat.olFormatPlain
            End Set
        End Property
        ' The HTML body; for a plain item, its text as HTML.
        Public Property HTMLBody As String
            Get
                If H <> "" OrElse P = "" Then Return H
                Return "<html><body>" & WebUtility.HtmlEncode(P).Replace(vbCrLf, "<br>") & "</body></html>"
            End Get
            Set(v As String)
                H = v : P = "" : BodyFormat = OlBodyFormat.olFormatHTML
            End Set
        End Property
        Public ReadOnly Property EntryID As String
            Get
                Return If(FileName Is Nothing, "", If(Fld.EntryID = "", "", Fld.EntryID & "/") & FileName)
            End Get
        End Property
        Public ReadOnly Property Parent As Object
            Get
                Return Fld
            End Get
        End Property

        ' A new unsaved item to the sender, original quoted below (inline images kept).
        Public Function Reply() As MailItem
            Dim r As New MailItem, q = "From: " & From() & vbCrLf & "To: " & [To] & vbCrLf & "Subject: " & Subject
            r.Subject = If(Subject.StartsWith("RE: ", StringComparison.OrdinalIgnoreCase), "", "RE: ") & Subject
            r.To = From()
            If BodyFormat = OlBodyFormat.olFormatHTML Then
                Dim m = Regex.Match(H, "(?is)<body[^>]*>(.*)</body>")
                r.HTMLBody = "<html><body><br><br><hr>" & WebUtility.HtmlEncode(q).Replace(vbCrLf, "<br>") & "<br><br>" & If(m.Success, m.Groups(1).Value, H) & "</body></html>"
                For Each a In Attachments.L
                    If a.Cid <> "" Then r.Attachments.L.Add(a.Clone)
                Next
            Else
                r.Body = vbCrLf & vbCrLf & "-----Original Message-----" & vbCrLf & q & vbCrLf & vbCrLf & Body
            End If
            Return r
        End Function

        ' Writes the item file (a new item goes to Drafts) and its attachment files.
        Public Sub Save()
            If Fld Is Nothing Then Fld = New [NameSpace]().GetDefaultFolder(OlDefaultFolders.olFolderDrafts)
            Directory.CreateDirectory(Fld.FullPath)
            Dim n = 0
            Do While FileName Is Nothing OrElse (n > 0 AndAlso File.Exists(Loc()))
                n += 1 : FileName = Format(Now, "yyyyMMdd-HHmmss") & "-" & n & ".txt"
            Loop
            Dim d = Path.ChangeExtension(Loc(), ".files"), s As New Text.StringBuilder
            s.Append(Ln("Subject", Subject) & Ln("From", From()) & Ln("To", Rcpt) & Ln("Format", Mid(BodyFormat.ToString, 9)) & Ln("Class", MessageClass))
            For Each a In Attachments.L
                Dim t = Path.Combine(d, a.FileName)
                Directory.CreateDirectory(d)
                If a.Data IsNot Nothing OrElse Path.GetFullPath(a.Src) <> Path.GetFullPath(t) Then a.SaveAsFile(t)
                a.Src = t : a.Data = Nothing
                s.Append(Ln("Attachment", a.FileName & If(a.Cid = "", "", "; cid=" & a.Cid) & If(a.Mime = "", "", "; mime=" & a.Mime)))
            Next
            For Each u In UserProperties.L
                s.Append(Ln("Property", u.Name & "=" & CStr(u.Value)))
            Next
            s.Append(vbCrLf & P)
            If H <> "" Then s.Append(vbCrLf & HtmlMark & vbCrLf & H)
            File.WriteAllText(Loc(), s.ToString)
        End Sub
        ' The inspector: the item is saved (new items to Drafts).
        Public Sub Display(Optional Modal As Object = Nothing)
            Save()
            ' Modal is ignored and no window opens, unlike Outlook, whose Display shows the item
            ' in an inspector.
            Displayed = Me
        End Sub
        ' Sent at once: from the current user, filed in Sent Items.
        Public Sub Send()
            User(SenderName, SenderEmailAddress)
            Move(New [NameSpace]().GetDefaultFolder(OlDefaultFolders.olFolderSentMail))
        End Sub
        Public Function Move(DestFldr As MAPIFolder) As Object
            Dim o = Loc()
            Fld = DestFldr
            If File.Exists(Loc()) Then FileName = Nothing
            Save()
            If o IsNot Nothing Then Remove(o)
            Return Me
        End Function
        Public Sub Close(SaveMode As OlInspectorClose)
            ' olDiscard and olPromptForSave both just return here, so nothing is saved and no
            ' prompt appears, whereas Outlook asks the user for olPromptForSave.
            If SaveMode = OlInspectorClose.olSave Then Save()
        End Sub
        Public Sub Delete()
            If FileName IsNot Nothing Then Remove(Loc())
            FileName = Nothing
        End Sub
        Private Shared Sub Remove(f As String)
            File.Delete(f)
            If Directory.Exists(Path.ChangeExtension(f, ".files")) Then Directory.Delete(Path.ChangeExtension(f, ".files"), True)
        End Sub
    End Class

    ' Contacts and appointments are item files with Class IPM.Contact / IPM.Appointment.
    Public Class ContactItem
        Inherits MailItem
        Public ReadOnly Property FullName As String
            Get
                Return Subject
            End Get
        End Property
        Public ReadOnly Property CompanyName As String
            Get
                Return Prop("CompanyName")
            End Get
        End Property
        Public ReadOnly Property MobileTelephoneNumber As String
            Get
                Return Prop("MobileTelephoneNumber")
            End Get
        End Property
    End Class

    Public Class AppointmentItem
        Inherits MailItem
        ''' <summary>
        ''' These are never set, so every appointment here reads as not recurring, unlike Outlook,
        ''' which reports the item's real recurrence.
        ''' </summary>
        Public ReadOnly Property IsRecurring As Boolean
        Public ReadOnly Property RecurrenceState As OlRecurrenceState
        Public Property Start As Date
        Public Function GetRecurrencePattern() As RecurrencePattern
            Return New RecurrencePattern
        End Function
    End Class

    Public Class RecurrencePattern
        Public Function GetOccurrence(StartDate As Date) As AppointmentItem
            ' This throws for every date in this stub, whereas Outlook returns the occurrence that
            ' starts at that time when one exists.
            Throw New ArgumentException("No occurrence starts at " & StartDate)
        End Function
    End Class

    Public Class Attachments
        Implements IEnumerable
        Friend L As New List(Of Attachment)

        Public ReadOnly Property Count As Integer
            Get
                Return L.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Object) As Attachment
            Get
                Return L(CInt(Index) - 1)
            End Get
        End Property
        ' The file is read now, like Outlook does.
        Public Function Add(Source As Object, Optional Type As Object = Nothing, Optional Position As Object = Nothing, Optional DisplayName As Object = Nothing) As Attachment
            ' Type, Position and DisplayName are ignored, and Source must be a file path; Outlook
            ' also accepts an Outlook item as Source and uses DisplayName.
            Add = New Attachment(CStr(Source)) With {.Data = File.ReadAllBytes(CStr(Source))}
            L.Add(Add)
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return L.GetEnumerator
        End Function
    End Class

    Public Class Attachment
        Friend Src As String, Data As Byte(), Cid As String = "", Mime As String = ""
        Public ReadOnly Property FileName As String

        Friend Sub New(s As String)
            Src = s : FileName = Path.GetFileName(s)
        End Sub
        Public Sub SaveAsFile(Path As String)
            If Data IsNot Nothing Then File.WriteAllBytes(Path, Data) Else File.Copy(Src, Path, True)
        End Sub
        Friend Function Clone() As Attachment
            Return CType(MemberwiseClone(), Attachment)
        End Function
    End Class

    Public Class UserProperties
        Friend L As New List(Of UserProperty)

        Public Function Find(Name As String, Optional Custom As Object = Nothing) As UserProperty
            Return L.Find(Function(u) String.Equals(u.Name, Name, StringComparison.OrdinalIgnoreCase))
        End Function
        ''' <summary>
        ''' Type is ignored here and every value is kept as given, unlike Outlook, which creates the
        ''' property with the requested type.
        ''' </summary>
        Public Function Add(Name As String, Type As OlUserPropertyType, Optional AddToFolderFields As Object = Nothing, Optional DisplayFormat As Object = Nothing) As UserProperty
            Add = Find(Name)
            If Add Is Nothing Then Add = New UserProperty(Name) : L.Add(Add)
        End Function
    End Class

    Public Class UserProperty
        Public ReadOnly Property Name As String
        Public Property Value As Object = ""
        Friend Sub New(n As String)
            Name = n
        End Sub
    End Class

End Namespace
