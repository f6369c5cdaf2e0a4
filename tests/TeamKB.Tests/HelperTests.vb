''' <summary>The Helper's shared parts and team settings, through its own code against the SharePoint stand-in.</summary>
Public Class HelperTests

    ' The settings site as the data source screen stores it, and a fresh team settings object.
    Private Shared Sub UseSettingsSite(ByVal url As String)
        ' The root key is cleared first, so no setting left by an earlier test reaches the
        ' settings objects created below.
        DeleteRootKey()
        ' The section argument is left out, so the URL goes into the root key rather than a named
        ' section.
        WriteSettingToRegistry(, "SharePointSettingsSiteURL", url)
        objMySettings = New cMySettings
        ' ReadSettings runs after the write so the new per-user settings hold this URL, and a new
        ' team settings object replaces any from an earlier test.
        objMySettings.ReadSettings()
        objTeamSettings = New cTeamSettings
    End Sub

    ' The days-left line of the licence dialog, shown as the program shows it when the trial gate refuses.
    Private Shared Function TrialDaysLine(ByVal d As Dialogs) As String()
        ' A one-element array lets the answer, which runs later when fLicense appears, pass the
        ' label text back to the caller; line(0) stays empty if that form never shows.
        Dim line As String() = {""}
        d.On("fLicense", Sub(f)
                             ' The label is read before Close because the form is gone once
                             ' closed.
                             line(0) = CType(Dialogs.Item(f, "lblTrialDays"), Label).Text
                             f.Close()
                         End Sub)
        ' The array is returned before any dialog shows, so callers read line(0) only after the
        ' code that shows fLicense has run.
        Return line
    End Function

    <Fact>
    Public Sub TeamSettingsSurviveSaveReadBackAndSyncIntoTheRegistry()
        Using s As New Sandbox()
            UseSettingsSite(s.SiteUrl)
            ' Everything below saves through objTeamSettings, so the test stops here if setting up
            ' the settings data list fails.
            Assert.True(objTeamSettings.SetupSettingsDataList())
            Dim kb As New cConfiguredList With {.ListSiteURL = s.SiteUrl, .ListName = "KB", .ListGUID = "{6A1F3C2E-0B7D-4E59-9C41-2D8E5F7A9B10}", .Mappings = New cMappings}
            ' Pairs are split by colons and each pair by a semicolon, Outlook field first:
            ' HTMLBody maps to KB_x0020_Body, as the check below reads back.
            kb.Mappings.FromString("Subject;Title:HTMLBody;KB_x0020_Body:Problem Category;Problem_x0020_Category")
            Dim lists As New cConfiguredLists
            ' The list is keyed by GetKeyName of site and list name, the key the read-back looks
            ' up.
            lists.DicList.Add(GetKeyName(s.SiteUrl, "KB"), kb)
            objTeamSettings.SaveConfiguredList("strTPS1", lists.ToStringValues())
            objTeamSettings.dicProblemCategories.FromArray({"Printer", "Network"})
            ' Each row pairs a problem type with its category; the third type holds separator-like
            ' characters to show they survive the save.
            objTeamSettings.dicProblemTypes.FromArray(New Object(,) {{"Paper jam", "Printer"}, {"No signal", "Network"}, {"Toner|low;#SEP#", "Printer"}})
            objTeamSettings.SaveOtherSettingsToSharePointItem()

            ' Read back by a new object: the encrypted trial mark in the general settings must still decrypt
            ' to a running evaluation, or the gate would refuse.
            Dim t As New cTeamSettings
            Assert.True(t.ReadSettingsData())
            ' The key is built from an upper-cased site URL with an end slash and a lower-case
            ' list name, yet still finds the list.
            Dim back As cConfiguredList = t.GetCommonConfigureListFromKey(GetKeyName(s.SiteUrl.ToUpper() & "/", "kb"))
            Assert.Equal("KB_x0020_Body", back.Mappings.GetSharePointField("HTMLBody"))
            ' OrderBy makes the check independent of the order the lists come back in.
            Assert.Equal({"Network", "Printer"}, t.ProblemCategoriesList.OrderBy(Function(x) x))
            Assert.Equal({"No signal", "Paper jam", "Toner|low;#SEP#"}, t.ProblemTypesList.OrderBy(Function(x) x))

            ' Before the first sync the local copy has no problem types.
            Dim unsynced As New cGlobalSettings
            unsynced.ReadGeneralSettings()
            ' Problem types reach the local general settings only through the sync, so this list
            ' is empty until then.
            Assert.Empty(unsynced.dicProblemTypes.dicList)

            SyncTeamSettingsFromSharePointList()
            Dim local As New cGlobalSettings
            local.ReadGeneralSettings()
            Assert.Equal("Problem_x0020_Category", local.GetCommonConfigureListFromKey(GetKeyName(s.SiteUrl, "KB")).Mappings.GetSharePointField("Problem Category"))
            ' Types are grouped by their category: the two Printer rows come back, while "No
            ' signal" stays under Network.
            Assert.Equal({"Paper jam", "Toner|low;#SEP#"}, local.problemCategoryTypes("Printer").dicList.Values.OrderBy(Function(x) x))
        End Using
    End Sub

    <Fact>
    Public Sub TrialRunsThirtyDaysFromTheSettingsListsCreation()
        ' One Dialogs object serves both sandboxes; it runs in this process, so the message loop
        ' of ShowDialog drives its timer.
        Dim d As New Dialogs()
        d.Start()
        Try
            Using s As New Sandbox()
                UseSettingsSite(s.SiteUrl)
                Assert.True(objTeamSettings.SetupSettingsDataList())
                Assert.True(New cTeamSettings().ReadSettingsData())
                Dim line As String() = TrialDaysLine(d)
                Using f As New fLicense()
                    ' ShowDialog blocks until the queued answer reads the label and closes the
                    ' form.
                    f.ShowDialog()
                End Using
                Assert.Equal("You have 30 days left to evaluate the product.", line(0))
            End Using

            ' A settings list created 31 days ago: the trial mark is dated from it and the gate refuses.
            Using s As New Sandbox()
                ' The settings list exists in the data folder, dated 31 days back, before the
                ' settings site is set up.
                Sandbox.WriteSettingsList(s.SharePoint.DataFolder, 31)
                UseSettingsSite(s.SiteUrl)
                objTeamSettings.SetupSettingsDataList()
                ' The answer is queued before ReadSettingsData because the refusing gate shows
                ' fLicense itself; 31 days against a 30-day trial gives 0, not a negative count.
                Dim line As String() = TrialDaysLine(d)
                Assert.False(New cTeamSettings().ReadSettingsData())
                Assert.Equal("You have 0 days left to evaluate the product.", line(0))
            End Using
        Finally
            ' Stopping the timer in Finally keeps it from closing forms of later tests in this
            ' process.
            d.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub RegistrySettingsAreKeptPerSectionAndRemovedWithTheRootKey()
        DeleteRootKey()
        WriteSettingToRegistry("SelectKBUI", "Width", "640")
        WriteSettingToRegistry("SPListDialogUI", "Width", "530")
        ' The same name in the root key and in two sections holds three separate values.
        WriteSettingToRegistry(, "Width", "1")
        Assert.Equal("640", ReadSettingFromRegistry("SelectKBUI", "Width", ""))
        Assert.Equal("530", ReadSettingFromRegistry("SPListDialogUI", "Width", ""))
        Assert.Equal("1", ReadSettingFromRegistry(, "Width", ""))
        DeleteRootKey()
        ' Deleting the root key removes its sections too, so the read falls back to the default
        ' given.
        Assert.Equal("none", ReadSettingFromRegistry("SelectKBUI", "Width", "none"))
    End Sub

    <Fact>
    Public Sub OutlookFieldListIsWrittenAsFromStringReadsItBack()
        Dim fields As New cOutlookFields
        fields.LoadKBFields()
        fields.dicList("Subject").SharePointField = "Title"
        Dim copy As New cOutlookFields
        Dim d As New Dialogs()   ' closes an error report, should one show
        d.Start()
        copy.FromString(fields.ToStringValues())
        d.Stop()
        ' Each field reads as name, type and SharePoint field; unmapped fields leave a trailing
        ' space, and the order matches LoadKBFields, so the round trip keeps order.
        Assert.Equal({"ProblemCategory Choice ", "ProblemType Choice ", "Subject Text Title", "HTMLBody Note "}, copy.dicList.Values.Select(Function(f) f.FieldName & " " & f.FieldType & " " & f.SharePointField))
    End Sub

    <Fact>
    Public Sub ImageUrlsAreReadFromEachImgTagInTurn()
        ' Each img src is taken in document order, with single or double quotes, lower-cased and
        ' joined by CRLF.
        Assert.Equal("/sites/kb/siteassets/lists/a.png" & vbCrLf & "/sites/kb/siteassets/lists/b.png",
                     GetAllImagesUrlsFromHTML("<p><img src='/sites/kb/SiteAssets/Lists/a.png'> and <img src=""/sites/kb/SiteAssets/Lists/b.png""></p>"))
    End Sub

    <Fact>
    Public Sub DownloadWhoseLoginIsConfirmedWithoutAUserNameFails()
        Dim d As New Dialogs()
        ' The answer blanks the user name before confirming, so the download has no credentials to
        ' try.
        d.On("login", Sub(f)
                          CType(Dialogs.Item(f, "txtUserName"), Control).Text = ""
                          Dialogs.Click(f, "cmdOK")
                      End Sub)
        d.Start()
        Try
            Using s As New Sandbox()
                DeleteRootKey()
                ' The server refuses the address, so the login is asked for.
                Assert.False(DownloadFileFromWWW(s.SiteUrl & "/Lists/KB/Attachments/1/logo.png", Path.Combine(s.Home, "logo.png")))
                ' Seen holds each logged form line, so this shows the login dialog appeared before
                ' the download failed.
                Assert.Contains(d.Seen, Function(l) l.StartsWith("FORM login"))
            End Using
        Finally
            d.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub MailItemKeepsALongUserPropertyAndReportsItsDirectSend()
        subGetOutlook()
        Dim mail As Object = oua.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
        mail.To = "Help Desk <help@example.com>"
        ' The value is above 32767, the largest 16-bit integer, so reading it back unchanged shows
        ' the Long property keeps it whole.
        subSetUserDefinedFieldValue(mail, "KBID", 95004L, VariantType.Long)
        Assert.Equal(95004L, mail.UserProperties.Find("KBID").Value)
        Assert.True(SendEmailDirectly(mail))
    End Sub

    <Fact>
    Public Sub RedemptionDateEndsTheDayAtItsLastSecond()
        ' True keeps the day and sets the time to midnight; False ends the same day at its last
        ' second, so the given time of day is dropped either way.
        Assert.Equal("2024-03-07 00:00:00", GetRedemptionFriendlyDate(#3/7/2024 3:00:00 PM#, True))
        Assert.Equal("2024-03-07 23:59:59", GetRedemptionFriendlyDate(#3/7/2024 3:00:00 PM#, False))
    End Sub

End Class
