Imports System.Net
Imports System.Xml

''' <summary>
''' The Admin's jobs, each started from its command line through modMain.Main (Driver) against the stand-ins; the
''' Public Shared Subs taking a Dialogs are the scenarios run in the child process.
''' </summary>
Public Class AdminTests
    ''' <summary>
    ''' GUID given to the KB entry that MapExisting saves before the run; the mapping-loop Fact
    ''' gives its copied Cases list a different id by replacing the first group of the KB list
    ''' file's id.
    ''' </summary>
    Private Const KBGuid As String = "{6A1F3C2E-0B7D-4E59-9C41-2D8E5F7A9B10}"

    ''' <summary>
    ''' Runs the admin program in a child process with the given command line and names the scenario
    ''' by its full type name, so the child can find the Public Shared Sub; the returned console
    ''' output is what each Fact searches for "FORM name" lines and the NAME=value lines written by
    ''' Log.
    ''' </summary>
    Private Shared Function Run(ByVal s As Sandbox, ByVal command As String, ByVal scenario As String) As String
        Return s.Run("TeamKBAdmin", command, "TeamKB.Tests.AdminTests." & scenario)
    End Function

#Region "Scenario helpers (child process)"
    ''' <summary>
    ''' Read in the child process from TEAMKB_TEST_SITE; Seed stores it in the registry and the
    ''' scenarios type it into the picker.
    ''' </summary>
    Private Shared ReadOnly Property Site As String
        Get
            Return Environment.GetEnvironmentVariable("TEAMKB_TEST_SITE")
        End Get
    End Property

    Private Shared Sub Log(ByVal name As String, ByVal value As Object)
        ' CR is dropped and LF becomes '|', so a multi-line label stays on one output line: "A" CR
        ' LF "B" logs as "A|B", which is why the expected messages in the Facts contain '|'.
        ' Convert.ToString turns Nothing into an empty string.
        Console.WriteLine(name & "=" & Convert.ToString(value).Replace(vbCr, "").Replace(vbLf, "|"))
    End Sub

    Private Shared Function Txt(ByVal f As Control, ByVal name As String) As String
        ' Dialogs.Item returns Object, so the cast to Control is needed to reach Text.
        Return CType(Dialogs.Item(f, name), Control).Text
    End Function

    Private Shared Sub SetTxt(ByVal f As Control, ByVal name As String, ByVal value As String)
        CType(Dialogs.Item(f, name), Control).Text = value
    End Sub

    ' The settings site stored and its list set up as the data source screen leaves them, with categories and types.
    Private Shared Sub Seed(Optional ByVal categories As String = "", Optional ByVal types As String = "")
        ' The registry value is written first so ReadSettings picks the site up into the shared
        ' objMySettings before the settings list is built. Types are only set when given, so an
        ' empty string leaves whatever SetupSettingsDataList put there. Types are "type;category"
        ' pairs joined by ':', so "Paper jam;Printer:Lab down;R&D" files Paper jam under Printer
        ' and Lab down under R&D.
        WriteSettingToRegistry(, "SharePointSettingsSiteURL", Site)
        objMySettings = New cMySettings
        objMySettings.ReadSettings()
        Dim t As New cTeamSettings
        t.SetupSettingsDataList()
        t.dicProblemCategories.FromString(categories)
        If types <> "" Then t.dicProblemTypes.FromString(types)
        t.SaveOtherSettingsToSharePointItem()
    End Sub

    ' The button of a message box or input box, by its caption.
    Private Shared Sub ClickText(ByVal f As Control, ByVal caption As String)
        For Each c As Control In f.Controls
            ' '&' is removed first so a mnemonic caption such as "&Yes" matches "Yes". Nested
            ' containers are searched through the recursive call below.
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = caption Then
                CType(c, Button).PerformClick()
                Return
            End If
            If c.HasChildren Then ClickText(c, caption)
        Next
    End Sub

    ' Types a URL into the site/list picker, retrieves, and runs next once the retrieval timer has run.
    Private Shared Sub Retrieve(ByVal f As Form, ByVal url As String, Optional ByVal [next] As Action = Nothing)
        SetTxt(f, "txtSiteURL", url)
        Dialogs.Click(f, "cmdRetrieveLists")
        ' Declared as Nothing first so the lambda can refer to itself and queue its own next
        ' check.
        Dim wait As Action = Nothing
        wait = Sub()
                   ' A closed or hidden picker ends the polling silently, so a retrieval that
                   ' closes the form runs no continuation.
                   If f.IsDisposed OrElse Not f.Visible Then Return
                   ' lblWait stays visible while the retrieval runs, so the check is repeated
                   ' every 200 ms until it hides, and only then is next run.
                   If CType(Dialogs.Item(f, "lblWait"), Control).Visible Then
                       Dialogs.After(200, wait)
                   ElseIf [next] IsNot Nothing Then
                       [next]()
                   End If
               End Sub
        Dialogs.After(200, wait)
    End Sub

    Private Shared Function Grid(ByVal f As Form) As AxFPUSpreadADO.AxfpSpread
        Return CType(Dialogs.Item(f, "FPS"), AxFPUSpreadADO.AxfpSpread)
    End Function

    ''' <summary>
    ''' Scans column 1 (the Outlook field) from row 1 to DataRowCnt and returns the 1-based row. A
    ''' field that is missing throws with its name, so a wrong name fails the scenario at once
    ''' instead of writing to some other row.
    ''' </summary>
    Private Shared Function Row(ByVal f As Form, ByVal outlookField As String) As Integer
        For r As Integer = 1 To Grid(f).DataRowCnt
            Dim v As Object = Nothing
            Grid(f).GetText(1, r, v)
            If CStr(v) = outlookField Then Return r
        Next
        Throw New ArgumentException(outlookField)
    End Function

    ' Maps Outlook fields to column captions (pairs), as picked in the grid.
    Private Shared Sub Map(ByVal f As Form, ByVal ParamArray pairs() As String)
        ' Pairs must come in an even count of field then caption. For example, Map(f, "Subject",
        ' "Title") writes "Title" into column 3 of the Subject row.
        For i As Integer = 0 To pairs.Length - 1 Step 2
            Grid(f).SetText(3, Row(f, pairs(i)), pairs(i + 1))
        Next
    End Sub

    Private Shared Function Column3(ByVal f As Form) As String
        ' Column 3 values are joined in row order. Empty cells give empty entries, so four
        ' unmapped rows log as ",,,".
        Dim all As New List(Of String)
        For r As Integer = 1 To Grid(f).DataRowCnt
            Dim v As Object = Nothing
            Grid(f).GetText(3, r, v)
            all.Add(CStr(v))
        Next
        Return String.Join(",", all)
    End Function

    ' Picks an item in a grid combo cell as the user does: the cell's drop-down opens, then the item is chosen.
    Private Shared Sub Pick(ByVal f As Form, ByVal outlookField As String, ByVal item As String, ByVal [next] As Action)
        ' The spread hosts a DataGridView; its zero-based column 2 is spread column 3, and Row's
        ' 1-based result is lowered by one.
        Dim g As DataGridView = Grid(f).Controls.OfType(Of DataGridView)().First()
        g.CurrentCell = g(2, Row(f, outlookField) - 1)
        ' BeginEdit(True) opens the combo editor. The 300 ms delay lets the editing ComboBox
        ' appear inside the spread before the item is set on it and next runs.
        g.BeginEdit(True)
        Dialogs.After(300, Sub()
                               Grid(f).Controls.OfType(Of ComboBox)().First().SelectedItem = item
                               [next]()
                           End Sub)
    End Sub

    Private Shared Function Rows(ByVal f As Form) As String
        ' Texts of the configured-list items, in list order, joined by commas.
        Return String.Join(",", CType(Dialogs.Item(f, "lvLists"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
    End Function
#End Region

#Region "Scenarios"
    ' Browse's picker: the typed site retrieved, its node clicked, Confirm.
    Private Shared Sub PickSite(ByVal d As Dialogs)
        ' Retrieves the typed site, clicks the first top-level node of the site tree, then
        ' confirms.
        d.On("fChooseSharePointList", Sub(f) Retrieve(f, Site, Sub()
                                                                  Dialogs.ClickNode(Dialogs.Item(f, "tvSites"), CType(Dialogs.Item(f, "tvSites"), TreeView).Nodes(0).Text)
                                                                  Dialogs.Click(f, "cmdConfirm")
                                                              End Sub))
    End Sub

    Public Shared Sub FirstRun(ByVal d As Dialogs)
        ' Registered first because Browse in the handler below opens the picker. Inside the
        ' handler the order is Browse, Test (its warning logged), Export, Save.
        PickSite(d)
        d.On("frmManagerSettings", Sub(f)
                                       Dialogs.Click(f, "cmdBrowse")
                                       Dialogs.Click(f, "cmdTest")
                                       Log("TEST", Txt(f, "lblWarning"))
                                       Dialogs.Click(f, "cmdExportURLToFile")
                                       Dialogs.Click(f, "cmdSave")
                                   End Sub)
        ' The Export file dialog: the file name, then Save.
        d.On("DialogForm", Sub(f)
                               ' The file name box is the ComboBox of exactly that type whose text
                               ' is empty. The file goes to HOME/kb.settingURL, which the Fact
                               ' reads back.
                               f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "kb.settingURL")
                               ClickText(f, "Save")
                           End Sub)
    End Sub

    Public Shared Sub FailedSave(ByVal d As Dialogs)
        PickSite(d)
        ' Two registrations, one for the report each Save raises.
        For i As Integer = 1 To 2
            d.On("frmErrorReport", Sub(f) Dialogs.Click(f, "cmdCancel"))
        Next
        d.On("frmManagerSettings", Sub(f)
                                       Dialogs.Click(f, "cmdBrowse")
                                       ' The second Save waits for the driver to see the first report closed.
                                       Dim save As Action(Of Integer) = Nothing
                                       ' Save 1 runs at once and save 2 after 600 ms, then Exit.
                                       ' Each log starts with f.Visible, which shows whether the
                                       ' screen is still open after that Save.
                                       save = Sub(i)
                                                  Dialogs.Click(f, "cmdSave")
                                                  Log("SAVE" & i, f.Visible & " " & Txt(f, "lblWarning"))
                                                  If i = 1 Then Dialogs.After(600, Sub() save(2)) Else Dialogs.Click(f, "cmdExit")
                                              End Sub
                                       save(1)
                                   End Sub)
    End Sub

    Public Shared Sub ResetSite(ByVal d As Dialogs)
        d.On("frmManagerSettings", Sub(f)
                                       ' Logged before Reset so the Fact can compare the list
                                       ' address shown with the stored site.
                                       Log("SHOWN", Txt(f, "txtSharePointListSource"))
                                       Dialogs.Click(f, "cmdReset")
                                       Dialogs.Click(f, "cmdSave")
                                   End Sub)
        ' Answers Yes to the reset confirmation; the Fact then expects the registry value to be
        ' gone.
        d.On("MessageBoxForm", Sub(f) ClickText(f, "Yes"))
    End Sub

    Public Shared Sub Picker(ByVal d As Dialogs)
        Seed()
        d.On("frmManagerSettings", Sub(f)
                                       Dialogs.Click(f, "cmdBrowse")
                                       ' Logged after Browse returns, so it shows what the picker
                                       ' left in the source box.
                                       Log("BOX", Txt(f, "txtSharePointListSource"))
                                       Dialogs.Click(f, "cmdExit")
                                   End Sub)
        ' The first retrieval targets a path that has no site, which brings up the login form;
        ' Cancel dismisses it and the retrieval ends.
        d.On("login", Sub(f) Dialogs.Click(f, "cmdCancel"))
        d.On("fChooseSharePointList",
             Sub(f) Retrieve(f, Site.Replace("/sites/kb", "/sites/none"), Sub()
                 ' Subsites are turned on before the site is retrieved again, so the logged tree
                 ' can include the Support sub-site the Fact creates.
                 CType(Dialogs.Item(f, "chkShowSubsites"), CheckBox).Checked = True
                 Retrieve(f, Site, Sub()
                                       Log("TREE", String.Join(",", Dialogs.AllNodes(CType(Dialogs.Item(f, "tvSites"), TreeView).Nodes).Select(Function(n) n.Text)))
                                       ' A page of the site's SitePages library names the site.
                                       Retrieve(f, Site & "/SitePages/Home.aspx", Sub()
                                                                                       ' The Fact expects the page URL cut back to the site
                                                                                       ' with a trailing "/" and a tree with one node.
                                                                                       Log("PAGE", Txt(f, "txtSiteURL") & " " & CType(Dialogs.Item(f, "tvSites"), TreeView).Nodes.Count)
                                                                                       Retrieve(f, Site & "/Lists/TeamKBSettings")
                                                                                   End Sub)
                                   End Sub)
             End Sub))
    End Sub

    Public Shared Sub MapNew(ByVal d As Dialogs)
        ' Two categories, and two types that each belong to one of them; the Fact expects these as
        ' the KB list's choices.
        Seed("R&D:Printer", "Paper jam;Printer:Lab down;R&D")
        ' OK with no list selected starts a new mapping, which leads into the picker below.
        d.On("fChooseCommonLists", Sub(f) Dialogs.Click(f, "cmdOK"))
        d.On("fChooseSharePointList", Sub(f) Retrieve(f, Site & "/Lists/KB"))
        d.On("fCommonMappings", Sub(f)
                                    ' Both fields go to one caption to bring up the duplicate
                                    ' warning. The next Map fixes the type and leaves Subject and
                                    ' HTMLBody unmapped to bring up the mandatory warning; the
                                    ' third completes the mapping.
                                    Map(f, "ProblemCategory", "Problem Category", "ProblemType", "Problem Category")
                                    Dialogs.Click(f, "cmdSave")
                                    Log("DUPLICATE", Txt(f, "lblWarning"))
                                    Map(f, "ProblemType", "Problem Type")
                                    Dialogs.Click(f, "cmdSave")
                                    Log("REQUIRED", Txt(f, "lblWarning"))
                                    Map(f, "Subject", "Title", "HTMLBody", "KB Body")
                                    Dialogs.Click(f, "cmdSave")
                                End Sub)
        ' A second registration for the same form handles the list screen shown again after the
        ' save.
        d.On("fChooseCommonLists", Sub(f)
                                       Log("ROWS", Rows(f))
                                       Dialogs.Click(f, "cmdCancel")
                                   End Sub)
    End Sub

    Public Shared Sub MapExisting(ByVal d As Dialogs)
        Seed()
        ' Mapping strings are "OutlookField;InternalName" pairs joined by ':'. Internal names
        ' encode spaces as _x0020_, while the grid shows captions, so Problem_x0020_Category
        ' appears as "Problem Category".
        Dim kb As New cConfiguredList With {.ListSiteURL = Site, .ListName = "KB", .ListGUID = KBGuid, .Mappings = New cMappings}
        kb.Mappings.FromString("ProblemCategory;Problem_x0020_Category:ProblemType;Problem_x0020_Type:Subject;Title:HTMLBody;KB_x0020_Body")
        Dim lists As New cConfiguredLists
        lists.DicList.Add(GetKeyName(Site, "KB"), kb)
        objTeamSettings.SaveConfiguredList("strTPS1", lists.ToStringValues())
        d.On("fChooseCommonLists", Sub(f)
                                       ' Selecting the first, and only, entry and pressing OK
                                       ' opens its saved mappings in the grid.
                                       CType(Dialogs.Item(f, "lvLists"), ListView).Items(0).Selected = True
                                       Dialogs.Click(f, "cmdOK")
                                   End Sub)
        d.On("fCommonMappings", Sub(f)
                                    Log("SAVED", Column3(f))
                                    ' Choosing [NEW LIST FIELD] for Subject brings up the input
                                    ' box handled below. Specify URL then moves the grid to the
                                    ' Cases list, whose cells start blank before all four rows are
                                    ' mapped and saved.
                                    Pick(f, "Subject", "[NEW LIST FIELD]", Sub()
                                        Log("NEW", Column3(f))
                                        Dialogs.Click(f, "cmdSharePointListURL")
                                        Log("OTHER", Txt(f, "txtSharePointListURL") & " " & Column3(f))
                                        Map(f, "ProblemCategory", "Problem Category", "ProblemType", "Problem Type", "Subject", "Title", "HTMLBody", "KB Body")
                                        Dialogs.Click(f, "cmdSave")
                                    End Sub)
                                End Sub)
        ' The input box asking for the new column's name (a plain Form under Mono).
        d.On("Form", Sub(f)
                         ' The first TextBox of the input box takes the new column's name.
                         f.Controls.OfType(Of TextBox)().First().Text = "KB Summary"
                         ClickText(f, "OK")
                     End Sub)
        d.On("fChooseSharePointList", Sub(f) Retrieve(f, Site & "/Lists/Cases"))
        d.On("fChooseCommonLists", Sub(f)
                                       Log("ROWS", Rows(f))
                                       ' After logging both entries, KB is selected and deleted;
                                       ' the message box handler below confirms the delete.
                                       CType(Dialogs.Item(f, "lvLists"), ListView).Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "KB").Selected = True
                                       Dialogs.Click(f, "cmdDelete")
                                       Log("LEFT", Rows(f))
                                       Dialogs.Click(f, "cmdCancel")
                                   End Sub)
        d.On("MessageBoxForm", Sub(f) ClickText(f, "Yes"))
    End Sub

    Public Shared Sub Categories(ByVal d As Dialogs)
        ' One category, Printer, with one type, Paper jam.
        Seed("Printer", "Paper jam;Printer")
        d.On("frmListManager", Sub(f)
                                   Log("TYPES", String.Join(",", CType(Dialogs.Item(f, "lstTypes"), ListBox).Items.Cast(Of String)()))
                                   ' "printer" differs from the seeded "Printer" only in case. The
                                   ' saved result of just "Network" shows it did not remain as a
                                   ' separate category.
                                   SetTxt(f, "txtCategory", "printer")
                                   Dialogs.Click(f, "cmdAddCategory")
                                   SetTxt(f, "txtCategory", "Network")
                                   Dialogs.Click(f, "cmdAddCategory")
                                   SetTxt(f, "txtType", "No signal")
                                   Dialogs.Click(f, "cmdAddType")
                                   ' Removing Printer also drops Paper jam, leaving "No signal"
                                   ' under Network in the saved types.
                                   CType(Dialogs.Item(f, "lstCategories"), ListBox).SelectedItem = "Printer"
                                   Dialogs.Click(f, "cmdRemoveCategory")
                                   Dialogs.Click(f, "cmdSave")
                               End Sub)
    End Sub

    Public Shared Sub Register(ByVal d As Dialogs)
        Seed()
        d.On("fLicense", Sub(f)
                             Log("DAYS", Txt(f, "lblTrialDays"))
                             ' Activating with both fields empty logs the required-fields warning
                             ' before any request is made.
                             Dialogs.Click(f, "cmdActivate")
                             Log("EMPTY", Txt(f, "lblWarning"))
                             ' The vendor cannot be reached: its address goes to a local proxy that takes the request line and hangs up.
                             Dim proxy As New Sockets.TcpListener(IPAddress.Loopback, 0)
                             proxy.Start()
                             ' Accepts one connection, logs its first line (the HTTP request line)
                             ' and closes the socket and listener without answering, so the
                             ' activation request fails.
                             proxy.BeginAcceptTcpClient(Sub(ar)
                                                            Using c As Sockets.TcpClient = proxy.EndAcceptTcpClient(ar), r As New StreamReader(c.GetStream())
                                                                Log("PROXY", r.ReadLine())
                                                            End Using
                                                            proxy.Stop()
                                                        End Sub, Nothing)
                             ' Sets the process-wide default proxy, so each WebRequest that uses
                             ' the default proxy goes to the listener above.
                             WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", CType(proxy.LocalEndpoint, IPEndPoint).Port)
                             SetTxt(f, "txtRegisteredEmail", "lead@example.com")
                             SetTxt(f, "txtCode", "ABCD1234")
                             Dialogs.Click(f, "cmdActivate")
                             ' The last value logged is whether txtCode is still enabled after the
                             ' refusal.
                             Log("REFUSED", Txt(f, "lblWarning") & " " & Txt(f, "lblFailedMessage") & " " & CType(Dialogs.Item(f, "txtCode"), Control).Enabled)
                             ' Purchase starts the vendor page with the desktop's opener, which this Mono cannot run: nothing opens.
                             Dialogs.Click(f, "cmdBuyNow")
                             f.Close()
                         End Sub)
    End Sub

    Public Shared Sub Lapsed(ByVal d As Dialogs)
        Seed()
        d.On("fLicense", Sub(f)
                             ' Logs the remaining trial days and closes the license form, ending
                             ' the run.
                             Log("DAYS", Txt(f, "lblTrialDays"))
                             f.Close()
                         End Sub)
    End Sub

    Public Shared Sub ErrorReport(ByVal d As Dialogs)
        Seed()
        ' Open Email on the report makes the draft that the Fact looks for.
        d.On("frmErrorReport", Sub(f) Dialogs.Click(f, "cmdOpenEmail"))
    End Sub
#End Region

    Private Shared Function Item(ByVal doc As XmlDocument, ByVal column As String) As String
        ' First Value element with a matching Name under any Item. A missing column gives an empty
        ' string.
        Dim n As XmlNode = doc.SelectSingleNode("//Item/Value[@Name='" & column & "']")
        Return If(n Is Nothing, "", n.InnerText)
    End Function

    Private Shared Function Choices(ByVal doc As XmlDocument, ByVal field As String) As String()
        ' Texts of the field's CHOICE elements in document order, so the Facts compare the choices
        ' in seed order.
        Return doc.SelectNodes("//Field[@Name='" & field & "']/CHOICES/CHOICE").Cast(Of XmlNode)().Select(Function(n) n.InnerText).ToArray()
    End Function

    Private Shared Function Mapped(ByVal s As Sandbox) As cConfiguredLists
        Dim lists As New cConfiguredLists
        ' Reads back the configured lists saved under strTPS1 in the settings list.
        lists.FromString(Item(s.ListXml("TeamKBSettings"), "strTPS1"))
        Return lists
    End Function

    <Fact>
    Public Sub DataSourceScreenCreatesTheSettingsListOnFirstRunAndResetForgetsTheSite()
        ' Each Fact gets its own Sandbox, disposed at the end of the Using block.
        Using s As New Sandbox()
            ' No site stored yet: command 4 opens the data source screen instead of its own form.
            Dim out As String = Run(s, "4", "FirstRun")
            Assert.Contains("FORM frmManagerSettings", out)
            Assert.DoesNotContain("frmListManager", out)
            Assert.Contains("TEST=Connection to Team Settings list under '" & s.SiteUrl & "' failed!|If you click 'Save', it would create a new Team Settings list!", out)
            ' The first Save created the settings list and its single item titled
            ' TeamKBSettingsItem.
            Assert.Equal("TeamKBSettingsItem", s.ListXml("TeamKBSettings").SelectSingleNode("//Item/Value[@Name='Title']").InnerText)
            Assert.Equal(s.SiteUrl, s.RegistryValue("", "SharePointSettingsSiteURL"))
            ' The exported file holds the site URL alone.
            Assert.Equal(s.SiteUrl, File.ReadAllText(Path.Combine(s.Home, "kb.settingURL")))

            ' Same sandbox, so the site stored by the first run is present when the screen opens.
            out = Run(s, "0", "ResetSite")
            Assert.Contains("SHOWN=" & s.SiteUrl & "/Lists/TeamKBSettings", out)
            Assert.Contains("Are you sure you want to reset", out)
            Assert.Null(s.RegistryValue("", "SharePointSettingsSiteURL"))
        End Using
    End Sub

    <Fact>
    Public Sub DataSourceSaveThatCannotCreateTheListKeepsTheScreenOpenEachTime()
        Using s As New Sandbox()
            ' A file where the settings list's folder would go: the stand-in cannot create the list.
            File.WriteAllText(Path.Combine(s.SharePoint.DataFolder, "sites", "kb", "Lists", "TeamKBSettings"), "")
            Dim out As String = Run(s, "0", "FailedSave")
            ' The leading "True " is f.Visible, logged before the label text.
            Dim warning As String = "True There is a problem in creating/accessing the Settings Data from the Team KnowledgeBase list under '" & s.SiteUrl & "'"
            Assert.Contains("SAVE1=" & warning, out)
            Assert.Contains("SAVE2=" & warning, out)
            ' Neither failed Save stored the site.
            Assert.Null(s.RegistryValue("", "SharePointSettingsSiteURL"))
        End Using
    End Sub

    <Fact>
    Public Sub PickerAsksForCredentialsShowsSubSitesAndTakesATypedListUrl()
        Using s As New Sandbox()
            Dim subSite As String = Path.Combine(s.SharePoint.DataFolder, "sites", "kb", "support")
            Directory.CreateDirectory(subSite)
            ' A web.xml in a folder under the site makes it a sub-site titled Support.
            File.WriteAllText(Path.Combine(subSite, "web.xml"), "<Web Title=""Support"" Description="""" />")
            Dim out As String = Run(s, "0", "Picker")
            Assert.Contains("FORM login | Connect to '127.0.0.1:" & s.SharePoint.Port & "/sites/none'.", out)
            Assert.Contains("TREE=KB (" & s.SiteUrl & "),TeamKBSettings,Support (" & s.SiteUrl & "/support)", out)
            Assert.Contains("PAGE=" & s.SiteUrl & "/ 1", out)
            Assert.Contains("BOX=" & s.SiteUrl & "/Lists/TeamKBSettings", out)
        End Using
    End Sub

    <Fact>
    Public Sub MappingChecksDuplicateAndRequiredFieldsThenSavesAndSendsTheChoices()
        Using s As New Sandbox()
            Dim kb As String = Path.Combine(s.SharePoint.DataFolder, "sites", "kb", "Lists", "KB", "list.xml")
            ' RichText on the body field is turned off so that the TRUE found later shows the
            ' mapping save set it.
            File.WriteAllText(kb, File.ReadAllText(kb).Replace("RichText=""TRUE""", "RichText=""FALSE"""))
            Dim out As String = Run(s, "MappingMode|x|Mailbox*-*lead|Inbox/printer.txt", "MapNew")
            Assert.Contains("DUPLICATE='ProblemCategory' and 'ProblemType' cannot be mapped to the same SharePoint field.", out)
            Assert.Contains("REQUIRED=The following fields are mandatory for mapping:|KB Subject, KB Solution", out)
            Assert.Contains("ROWS=KB", out)
            Dim m As cMappings = Mapped(s).DicList(GetKeyName(s.SiteUrl, "KB")).Mappings
            ' GetSharePointField returns the internal name mapped to each Outlook field.
            Assert.Equal({"Problem_x0020_Category", "Problem_x0020_Type", "Title", "KB_x0020_Body"}, {"ProblemCategory", "ProblemType", "Subject", "HTMLBody"}.Select(Function(x) m.GetSharePointField(x)))
            Dim list As XmlDocument = s.ListXml("KB")
            Assert.Equal({"R&D", "Printer"}, Choices(list, "Problem_x0020_Category"))
            Assert.Equal({"Paper jam", "Lab down"}, Choices(list, "Problem_x0020_Type"))
            Assert.Equal("TRUE", list.SelectSingleNode("//Field[@Name='KB_x0020_Body']/@RichText").Value)
        End Using
    End Sub

    <Fact>
    Public Sub MappingLoopOpensAListAddsAColumnMapsAnotherListAndDeletesTheFirst()
        Using s As New Sandbox()
            Dim lists As String = Path.Combine(s.SharePoint.DataFolder, "sites", "kb", "Lists")
            Directory.CreateDirectory(Path.Combine(lists, "Cases"))
            ' A copy of the KB list with a different id and the title Cases, so the second mapping
            ' targets a separate list.
            File.WriteAllText(Path.Combine(lists, "Cases", "list.xml"), File.ReadAllText(Path.Combine(lists, "KB", "list.xml")).Replace("6A1F3C2E", "7B2F3C2E").Replace("Title=""KB""", "Title=""Cases"""))
            Dim out As String = Run(s, "MappingMode|x|Mailbox*-*lead|Inbox/printer.txt", "MapExisting")
            Assert.Contains("SAVED=Problem Category,Problem Type,Title,KB Body", out)
            Assert.Contains("NEW=Problem Category,Problem Type,KB Summary,KB Body", out)
            ' The column added through [NEW LIST FIELD] is created as a Text field in the KB list.
            Assert.Equal("Text", s.ListXml("KB").SelectSingleNode("//Field[@DisplayName='KB Summary']/@Type").Value)
            Assert.Contains("OTHER=" & s.SiteUrl & "/Lists/Cases ,,,", out)
            ' Mapping another list through Specify URL keeps the entry of the list opened first.
            Assert.Contains("ROWS=KB,Cases", out)
            Assert.Contains("LEFT=Cases", out)
            ' Only the Cases entry is left in the saved settings after KB is deleted.
            Assert.Equal({GetKeyName(s.SiteUrl, "Cases")}, Mapped(s).DicList.Keys.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub CategoriesAndTypesAreEditedAndSavedIntoTheTeamSettings()
        Using s As New Sandbox()
            Dim out As String = Run(s, "4", "Categories")
            ' The types shown at first are the seeded Paper jam.
            Assert.Contains("TYPES=Paper jam", out)
            Dim doc As XmlDocument = s.ListXml("TeamKBSettings")
            ' Removing a category removes its types.
            Assert.Equal("Network", Item(doc, "ProblemCategories"))
            Assert.Equal("No signal;Network", Item(doc, "ProblemTypes"))
        End Using
    End Sub

    <Fact>
    Public Sub RegisterShowsTheTrialDaysAndActivationIsRefusedWithoutTheVendor()
        Using s As New Sandbox()
            Dim out As String = Run(s, "Register", "Register")
            ' A new sandbox shows the full 30 days.
            Assert.Contains("DAYS=You have 30 days left to evaluate the product.", out)
            Assert.Contains("EMPTY=Registered Email and license key are required fields!", out)
            Assert.Contains("PROXY=GET http://www.vendor.example/dbscripts/RegisterProduct.asp?App=TIT&Email=lead@example.com&Key=ABCD1234 HTTP/1.1", out)
            Assert.Contains("REFUSED=Invalid license information! Possible Reason: Please check your internet connection! True", out)
            Assert.DoesNotContain("frmErrorReport", out)
        End Using
    End Sub

    <Fact>
    Public Sub LapsedTrialStopsEveryCommandButTheDataSourceScreen()
        Using s As New Sandbox()
            ' Rewrites the settings list with 31 as its argument, after which the license form
            ' shows 0 days.
            Sandbox.WriteSettingsList(s.SharePoint.DataFolder, 31)
            For Each command As String In {"4", "Register", "MappingMode|x|S|E"}
                Dim out As String = Run(s, command, "Lapsed")
                ' Splitting on "FORM " gives one part per form shown, so this requires exactly one
                ' license form for each command.
                Assert.Equal(1, out.Split({"FORM "}, StringSplitOptions.None).Count(Function(x) x.StartsWith("fLicense")))
                Assert.Contains("DAYS=You have 0 days left to evaluate the product.", out)
                Assert.DoesNotContain("FORM frmListManager", out)
                Assert.DoesNotContain("FORM fChooseCommonLists", out)
            Next
            ' Command 0, the data source screen, opens without the license form.
            Dim zero As String = Run(s, "0", "Lapsed")
            Assert.Contains("FORM frmManagerSettings", zero)
            Assert.DoesNotContain("fLicense", zero)
        End Using
    End Sub

    <Fact>
    Public Sub AnErrorShowsTheReportWhoseOpenEmailMakesADraft()
        Using s As New Sandbox()
            ' MappingMode needs a store and an entry ID.
            Dim out As String = Run(s, "MappingMode|x", "ErrorReport")
            Assert.Contains("FORM frmErrorReport", out)
            ' Single requires exactly one text file under a Drafts folder of the store.
            Dim draft As String = Directory.GetFiles(Path.Combine(s.Home, "TeamKBOutlookStore"), "*.txt", SearchOption.AllDirectories).Where(Function(p) p.Contains("Drafts")).Select(Function(p) File.ReadAllText(p)).Single()
            Assert.Contains("To: errors@vendor.example", draft)
            Assert.Contains("In Function: Admin.Main", draft)
        End Using
    End Sub
End Class
