' Entry point started from Outlook with a command line of "|"-separated fields. It reads user
' settings, shows a progress dialog and then picks one path: the team settings dialog, reply with
' a KB, templates, syncing team settings, creating a KB article (id 100) or opening a SharePoint
' new-item form (id 200). Main fills module-level state such as RootFolderStoreID, SelectedKey,
' objTeamSettings and objSelectedConfigureList, which the later routines read. Errors go to
' subGlobalErrorHandler together with the label of the failing statement.
Imports TeamKBHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Module mMain
    ''' <summary>
    ''' The result stays True when no client settings are loaded. It is False only when settings
    ''' exist and hold zero configured lists, in which case the user is shown where to configure
    ''' them.
    ''' </summary>
    Function CheckIfSharePointListsConfigured() As Boolean
        On Error Resume Next
        CheckIfSharePointListsConfigured = True
        If objClientSettings IsNot Nothing Then
            If objClientSettings.objConfiguredListsKB.DicList.Count = 0 Then
                MsgBox("There are no configured SharePoint lists yet!" & vbCrLf & "Team Settings > Configure SharePoint KB Lists", MsgBoxStyle.Information, "Team KnowledgeBase Helper")
                CheckIfSharePointListsConfigured = False
            End If
        End If
        Err.Clear()
    End Function

    ''' <summary>
    ''' Windows Forms dialogs and the Outlook COM calls run on this single-threaded apartment. Each
    ''' "*" in the command line becomes a space before the split. Field 0 is the numeric mode (100
    ''' or 200), fields 1 and 2 are the store and entry ids, fields 3 and 4 are the category and
    ''' type for mode 100, and field 5 is the list key. Mode words such as ReplyWithKB, Templates,
    ''' SyncMode and TeamDataSource are found by searching the whole string, so any field can carry
    ''' them.
    ''' </summary>
    <STAThread()>
    Sub Main()
1:      On Error GoTo err_Main
2:      Dim arrParams As Object
3:      Dim strEntryID As String
4:      Dim strMode As String = ""
5:      Dim blnClientSide As Boolean = False
6:      Dim iID As Integer
7:      Dim strNewFormURL As String
8:      Dim strConfigureListKey As String = ""
9:      Dim strReportText As String
11:     Dim intSelectedFormatEmbed As Integer = 0
12:     Dim blnValidSession As Boolean = False

13:     System.Windows.Forms.Application.EnableVisualStyles()
14:     System.Windows.Forms.Application.DoEvents()

15:     If blnClientSide = False Then
16:         Dim strParams As String = Command()

17:         If strParams = "" Then
18:             MsgBox("This application is designed to be executed from Outlook!", vbCritical, "Team KnowledgeBase Helper")
19:             Exit Sub
20:         End If

21:         strParams = Trim(Replace(strParams, "*", " "))
22:         arrParams = Split(strParams, "|")
23:         subGetRootCurrent(Outlook.OlDefaultFolders.olFolderCalendar)

25:         objMySettings = New cMySettings
26:         objMySettings.ReadSettings()

27:         showProgressDialog()

28:         If Trim(objMySettings.SharePointSettingsSiteURL) = "" Or InStr(strParams, "TeamDataSource") > 0 Then
29:             objTeamSettings = New cTeamSettings
30:             objUISettings = New cUISettings
31:             objTeamSettings.blnClientMode = True
32:             EndProgressDialog()
33:             frmManagerSettings.ShowDialog()
34:             showProgressDialog()
35:         Else
36:             objSharePoint = New cSharePointConnection

37:             funcStartRedemption()
38:             strUserName = funcMailboxName()
39:             On Error Resume Next

40:             iID = CInt(arrParams(0))

41:             RootFolderStoreID = CStr(arrParams(1))

                ' These reads run under Resume Next, so a short command line leaves them unset. An
                ' unset strEntryID is Nothing, which VB treats as equal to "", so the reply step
                ' is skipped. A non-numeric field 0 leaves iID at 0, and then neither mode 100 nor
                ' mode 200 runs.
                strEntryID = CStr(arrParams(2))
                ' The key is later resolved by GetCommonConfigureListFromKey. If that gives
                ' Nothing, the user sees the unexpected-error message and Main goes to the common
                ' exit.
                SelectedKey = CStr(arrParams(5))

58:             On Error GoTo err_Main
59:             objClientSettings = New cGlobalSettings
60:             objClientSettings.ReadGeneralSettings()

                ' ReplyWithKB is tested before Templates, so it wins when both words are present.
                ' Neither of these paths reads the current user or the team settings data, and
                ' neither writes the session token.
                If InStr(strParams, "ReplyWithKB") > 0 Then
111:                If RootFolderStoreID <> "" And strEntryID <> "" Then
112:                    EndProgressDialog()

113:                    ReplyEmailWithKB(RootFolderStoreID, strEntryID)
114:                End If
                    ' The steps at L0 close the progress dialog that the reply may leave open. The
                    ' Templates return below does not run them.
                    GoTo L0
                ElseIf InStr(strParams, "Templates") > 0 Then
                    ' The dialog closes before the modal form, the same order the settings dialog
                    ' path uses.
                    EndProgressDialog()
                    frmTemplates.ShowDialog()
                    Exit Sub
                Else
88:                 GetCurrentUser(strUserName, strUserEmail)

89:                 objTeamSettings = New cTeamSettings
90:                 objTeamSettings.blnClientMode = True
91:                 blnValidSession = objTeamSettings.ReadSettingsData()
92:                 WriteTrailEndTokenToRegistry(blnValidSession)

93:                 If blnValidSession = True Then
94:                     If InStr(strParams, "SyncMode") > 0 Then
95:                         SyncTeamSettingsFromSharePointList()

96:                         subSendMessage(1)

115:                    Else
119:                        objSelectedConfigureList = New cConfiguredList

120:                        objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)

121:                        If objSelectedConfigureList Is Nothing Then
122:                            MsgBox("Unexpected Error! Please sync the Team Settings and try again!", MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
123:                            GoTo L0
124:                        End If

150:                        If iID = 100 Then
152:                            'KB with Email Body Attachment to SharePoint
153:
154:                            strProblemCategory = CStr(arrParams(3))
155:                            strProblemType = CStr(arrParams(4))

156:                            If objSelectedConfigureList.ListSiteURL <> "" Then
157:                                CreateKBToSharePoint(RootFolderStoreID, strEntryID, strProblemCategory, strProblemType)
158:                            Else
159:                                MsgBox("Please specify a SharePoint list to be used for storing the KB articles under 'Team Settings menu > Configure KB SharePoint List' and try again!", MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
160:                            End If
                            ElseIf iID = 200 Then
98:                             If objSelectedConfigureList.ListSiteURL <> "" And objSelectedConfigureList.ListName <> "" Then
99:                                 strNewFormURL = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & objSelectedConfigureList.ListName & "/NewForm.aspx"
100:                                On Error Resume Next
101:                                Process.Start(strNewFormURL)
102:                                Err.Clear()
103:                            Else
104:                                MsgBox("Please specify a SharePoint list to be used for storing the KB articles under 'Team Settings menu > Configure KB SharePoint List' and try again!", MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
105:                            End If
171:                        End If
172:                    End If
173:                End If
                End If
174:        End If
175:    End If
' Common exit, reached by falling through, after a reply and by GoTo L0 when the list key is not
' found in the team settings.
L0:
176:    EndProgressDialog()
177:    subEnd()
178:    Exit Sub
' The handler shows the report and ends Main without running the steps at L0.
err_Main:
179:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Client.Main")
    End Sub

    ''' <summary>
    ''' The namespace is fetched only when it is not set yet. The item is returned only when
    ''' IsUnSupportedEmailFormat reports True for it. A failed lookup is cleared and gives Nothing,
    ''' and so does any other error, after it has been reported.
    ''' </summary>
    Function GetOutlookEmailItem(ByVal StoreID As String, ByVal EntryID As String) As Object
1:      On Error GoTo L1
2:
3:      If ounCurrNameSpace Is Nothing Then
4:          subGetRootCurrent(Outlook.OlDefaultFolders.olFolderCalendar)
5:      End If
6:      If ounCurrNameSpace IsNot Nothing Then
7:          On Error Resume Next
8:          Dim objEmailItem As Object = ounCurrNameSpace.GetItemFromID(EntryID, StoreID)
9:          Err.Clear()
10:         If objEmailItem IsNot Nothing Then
11:             If IsUnSupportedEmailFormat(objEmailItem) = True Then
12:                 GetOutlookEmailItem = objEmailItem
13:                 Exit Function
14:             End If
15:         End If
16:     End If
17:     GetOutlookEmailItem = Nothing
18:     Exit Function
L1:
19:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Client.Main.GetOutlookEmailItem")
    End Function

    ''' <summary>
    ''' First the original item is fetched through ounCurrNameSpace, which Main's subGetRootCurrent
    ''' set up. Then the KB selection form is shown modally and its choices are copied to locals.
    ''' The KB's list is resolved in objTeamSettings, and a reply is built from the original, or the
    ''' original itself is used if Reply fails. Export formats 0, 1, 3 and 4 are saved to a file and
    ''' attached, format 2 replaces the reply with the one ReplyKBToEmail returns, and format 5
    ''' inserts the KB URL. After the temp folder is cleared, the mail is either sent or displayed.
    ''' </summary>
    Sub ReplyEmailWithKB(ByVal StoreID As String, ByVal EntryID As String)
1:      On Error GoTo L0
2:      Dim objEmail As Object 'Outlook.MailItem
3:      Dim objReplyEmail As Object 'Outlook.MailItem
4:      Dim strHeaderText As String
5:      Dim blnDirectSend As Boolean
6:      Dim intSelectedFormatEmbed As Integer
7:      Dim intSelectedFileNamingScheme As Integer
8:      Dim strFilePath As String
9:      Dim objSelectedKB As cKB
10:     Dim strSelectedKB As String

11:     On Error Resume Next
12:     objEmail = ounCurrNameSpace.GetItemFromID(EntryID, StoreID)
13:     Err.Clear()
14:     If objEmail Is Nothing Then Exit Sub
15:     On Error GoTo L0

16:     Dim fReplyWithKB As New frmSelectKB
17:     fReplyWithKB.ShowDialog()
18:     On Error GoTo L0
19:     If fReplyWithKB IsNot Nothing Then

20:         showProgressDialog()

            'Read all Variables to Local
21:         blnDirectSend = fReplyWithKB.blnSendDirectly
22:         intSelectedFormatEmbed = fReplyWithKB.intSelectedFormatEmbed
23:         intSelectedFileNamingScheme = fReplyWithKB.intSelectedNamingScheme

            On Error Resume Next
24:         objSelectedKB = fReplyWithKB.objKB

            ' When the form exposes no KB, the routine returns here with the progress dialog still
            ' showing. The common exit in Main closes it.
            If objSelectedKB Is Nothing Then Exit Sub

            On Error Resume Next
            ' If reading the ID fails, strSelectedKB stays Nothing, which equals "". The main
            ' block is then skipped, and the routine closes the dialog and returns normally.
            strSelectedKB = objSelectedKB.ID

25:         On Error Resume Next
26:         fReplyWithKB.Close()
27:         fReplyWithKB = Nothing
28:         Err.Clear()
29:         If objSelectedKB Is Nothing Then Exit Sub
30:         On Error GoTo L0

31:         If strSelectedKB <> "" Then
32:             Dim strFileSaved As String
                ' The name comes from the naming scheme: 0 gives "KB 42", 1 gives the KB subject,
                ' and any other value gives "KB 42 - Subject". It is passed through
                ' GetValidFileName, and "UnnamedAttachment" is used if it ends up blank.
                Dim strFileNameWithoutExt As String
                ' The key comes from the KB's SelectedList. The lookup overwrites the module-level
                ' objSelectedConfigureList that Main set from SelectedKey, and a missing entry
                ' ends the routine.
                Dim strConfigureListKey As String = ""

                'Read the Selected KB
33:             strConfigureListKey = GetKeyForSelectedList(objSelectedKB.SelectedList)

34:             On Error Resume Next
35:             objSelectedConfigureList = objTeamSettings.objConfiguredListsKB.DicList.Item(strConfigureListKey)

36:             If objSelectedConfigureList Is Nothing Then Exit Sub

37:             On Error Resume Next
38:             objReplyEmail = objEmail.Reply

39:             If Err.Number <> 0 Then
40:                 objReplyEmail = objEmail
41:             End If

42:             On Error GoTo L0

43:             If intSelectedFormatEmbed <> 2 And intSelectedFormatEmbed <> 5 Then
                    'Raw email format do not have a friendly name. So no need to assign one!
44:                 If intSelectedFileNamingScheme = 0 Then
45:                     strFileNameWithoutExt = "KB " & objSelectedKB.ID
46:                 ElseIf intSelectedFileNamingScheme = 1 Then
47:                     strFileNameWithoutExt = objSelectedKB.Subject
48:                 Else
49:                     strFileNameWithoutExt = "KB " & objSelectedKB.ID
50:                     strFileNameWithoutExt = strFileNameWithoutExt & " - " & objSelectedKB.Subject
51:                 End If

52:                 On Error GoTo L0

53:                 If Trim(strFileNameWithoutExt) <> "" Then
54:                     strFileNameWithoutExt = Trim(GetValidFileName(strFileNameWithoutExt))
55:                 End If

56:                 If Trim(strFileNameWithoutExt) = "" Then strFileNameWithoutExt = "UnnamedAttachment"

                    'Now Check and assign the file type
57:                 Select Case intSelectedFormatEmbed
                        ' From here on intSelectedFormatEmbed holds the export constant instead of
                        ' the form's index. The converted value is what ReplyKBToEmail and
                        ' SaveOutlookItemToWordDocuments receive.
                        Case 0 'Word DOC
58:                         intSelectedFormatEmbed = typExportToFile.wdFormatDocument
59:
                        Case 1 'Single File MHT
60:                         intSelectedFormatEmbed = typExportToFile.wdFormatMHT
61:
                        Case 2 'Inline HTML
62:                         intSelectedFormatEmbed = typExportToFile.wdFormatFilteredHTML
63:
                        Case 3 'Adobe PDF
64:                         intSelectedFormatEmbed = typExportToFile.wdFormatPDF
65:
                        Case 4 'Microsoft XPS
66:                         intSelectedFormatEmbed = typExportToFile.wdFormatXPS
67:
68:                 End Select
69:                 strFilePath = objSelectedKB.ReplyKBToEmail(objReplyEmail, strSelectedKB, intSelectedFormatEmbed, objEmail)

70:                 strFileSaved = SaveOutlookItemToWordDocuments(strFilePath, intSelectedFormatEmbed, strFileNameWithoutExt)

71:                 If strFileSaved <> "" Then
72:                     If My.Computer.FileSystem.FileExists(strFileSaved) Then
73:                         objReplyEmail.Attachments.Add(strFileSaved)
74:                     End If
75:                 End If
76:             ElseIf intSelectedFormatEmbed = 2 Then
                    ' ReplyKBToEmail can return a string here. The result replaces the reply only
                    ' when it is a non-Nothing object other than a string; otherwise the earlier
                    ' reply is kept.
                    Dim objNewReplyEmail As Object = Nothing 'Outlook.MailItem
77:                 objNewReplyEmail = objSelectedKB.ReplyKBToEmail(objReplyEmail, strSelectedKB, intSelectedFormatEmbed, objEmail)
                    If objNewReplyEmail IsNot Nothing AndAlso Not TypeOf objNewReplyEmail Is String Then
                        objReplyEmail = objNewReplyEmail
                    End If
78:             ElseIf intSelectedFormatEmbed = 5 Then
                    'Header with KB URL in email body.
79:                 objReplyEmail = objSelectedKB.InsertKBURLIntoEmail(strSelectedKB, objReplyEmail, True)
80:             End If

81:             On Error Resume Next
                ' This runs after any export and attachment. Deletion failures, such as files
                ' still in use, are ignored.
                Dim strTempPath As String
82:             strTempPath = GetWindowsTempFolder()
83:             If My.Computer.FileSystem.DirectoryExists(strTempPath) Then
84:                 My.Computer.FileSystem.DeleteDirectory(strTempPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
85:                 Err.Clear()
86:             End If

87:             On Error GoTo L0

88:             If blnDirectSend = True Then
89:                 SendAutoEmail(objReplyEmail)
90:             Else
91:                 objReplyEmail.Display()
92:             End If

93:         End If
94:     End If
95:     EndProgressDialog()
96:     Exit Sub
' Errors are reported but the progress dialog stays open. Main's common exit closes it after this
' routine returns.
L0:
97:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "App.ReplyEmailWithKB")
    End Sub

    Public Sub WriteTrailEndTokenToRegistry(ByVal blnValidSession As Boolean)
        ' CInt(True) is -1 in VB, so the stored token is -1 for a valid session and 0 otherwise.
        WriteSettingToRegistry("", "intSessionToken", CInt(blnValidSession))
    End Sub

    ''' <summary>
    ''' The item is closed with its unsaved changes discarded, then deleted, and failures in either
    ''' step are ignored. Because the variable is typed as MailItem, an item of another type fails
    ''' the assignment under Resume Next, and nothing is deleted.
    ''' </summary>
    Private Sub subDeleteOutlookItem(ByVal EntryID As String, ByVal StoreID As String)
1:      On Error GoTo L0
2:
3:      If ounCurrNameSpace Is Nothing Then
4:          subGetRootCurrent(Outlook.OlDefaultFolders.olFolderCalendar)
5:      End If
6:      If ounCurrNameSpace IsNot Nothing Then
7:          On Error Resume Next
8:          Dim objEmailItem As Outlook.MailItem = ounCurrNameSpace.GetItemFromID(EntryID, StoreID)
9:          Err.Clear()
10:         If objEmailItem IsNot Nothing Then
11:             On Error Resume Next
12:             objEmailItem.Close(Outlook.OlInspectorClose.olDiscard)
13:             objEmailItem.Delete()
14:             Err.Clear()
15:         End If
16:         objEmailItem = Nothing
17:     End If
18:     Exit Sub
L0:
19:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "App.subDeleteOutlookItem")
    End Sub
End Module
