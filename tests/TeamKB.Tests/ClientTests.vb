Imports System.Reflection
Imports System.Xml

''' <summary>
''' The Client's jobs, each started from its command line as Outlook starts it (Sandbox.Run), against the stand-ins.
''' The Shared Subs taking a Dialogs are the scenarios: they run in the child first, seed what the job needs
''' (parameters come from files the test leaves in the home folder) and queue the answers to its dialogs.
''' </summary>
Public Class ClientTests
    ''' <summary>
    ''' Name of the mailbox folder under TeamKBOutlookStore in the home folder; Seed writes the test
    ''' mail there, and LastMail and MailCount read it back.
    ''' </summary>
    Private Const Mailbox As String = "Mailbox - jane"
    ''' <summary>
    ''' The mail id the Client gets on its command line: the same mailbox name with each space
    ''' written as "*", then "|" and the mail's path inside the mailbox, which Seed creates as
    ''' Inbox/printer.txt.
    ''' </summary>
    Private Const MailIds As String = "Mailbox*-*jane|Inbox/printer.txt"
    ''' <summary>
    ''' The eight tags in the order Filled lays out their expected values; Reply wraps them in
    ''' F[...], I[...] and U[...] so each filled value lands between pipes, and adds TKB_BODY only
    ''' to the inline and URL templates.
    ''' </summary>
    Private Const Tags As String = "TKB_ID|TKB_SENDER_NAME|TKB_SENDER_EMAIL|TKB_SUBJECT|TKB_EMAIL_SUBJECT|TKB_PROBLEM_CATEGORY|TKB_PROBLEM_TYPE|TKB_URL"
    ''' <summary>
    ''' Base64 image bytes, written as logo.png both into the seeded mail's attachments and into the
    ''' first article's attachments.
    ''' </summary>
    Private Const Png As String = "iVBORw0KGgoAAAANSUhEUgAAABAAAAAQCAYAAAAf8/9hAAAAEklEQVQ4y2NgGAWjYBSMAggAAAQQAAGFP6pyAAAAAElFTkSuQmCC"

#Region "Scenarios (in the child, before the Client's Main)"
    ''' <summary>
    ''' Read in the child process: the sandbox's home folder, which holds the seeded mailbox, the
    ''' parameter files and the "seeded" marker.
    ''' </summary>
    Private Shared ReadOnly Home As String = Environment.GetEnvironmentVariable("HOME")
    ''' <summary>
    ''' Site URL of the SharePoint server the sandbox serves, used for the settings list, the KB
    ''' list and the browser scripts.
    ''' </summary>
    Private Shared ReadOnly Site As String = Environment.GetEnvironmentVariable("TEAMKB_TEST_SITE")

    ''' <summary>
    ''' Reads a parameter the test left in the home folder as name.txt (RunReply writes pick.txt and
    ''' unreachable.txt); a missing file gives "", which Reply takes as "reachable".
    ''' </summary>
    Private Shared Function Param(ByVal name As String) As String
        Dim f As String = Path.Combine(Home, name & ".txt")
        Return If(File.Exists(f), File.ReadAllText(f), "")
    End Function

    ''' <summary>
    ''' Once per home: the team settings as the Admin leaves them (list KB mapped, categories Hardware/Printer and
    ''' Software/Email, open published items in the browser), three articles (the first showing its attached
    ''' logo.png and carrying manual.pdf), Jane's mail with an inline image and an attachment, and a stand-in for
    ''' the browser. strClient: "fresh" (no site stored), "stale" (site stored, never synced) or "synced".
    ''' </summary>
    Private Shared Sub Seed(ByVal strClient As String)
        ' Done on every run, before the "seeded" check, because each run is a new process; the
        ' current folder is where Process.Start finds the browser scripts below, and TMPDIR keeps
        ' temporary files in the home, as the "\TIT\logo.png" path asserted in the DOC reply
        ' shows.
        Environment.CurrentDirectory = Home
        Environment.SetEnvironmentVariable("TMPDIR", Home)
        ' The marker makes seeding happen once per Sandbox: later runs in the same test (RunReply
        ' four times, for one) reuse the site, mailbox and registry, so anything a scenario sets
        ' per run is written after Seed returns.
        If File.Exists(Path.Combine(Home, "seeded")) Then Return
        ' A settings object pointing at Site is set before the team settings are written; it is
        ' set back to Nothing once seeding is done.
        objMySettings = New cMySettings With {.SharePointSettingsSiteURL = Site}
        Dim t As New cTeamSettings
        ' A failed setup throws here so seeding stops with a named cause instead of saving
        ' settings into a list that is not there.
        If Not t.SetupSettingsDataList() Then Throw New InvalidOperationException("settings list")
        ' The list is stored under GetKeyName(Site, "KB"), the same key Key(s) builds in the tests
        ' and that Reply and Search use to reach the Client's copy.
        Dim kb As New cConfiguredList With {.ListSiteURL = Site, .ListName = "KB", .ListGUID = "{6A1F3C2E-0B7D-4E59-9C41-2D8E5F7A9B10}", .Mappings = New cMappings}
        ' Pairs are separated by ":" and each pair is "Outlook field;SharePoint field", so after a
        ' sync GetSharePointField("ProblemType") gives "Problem_x0020_Type", as the sync test
        ' checks.
        kb.Mappings.FromString("Subject;Title:HTMLBody;KB_x0020_Body:ProblemCategory;Problem_x0020_Category:ProblemType;Problem_x0020_Type")
        Dim lists As New cConfiguredLists
        lists.DicList.Add(GetKeyName(Site, "KB"), kb)
        t.SaveConfiguredList("strTPS1", lists.ToStringValues())
        t.dicProblemCategories.FromString("Hardware:Software")
        ' Each type is written with its category after ";", pairs separated by ":"; the sync test
        ' expects this exact string in the registry.
        t.dicProblemTypes.FromString("Printer;Hardware:Email;Software")
        ' "1" is why a published item is then opened: the publish test reads the DispForm page
        ' from opened.txt.
        t.objGeneralSettings.SetValue("OpenPublishedItemInWebBrowser", "1")
        t.SaveOtherSettingsToSharePointItem()

        ' The three articles are added in this order, so they get IDs 1, 2 and 3; the publish test
        ' then expects the mail to become item 4 and the second mail item 5.
        Dim sp As New cSharePointConnection With {.ServerPath = Site, .ListName = "KB"}
        ' The body points its image at item 1's attachment folder; the DOC reply test expects that
        ' src rewritten to a local logo.png under the home.
        AddArticle(sp, "Printer jams", "<p>Open tray 2 and remove the paper.</p><img src=""/sites/kb/Lists/KB/Attachments/1/logo.png"">", "Hardware", "Printer", "logo.png", "manual.pdf")
        AddArticle(sp, "Mail: quota full?", "<p>Archive old mail.</p>", "Software", "Email")
        AddArticle(sp, "Read me first", "<p>General notes.</p>", "", "")

        ' Mail store layout: one folder per mailbox, each mail a .txt file with its attachments in
        ' a sibling folder of the same base name ending in ".files"; LastMail reads the same
        ' layout.
        Dim box As String = Path.Combine(Home, "TeamKBOutlookStore", Mailbox)
        Directory.CreateDirectory(Path.Combine(box, "Inbox", "printer.files"))
        File.WriteAllBytes(Path.Combine(box, "Inbox", "printer.files", "logo.png"), Convert.FromBase64String(Png))
        File.WriteAllText(Path.Combine(box, "Inbox", "printer.files", "manual.pdf"), "%PDF-1.4 manual")
        ' Header lines, a blank line, the plain body, then "--- HTML ---" and the HTML body; the
        ' logo attachment carries cid=logo1, which the HTML's image refers to.
        File.WriteAllText(Path.Combine(box, "Inbox", "printer.txt"), "Subject: Printer jams" & vbLf & "From: Jane Doe <jane@example.com>" & vbLf &
            "To: Help Desk <help@example.com>" & vbLf & "Attachment: logo.png; cid=logo1" & vbLf & "Attachment: manual.pdf" & vbLf & vbLf &
            "The printer jams." & vbLf & "--- HTML ---" & vbLf & "<html><body><p>The printer <b>jams</b>.</p><img src=""cid:logo1""></body></html>")
        ' Created empty so the folders exist before any run: LastMail and MailCount call
        ' Directory.GetFiles on them, which throws for a missing folder.
        For Each folder As String In {"Drafts", "Sent Items", "Calendar"}
            Directory.CreateDirectory(Path.Combine(box, folder))
        Next

        ' Mono's Process.Start looks for a URL as a file first, from the current folder on: a script there stands in
        ' for the browser and notes the page.
        For Each page As String In {"NewForm.aspx", "DispForm.aspx?ID=4"}
            Dim f As String = Path.Combine(Home, (Site & "/Lists/KB/" & page).Replace("//", "/"))
            Directory.CreateDirectory(Path.GetDirectoryName(f))
            ' The script appends its own path ($0) to opened.txt, which Opened reads back trimmed.
            File.WriteAllText(f, "#!/bin/sh" & vbLf & "echo ""$0"" >> """ & Path.Combine(Home, "opened.txt") & """" & vbLf)
            ' The script needs the execute bit to be started as a program.
            Process.Start("chmod", "+x """ & f & """").WaitForExit()
        Next

        ' "fresh" leaves no site in the registry, "stale" stores only the site, and "synced" also
        ' copies the team settings into the registry.
        If strClient <> "fresh" Then WriteSettingToRegistry(, "SharePointSettingsSiteURL", Site)
        If strClient = "synced" Then SyncTeamSettingsFromSharePointList()
        ' Cleared so the Client's Main, run next in this process, starts without settings objects
        ' left over from seeding.
        objMySettings = Nothing
        objTeamSettings = Nothing
        ' Written last, so a seed that throws part way is run again by the next run.
        File.WriteAllText(Path.Combine(Home, "seeded"), "")
    End Sub

    ''' <summary>
    ''' Each article is created with a New command: title and body are HTML-encoded because they
    ''' travel as XML text, while category and type go in as given, which allows "". Each named file
    ''' is then attached, .png names getting the Png bytes and any other name the PDF text, the same
    ''' contents as the mail's attachments.
    ''' </summary>
    Private Shared Sub AddArticle(ByVal sp As cSharePointConnection, ByVal subject As String, ByVal body As String, ByVal category As String, ByVal type As String, ByVal ParamArray files As String())
        Dim x As XmlNode = sp.UpdateListItems("<Method ID=""1"" Cmd=""New""><Field Name=""Title"">" & Net.WebUtility.HtmlEncode(subject) &
            "</Field><Field Name=""KB_x0020_Body"">" & Net.WebUtility.HtmlEncode(body) & "</Field><Field Name=""Problem_x0020_Category"">" & category &
            "</Field><Field Name=""Problem_x0020_Type"">" & type & "</Field></Method>")
        ' local-name() matches the returned row whatever namespace it carries; its ows_ID
        ' attribute is the new item's ID that the attachments need.
        Dim id As String = x.SelectSingleNode("//*[local-name()='row']/@ows_ID").Value
        For Each f As String In files
            sp.objSOAPLists.AddAttachment("KB", id, f, If(f.EndsWith(".png"), Convert.FromBase64String(Png), Text.Encoding.ASCII.GetBytes("%PDF-1.4 manual")))
        Next
    End Sub

    ''' <summary>
    ''' The scenario name chosen by a test decides what the Client finds at start; see Seed for the
    ''' three modes.
    ''' </summary>
    Public Shared Sub Synced(ByVal d As Dialogs)
        Seed("synced")
    End Sub

    Public Shared Sub Stale(ByVal d As Dialogs)
        Seed("stale")
    End Sub

    ' A settings list created 31 days ago: the trial mark dates from then and the gate refuses.
    Public Shared Sub Expired(ByVal d As Dialogs)
        ' Written before Seed runs; with 31 the publish command then shows fLicense, leaves
        ' intSessionToken at "0" and adds no item to the list.
        Sandbox.WriteSettingsList(Path.Combine(Home, "sharepoint"), 31)
        Seed("stale")
    End Sub

    ' A local setting that does not read as a number: ReadGeneralSettings fails inside Main.
    Public Shared Sub Broken(ByVal d As Dialogs)
        Seed("synced")
        ' Written after Seed so it replaces the synced value; the error report test expects the
        ' message about converting "yes" to Integer in the draft.
        WriteSettingToRegistry(, "intUseReplyTemplate", "yes")
        ' Answers the error report with its Open Email button, which leaves the draft that the
        ' error report test reads from Drafts.
        d.On("frmErrorReport", Sub(f) Dialogs.Click(f, "cmdOpenEmail"))
    End Sub

    ' No site stored yet: the data source screen, Reset, Import of a .settingURL file, Test, Browse, Save.
    Public Shared Sub DataSource(ByVal d As Dialogs)
        Seed("fresh")
        ' The .settingURL file holds only the site URL; the Import button reaches it through the
        ' file dialog answered below.
        File.WriteAllText(Path.Combine(Home, "team.settingURL"), Site)
        ' Steps run in this order: Reset, Import (which opens the file dialog), Test, whose
        ' warning text is printed as IMPORTED, then Browse (which opens the list chooser) printed
        ' as BROWSED, then Save; the data source test checks both lines and the registry values
        ' Save leads to.
        d.On("frmManagerSettings", Sub(f)
                                       Dim warn As Label = CType(Dialogs.Item(f, "lblWarning"), Label)
                                       Dialogs.Click(f, "cmdReset")
                                       Dialogs.Click(f, "cmdImportURLFromFile")
                                       Dialogs.Click(f, "cmdTest")
                                       Console.WriteLine("IMPORTED " & warn.Text)
                                       Dialogs.Click(f, "cmdBrowse")
                                       Console.WriteLine("BROWSED " & warn.Text)
                                       Dialogs.Click(f, "cmdSave")
                                   End Sub)
        ' Mono's file dialog: the form's owner is the OpenFileDialog, which holds the name box and the Open button.
        d.On("DialogForm", Sub(f)
                               ' Reads Mono's private fields by reflection, so these names hold
                               ' only for Mono's WinForms file dialog.
                               Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                               Dim dlg As Object = f.GetType().GetField("owner", flags).GetValue(f)
                               ' Typing the full path into the name box and pressing Open stands
                               ' for the user choosing the file.
                               CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg), ComboBox).Text = Path.Combine(Home, "team.settingURL")
                               CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dlg), Button).PerformClick()
                           End Sub)
        d.On("fChooseSharePointList", Sub(f)
                                          ' Typing the site and pressing Retrieve is how the
                                          ' chooser is made to list the site's lists.
                                          Dialogs.Item(f, "txtSiteURL").Text = Site
                                          Dialogs.Click(f, "cmdRetrieveLists")
                                          ' Retrieve fills the tree from a timer.
                                          Dialogs.After(3000, Sub()
                                                                  ' After the 3-second wait the settings list's node
                                                                  ' is clicked and the choice confirmed.
                                                                  Dialogs.ClickNode(Dialogs.Item(f, "tvSites"), "TeamKBSettings")
                                                                  Dialogs.Click(f, "cmdConfirm")
                                                              End Sub)
                                      End Sub)
    End Sub

    ' The template editor: the tag list is printed, the file template and (after switching) the URL template
    ' are rewritten, then Save.
    Public Shared Sub Templates(ByVal d As Dialogs)
        Seed("synced")
        d.On("frmTemplates", Sub(f)
                                 ' The grid is used late-bound through Object, so MaxRows and
                                 ' GetText are resolved at run time; rows run from 1 and column 1
                                 ' holds each tag's name, printed with a trailing space as the
                                 ' templates test expects.
                                 Dim grid As Object = Dialogs.Item(f, "fpsTags"), v As Object = Nothing, row As Integer, list As String = ""
                                 For row = 1 To CInt(grid.MaxRows)
                                     grid.GetText(1, row, v)
                                     list &= v & " "
                                 Next
                                 Console.WriteLine("TAGS " & list)
                                 Dim editor As Object = Dialogs.Item(f, "HTMLEditor")
                                 ' The editor shows the template selected in cmbTemplate; this
                                 ' sets the one shown when the form opens, which the test then
                                 ' finds saved as TemplateFile.
                                 editor.HTML = "<p>File TKB_ID</p>"
                                 ' Index 2 is the URL template, as the test shows by finding the
                                 ' second text under TemplateURL; TemplateInline is left as it
                                 ' was.
                                 CType(Dialogs.Item(f, "cmbTemplate"), ComboBox).SelectedIndex = 2
                                 editor.HTML = "<p>Link TKB_URL</p>"
                                 Dialogs.Click(f, "cmdSave")
                             End Sub)
    End Sub

    ' frmSelectKB answered from "pick": "article|format option|naming option|send directly 0/1|templates 0/1",
    ' with reply templates that hold every tag; a sixth field "x" closes it with the title bar instead of Insert.
    Public Shared Sub Reply(ByVal d As Dialogs)
        Seed("synced")
        ' E.g. "[1] Printer jams|optDOC|optID|0|1" gives the article node text, the format radio
        ' button's name, the naming radio button's name ("" for inline and link picks), send
        ' directly, and the template switch; an "x" sixth field makes the array six long.
        Dim p As String() = Param("pick").Split("|"c)
        ' "0" turns the templates off: the PDF reply test finds no "F[" in that draft.
        WriteSettingToRegistry(, "intUseReplyTemplate", p(4))
        ' No list remembered from the last run: Load would search by itself while the answer runs.
        WriteSettingToRegistry("SelectKBUI", "SharePointList", "")
        ' Templates are a marker letter and the tags between brackets, so a filled file template
        ' for article 1 reads "F[" & Filled(...) & "]"; they are saved to the registry before the
        ' Client's Main reads them.
        Dim g As New cGlobalSettings With {.MessageTemplates = New cMessageTemplates}
        g.MessageTemplates.SetValue("TemplateFile", "F[" & Tags & "]")
        g.MessageTemplates.SetValue("TemplateInline", "I[" & Tags & "|TKB_BODY]")
        g.MessageTemplates.SetValue("TemplateURL", "U[" & Tags & "|TKB_BODY]")
        g.SaveTemplatesToRegistry()
        d.On("frmSelectKB", Sub(f)
                                ' A search with the first list must run first so the tree holds
                                ' the articles; the tree's first top-level node is clicked, then
                                ' the node whose text is the pick's article.
                                Show(f)
                                Dialogs.ClickNode(Dialogs.Item(f, "tvKB"), CType(Dialogs.Item(f, "tvKB"), TreeView).Nodes(0).Text)
                                Dialogs.ClickNode(Dialogs.Item(f, "tvKB"), p(0))
                                CType(Dialogs.Item(f, p(1)), RadioButton).Checked = True
                                If p(2) <> "" Then CType(Dialogs.Item(f, p(2)), RadioButton).Checked = True
                                ' "1" sends the reply instead of leaving a draft: the link test
                                ' reads "Sent Items" and finds Drafts still holding one mail.
                                CType(Dialogs.Item(f, "chkSendDirectly"), CheckBox).Checked = (p(3) = "1")
                                ' "unreachable": the list's site stops answering between the search and Insert.
                                If Param("unreachable") <> "" Then objTeamSettings.objConfiguredListsKB.DicList(GetKeyName(Site, "KB")).ListSiteURL = "http://127.0.0.1:9/sites/kb"
                                ' Closing by the title bar rather than Insert must leave no reply:
                                ' the draft count stays at 1.
                                If p.Length > 5 Then f.Close() Else Dialogs.Click(f, "cmdInsert")
                            End Sub)
    End Sub

    ' Searches of frmSelectKB with each filter, the articles found printed as tree paths (Insert tried after them
    ' with no article clicked since); then Cancel.
    Public Shared Sub Search(ByVal d As Dialogs)
        Seed("synced")
        d.On("frmSelectKB", Sub(f)
                                ' Index 0 searches by keyword, 1 by category and type, and 2 lists
                                ' everything, as the expected FOUND lines show.
                                Dim filter As ComboBox = CType(Dialogs.Item(f, "cmbSearchFields"), ComboBox)
                                ' An article clicked before the searches below is not chosen after them: Insert then refuses.
                                Show(f)
                                ' Clicked before the searches so the Insert after them shows
                                ' whether a selection survives a new search; the test expects it
                                ' refused.
                                Dialogs.ClickNode(Dialogs.Item(f, "tvKB"), "[1] Printer jams")
                                ' Each query is "filter index|keyword" or "filter
                                ' index|category|type": "0|ab" is too short and shows the warning
                                ' about more than 3 characters with nothing found, "0|2" finds
                                ' article 2 by its ID, "0|EMAIL" shows the match ignores case, and
                                ' "1|Software|" with no type finds article 2.
                                For Each q As String In {"2|", "0|paper", "0|EMAIL", "0|2", "0|ab", "1|Hardware|Printer", "1|Software|"}
                                    Dim a As String() = q.Split("|"c)
                                    filter.SelectedIndex = CInt(a(0))
                                    If a(0) = "0" Then Dialogs.Item(f, "txtKeyword").Text = a(1)
                                    If a(0) = "1" Then
                                        Dialogs.Item(f, "cmbCategory").Text = a(1)
                                        Dialogs.Item(f, "cmbType").Text = a(2)
                                    End If
                                    ' Show reselects the first list and searches with the filter
                                    ' just set.
                                    Show(f)
                                    Console.WriteLine("FOUND " & q & " = " & Articles(CType(Dialogs.Item(f, "tvKB"), TreeView).Nodes, ""))
                                Next
                                Dialogs.Click(f, "cmdInsert")
                                Console.WriteLine("INSERT " & Dialogs.Item(f, "lblWarning").Text)
                                ' The team has dropped the list since the Client's copy was made: it is no longer searched.
                                objTeamSettings.objConfiguredListsKB.DicList.Remove(GetKeyName(Site, "KB"))
                                Show(f)
                                Console.WriteLine("DROPPED = " & Articles(CType(Dialogs.Item(f, "tvKB"), TreeView).Nodes, ""))
                                ' Cancel ends the job without a reply: the test finds Drafts
                                ' empty.
                                Dialogs.Click(f, "cmdCancel")
                            End Sub)
    End Sub

    ''' <summary>
    ''' Picks the first list in the combo and searches; both chooser scenarios call it before every
    ''' read of the tree.
    ''' </summary>
    Private Shared Sub Show(ByVal f As Form)
        CType(Dialogs.Item(f, "cmbSharePointLists"), ComboBox).SelectedIndex = 0
        Dialogs.Click(f, "cmdSearch")
    End Sub

    ' Article nodes (those without children) with the path below the list node.
    Private Shared Function Articles(ByVal nodes As TreeNodeCollection, ByVal prefix As String) As String
        Dim s As String = ""
        For Each n As TreeNode In nodes
            If n.Nodes.Count = 0 Then s &= prefix & n.Text & ";" Else s &= Articles(n.Nodes, If(n.Level = 0, "", prefix & n.Text & "/"))
        Next
        Return s
    End Function

#End Region

#Region "Reading the results"
    ''' <summary>
    ''' The same key Seed stored the KB list under, as the Client expects it at the end of a publish
    ''' or new item command.
    ''' </summary>
    Private Shared Function Key(ByVal s As Sandbox) As String
        Return GetKeyName(s.SiteUrl, "KB")
    End Function

    ' The newest item of a mail folder: its text, then each attachment file as "[name] content".
    Private Shared Function LastMail(ByVal s As Sandbox, ByVal folder As String) As String
        ' Takes the path that sorts last as a string as the newest mail; an empty folder makes Max
        ' throw InvalidOperationException.
        Dim f As String = Directory.GetFiles(Path.Combine(s.Home, "TeamKBOutlookStore", Mailbox, folder), "*.txt").Max()
        Dim text As String = File.ReadAllText(f)
        Dim dir As String = Path.ChangeExtension(f, ".files")
        If Directory.Exists(dir) Then
            ' Attachments are read in name order so the appended text does not depend on the file
            ' system's order.
            For Each a As String In Directory.GetFiles(dir).OrderBy(Function(x) x)
                text &= vbLf & "[" & Path.GetFileName(a) & "] " & File.ReadAllText(a)
            Next
        End If
        Return text
    End Function

    Private Shared Function MailCount(ByVal s As Sandbox, ByVal folder As String) As Integer
        Return Directory.GetFiles(Path.Combine(s.Home, "TeamKBOutlookStore", Mailbox, folder), "*.txt").Length
    End Function

    ''' <summary>
    ''' The pick is rewritten before every run, while unreachable.txt, once written, stays in the
    ''' home for any later run in the same Sandbox; every run must end without an error report.
    ''' </summary>
    Private Shared Function RunReply(ByVal s As Sandbox, ByVal pick As String, ByVal folder As String, Optional ByVal unreachable As Boolean = False) As String
        File.WriteAllText(Path.Combine(s.Home, "pick.txt"), pick)
        If unreachable Then File.WriteAllText(Path.Combine(s.Home, "unreachable.txt"), "1")
        Assert.DoesNotContain("FORM frmErrorReport", s.Run("TeamKBClient", "ReplyWithKB|" & MailIds, "TeamKB.Tests.ClientTests.Reply"))
        Return LastMail(s, folder)
    End Function

    ' The template tags before TKB_BODY as filled for an article in reply to Jane's mail (TKB_URL in full).
    Private Shared Function Filled(ByVal s As Sandbox, ByVal id As String, ByVal subject As String, ByVal category As String, ByVal type As String) As String
        ' For id "1" the link is SiteUrl & "/Lists/KB/DispForm.aspx?ID=1"; the fields follow the
        ' Tags order: id, sender name, sender address, article subject, mail subject, category,
        ' type, link.
        Dim url As String = s.SiteUrl & "/Lists/KB/DispForm.aspx?ID=" & id
        Return id & "|Jane Doe|jane@example.com|" & subject & "|Printer jams|" & category & "|" & type & "|<a href='" & url & "'>" & url & "</a>"
    End Function

    ' The job ended with no error report and no message (the progress dialog may show).
    Private Shared Sub Quiet(ByVal output As String)
        ' Run's output has a "FORM name" line for each form shown, so these two checks catch an
        ' error report or a message box.
        Assert.DoesNotContain("FORM frmErrorReport", output)
        Assert.DoesNotContain("FORM MessageBoxForm", output)
    End Sub

    Private Shared Function Opened(ByVal s As Sandbox) As String
        Dim f As String = Path.Combine(s.Home, "opened.txt")
        ' "" when no browser script ran.
        Return If(File.Exists(f), File.ReadAllText(f).Trim(), "")
    End Function
#End Region

    <Fact>
    Public Sub NoCommandLineSaysItRunsFromOutlook()
        Using s As New Sandbox()
            ' An empty command line must end at the message box telling the user to start it from
            ' Outlook.
            Assert.Contains("FORM MessageBoxForm | Team KnowledgeBase Helper | This application is designed to be executed from Outlook!", s.Run("TeamKBClient", "", ""))
        End Using
    End Sub

    <Fact>
    Public Sub DataSourceScreenStoresTheImportedAndBrowsedSiteAndSyncs()
        Using s As New Sandbox()
            ' The fresh seed stores no site, so SyncMode must go through the data source screen
            ' before it can sync.
            Dim output As String = s.Run("TeamKBClient", "SyncMode", "TeamKB.Tests.ClientTests.DataSource")
            Assert.Contains("IMPORTED Connection to Team Settings list succeeded under '" & s.SiteUrl & "'", output)
            Assert.Contains("BROWSED Now click 'Save' to continue...", output)
            Assert.Equal(s.SiteUrl, s.RegistryValue("", "SharePointSettingsSiteURL"))
            Assert.Equal("Hardware:Software", s.RegistryValue("", "ProblemCategories"))
            ' After a sync lngMessageCode reads "1"; after a publish the publish test expects
            ' "95004".
            Assert.Equal("1", s.RegistryValue("", "lngMessageCode"))
        End Using
    End Sub

    <Fact>
    Public Sub SyncModeCopiesTheTeamSettingsIntoTheRegistry()
        Using s As New Sandbox()
            s.Run("TeamKBClient", "SyncMode", "TeamKB.Tests.ClientTests.Stale")
            Dim local As New cConfiguredLists
            ' The registry copy is parsed back with the same class so the mapping can be checked
            ' by field name rather than as a raw string.
            local.FromString(s.RegistryValue("", "ConfiguredListsKB"))
            Assert.Equal("Problem_x0020_Type", local.DicList(Key(s)).Mappings.GetSharePointField("ProblemType"))
            Assert.Equal("Printer;Hardware:Email;Software", s.RegistryValue("", "ProblemTypes"))
            Assert.Equal("1", s.RegistryValue("", "OpenPublishedItemInWebBrowser"))
            ' A completed sync leaves "-1" here, where an ended trial leaves "0".
            Assert.Equal("-1", s.RegistryValue("", "intSessionToken"))
            Assert.Equal("1", s.RegistryValue("", "lngMessageCode"))
        End Using
    End Sub

    <Fact>
    Public Sub EndedTrialStopsTheJobsThatReadTheTeamSettings()
        Using s As New Sandbox()
            ' The publish command: 100, the mail id, category, type and the list key.
            Dim output As String = s.Run("TeamKBClient", "100|" & MailIds & "|Hardware|Printer|" & Key(s), "TeamKB.Tests.ClientTests.Expired")
            Assert.Contains("FORM fLicense", output)
            Assert.Equal("0", s.RegistryValue("", "intSessionToken"))
            ' The three seeded articles only: nothing was published.
            Assert.Equal(3, s.ListXml("KB").SelectNodes("//Item").Count)
        End Using
    End Sub

    <Fact>
    Public Sub PublishesTheMailAsAKBItemWithItsAttachmentsAndOpensIt()
        Using s As New Sandbox()
            ' "Paper*jam" arrives as "Paper jam" in the item, the same "*" for a space as in the
            ' mail id, and the body's image is expected to point at item 4's attachment folder.
            Quiet(s.Run("TeamKBClient", "100|" & MailIds & "|Hardware|Paper*jam|" & Key(s), "TeamKB.Tests.ClientTests.Synced"))
            Dim item As XmlNode = s.ListXml("KB").SelectSingleNode("//Item[@ID='4']")
            Assert.Equal("Printer jams", item.SelectSingleNode("Value[@Name='Title']").InnerText)
            Assert.Equal("Hardware", item.SelectSingleNode("Value[@Name='Problem_x0020_Category']").InnerText)
            Assert.Equal("Paper jam", item.SelectSingleNode("Value[@Name='Problem_x0020_Type']").InnerText)
            Assert.Contains("<b>jams</b>.</p><img src=""/sites/kb/Lists/KB/Attachments/4/logo.png"">", item.SelectSingleNode("Value[@Name='KB_x0020_Body']").InnerText)
            ' Both of the mail's attachments must be uploaded to item 4.
            Assert.Equal({"logo.png", "manual.pdf"}, Directory.GetFiles(Path.Combine(s.SharePoint.DataFolder, "sites", "kb", "Lists", "KB", "Attachments", "4")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
            Assert.Equal("95004", s.RegistryValue("", "lngMessageCode"))
            Assert.EndsWith("/Lists/KB/DispForm.aspx?ID=4", Opened(s))

            ' Two attachments whose names are the same once made fit for SharePoint: both are kept.
            Dim inbox As String = Path.Combine(s.Home, "TeamKBOutlookStore", Mailbox, "Inbox")
            ' A second mail whose two attachment names clash once cleaned for SharePoint; it
            ' becomes item 5.
            Directory.CreateDirectory(Path.Combine(inbox, "minutes.files"))
            File.WriteAllText(Path.Combine(inbox, "minutes.files", "minutes #1.txt"), "first")
            File.WriteAllText(Path.Combine(inbox, "minutes.files", "minutes 1.txt"), "second")
            File.WriteAllText(Path.Combine(inbox, "minutes.txt"), "Subject: Minutes" & vbLf & "From: Jane Doe <jane@example.com>" & vbLf &
                "Attachment: minutes #1.txt" & vbLf & "Attachment: minutes 1.txt" & vbLf & vbLf & "The minutes.")
            Quiet(s.Run("TeamKBClient", "100|Mailbox*-*jane|Inbox/minutes.txt|Hardware|Printer|" & Key(s), "TeamKB.Tests.ClientTests.Synced"))
            ' The first keeps "minutes 1.txt" and the second is stored as "1_minutes 1.txt", as
            ' the contents "first" and "second" show.
            Assert.Equal({"1_minutes 1.txt second", "minutes 1.txt first"}, Directory.GetFiles(Path.Combine(s.SharePoint.DataFolder, "sites", "kb", "Lists", "KB", "Attachments", "5")).Select(Function(f) Path.GetFileName(f) & " " & File.ReadAllText(f)).OrderBy(Function(f) f))
        End Using
    End Sub

    <Fact>
    Public Sub NewItemCommandOpensTheListsNewFormOrAsksToSyncForAnUnknownList()
        Using s As New Sandbox()
            ' Command 200 ignores the four "x" fields and opens the known list's NewForm; the same
            ' command with "2" added to the key is refused with the sync message.
            Quiet(s.Run("TeamKBClient", "200|x|x|x|x|" & Key(s), "TeamKB.Tests.ClientTests.Synced"))
            Assert.EndsWith(s.SiteUrl & "/Lists/KB/NewForm.aspx", Opened(s))
            Assert.Contains("| Unexpected Error! Please sync the Team Settings and try again!", s.Run("TeamKBClient", "200|x|x|x|x|" & Key(s) & "2", "TeamKB.Tests.ClientTests.Synced"))
        End Using
    End Sub

    <Fact>
    Public Sub TemplatesScreenListsTheTagsAndSavesEditedTemplates()
        Using s As New Sandbox()
            Dim output As String = s.Run("TeamKBClient", "Templates", "TeamKB.Tests.ClientTests.Templates")
            ' Ten tags are listed, TKB_BODY and TKB_NOW included, although Tags holds only eight.
            Assert.Contains("TAGS TKB_ID TKB_SENDER_NAME TKB_SENDER_EMAIL TKB_SUBJECT TKB_EMAIL_SUBJECT TKB_BODY TKB_PROBLEM_CATEGORY TKB_PROBLEM_TYPE TKB_NOW TKB_URL ", output)
            Dim saved As New cGlobalSettings With {.MessageTemplates = New cMessageTemplates}
            saved.MessageTemplates.FromString(s.RegistryValue("", "NotificationTemplates"))
            Assert.Equal("<p>File TKB_ID</p>", saved.MessageTemplates.GetValue("TemplateFile"))
            Assert.Equal("<p>Link TKB_URL</p>", saved.MessageTemplates.GetValue("TemplateURL"))
            Assert.Contains("TKB_BODY", CStr(saved.MessageTemplates.GetValue("TemplateInline")))
        End Using
    End Sub

    <Fact>
    Public Sub ReplyAttachesTheArticleAsDocMhtPdfOrXpsNamedAsChosenUnderTheFilledTemplate()
        Using s As New Sandbox()
            ' DOC named by ID gives "KB 1.doc" with the image pointed at a local copy and the
            ' article's manual.pdf attached alongside.
            Dim doc As String = RunReply(s, "[1] Printer jams|optDOC|optID|0|1", "Drafts")
            Assert.Contains("F[" & Filled(s, "1", "Printer jams", "Hardware", "Printer") & "]<br><br>", doc)
            Assert.Contains("[KB 1.doc] <html><head><title>something</title></head><body><p>Open tray 2 and remove the paper.</p><img src=""" & s.Home & "\TIT\logo.png"" ></body></html>", doc)
            Assert.Contains(vbLf & "[manual.pdf] %PDF-1.4 manual", doc)
            ' Naming by subject turns ":" and "?" into "_", giving "Mail_ quota full_.mht".
            Dim mht As String = RunReply(s, "[2] Mail: quota full?|optMHT|optSubject|0|1", "Drafts")
            Assert.Contains("F[" & Filled(s, "2", "Mail: quota full?", "Software", "Email") & "]", mht)
            Assert.Contains("[Mail_ quota full_.mht] MIME-Version: 1.0", mht)
            ' Templates off: no "F[" wrapper, and "optBoth" names the file with both the ID and
            ' the subject.
            Dim pdf As String = RunReply(s, "[1] Printer jams|optPDF|optBoth|0|0", "Drafts")
            Assert.DoesNotContain("F[", pdf)
            Assert.Contains("[KB 1 - Printer jams.pdf] Placeholder PDF file", pdf)
            Assert.Contains("[KB 2 - Mail_ quota full_.xps] Placeholder XPS file", RunReply(s, "[2] Mail: quota full?|optXPS|optBoth|0|1", "Drafts"))
        End Using
    End Sub

    <Fact>
    Public Sub ReplyInlinesTheArticleWithItsImageOrSendsALinkToIt()
        Using s As New Sandbox()
            ' Inline: the article's image becomes cid:logo.png and is attached, the manual is
            ' attached, and the mail's own HTML stays in the reply.
            Dim inline As String = RunReply(s, "[1] Printer jams|optHTML||0|1", "Drafts")
            Assert.Contains("I[" & Filled(s, "1", "Printer jams", "Hardware", "Printer") & "|<p>Open tray 2 and remove the paper.</p><img src=""cid:logo.png"" >]<br><br>", inline)
            Assert.Contains("Attachment: logo.png; cid=logo.png; mime=image/jpeg", inline)
            Assert.Contains("Attachment: manual.pdf", inline)
            Assert.Contains("<p>The printer <b>jams</b>.</p>", inline)
            Assert.Equal(1, MailCount(s, "Drafts"))

            ' Sent directly, so it lands in Sent Items and Drafts keeps its single mail.
            Dim link As String = RunReply(s, "[1] Printer jams|optURL||1|1", "Sent Items")
            Dim url As String = s.SiteUrl & "/Lists/KB/DispForm.aspx?id=1"
            Assert.Contains("U[1|Jane Doe||Printer jams|RE: Printer jams|Hardware|Printer|", link)
            Assert.Contains("|<br><br><a href='" & url & "'><b>KB #1 - Printer jams</b></a>]<br><br>", link)
            Assert.Equal(1, MailCount(s, "Drafts"))

            ' An article clicked, then the chooser closed with its title bar: no reply.
            RunReply(s, "[1] Printer jams|optHTML||0|1|x", "Drafts")
            Assert.Equal(1, MailCount(s, "Drafts"))
        End Using
    End Sub

    <Fact>
    Public Sub InlineReplyWhoseArticleCannotBeFetchedIsStillShownPlain()
        Using s As New Sandbox()
            ' With the site moved at Insert the reply is still made, but without the inline
            ' template.
            Dim plain As String = RunReply(s, "[1] Printer jams|optHTML||0|1", "Drafts", True)
            Assert.Contains("Subject: RE: Printer jams", plain)
            Assert.DoesNotContain("I[", plain)
        End Using
    End Sub

    <Fact>
    Public Sub SearchFiltersByKeywordIdOrCategoryAndTypeAndTreesTheArticles()
        Using s As New Sandbox()
            ' Runs the reply command with the Search scenario answering the chooser.
            Dim output As String = s.Run("TeamKBClient", "ReplyWithKB|" & MailIds, "TeamKB.Tests.ClientTests.Search")
            Assert.Contains("FOUND 2| = Hardware/Printer/[1] Printer jams;Software/Email/[2] Mail: quota full?;[3] Read me first;", output)
            Assert.Contains("FOUND 0|paper = Hardware/Printer/[1] Printer jams;" & vbLf, output)
            Assert.Contains("FOUND 0|EMAIL = Software/Email/[2] Mail: quota full?;" & vbLf, output)
            Assert.Contains("FOUND 0|2 = Software/Email/[2] Mail: quota full?;" & vbLf, output)
            Assert.Contains("| You need to specify more than 3 character words", output)
            Assert.Contains("FOUND 0|ab = " & vbLf, output)
            Assert.Contains("FOUND 1|Hardware|Printer = Hardware/Printer/[1] Printer jams;" & vbLf, output)
            Assert.Contains("FOUND 1|Software| = Software/Email/[2] Mail: quota full?;" & vbLf, output)
            Assert.Contains("INSERT Please select a KB item to insert!", output)
            Assert.Contains("DROPPED = " & vbLf, output)
            ' Cancel left no reply.
            Assert.Equal(0, MailCount(s, "Drafts"))
        End Using
    End Sub

    <Fact>
    Public Sub ErrorReportOpensADraftToTheVendor()
        Using s As New Sandbox()
            ' The broken setting is read inside Main, so even SyncMode ends in the error report.
            Assert.Contains("FORM frmErrorReport", s.Run("TeamKBClient", "SyncMode", "TeamKB.Tests.ClientTests.Broken"))
            Dim mail As String = LastMail(s, "Drafts")
            Assert.Contains("To: errors@vendor.example", mail)
            ' The draft must name the failing function and carry the conversion message.
            Assert.Contains("In Function: Client.Main", mail)
            Assert.Contains("Conversion from string ""yes"" to type 'Integer' is not valid.", mail)
        End Using
    End Sub
End Class
