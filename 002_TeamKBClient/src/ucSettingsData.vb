' A user control for choosing, checking, importing and saving the site address of a SharePoint
' list named TeamKBSettings. SettingsURL holds the pending address: loading and browsing fill it
' from the saved settings, while browsing, file import and reset replace it, and the text box
' shows it with "/Lists/TeamKBSettings" appended. Test and save each build a fresh
' cSharePointConnection on that address and check SettingsListExists. Only a successful save
' writes the address to objMySettings, syncs team settings and sends a message; an empty address
' instead offers to drop the saved connection.
Imports TeamKBHelper

Public Class ucSettingsData
    ''' <summary>
    ''' Pending address. It matches objMySettings only after load, GetSettings or a successful save.
    ''' </summary>
    Dim SettingsURL As String

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        On Error GoTo PROC_ERR
        ' The address is reloaded from the saved settings before the chooser opens, so the chooser
        ' starts at the saved site.
        GetSettings()
        ' The parent form stops being topmost so the dialog can appear in front of it. The cleanup
        ' below sets it back.
        Me.ParentForm.TopMost = False
        Dim fChooseList As New fChooseSharePointList
        fChooseList.blnSelectSettingsList = True
        fChooseList.SelectedListName = "TeamKBSettings"
        fChooseList.SelectedSiteURL = SettingsURL
        fChooseList.ShowDialog()

        Dim strSelectedSiteURL As String = ""

        ' From here on, errors are ignored rather than reported, so the dialog is still closed and
        ' TopMost restored.
        On Error Resume Next

        If Not fChooseList Is Nothing Then
            ' The trailing slash is stripped so that appending "/Lists/TeamKBSettings" gives a
            ' single slash. An empty result keeps the previous address.
            strSelectedSiteURL = fncClearEndSlash(fChooseList.SelectedSiteURL)
            If strSelectedSiteURL <> "" Then
                SettingsURL = strSelectedSiteURL
                DisplayFriendlySettingsURL()
                lblWarning.Text = "Now click 'Save' to continue..."
                cmdTest.Enabled = True
                cmdImportURLFromFile.Enabled = True
            End If
        End If

        On Error Resume Next
        fChooseList.Close()
        fChooseList.Dispose()
        fChooseList = Nothing
        Err.Clear()
        Me.ParentForm.TopMost = True
        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cmdBrowse.Click")
    End Sub

    Public Sub DisplayFriendlySettingsURL()
        ' A blank address leaves the text box untouched.
        If Trim$(SettingsURL) <> "" Then
            Me.txtSharePointListSource.Text = fncClearEndSlash(SettingsURL) & "/Lists/TeamKBSettings"
        End If
    End Sub

    Public Sub GetSettings()
        On Error GoTo PROC_ERR

        SettingsURL = objMySettings.SharePointSettingsSiteURL
        DisplayFriendlySettingsURL()

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SettingsData.GetSettings")

    End Sub

    Public Function SaveGlobalSettings() As Boolean
        'Try to save settings...
        On Error GoTo PROC_ERR
        objSettingsDataSharePoint = New cSharePointConnection
        objSettingsDataSharePoint.ServerPath = fncClearEndSlash(SettingsURL)
        objSettingsDataSharePoint.ListName = "TeamKBSettings"

        ' There are three outcomes: the list exists and the address is saved; the address is empty
        ' and a reset is offered; or the address is non-empty with no list, so the save is
        ' refused.
        If objSettingsDataSharePoint.SettingsListExists Then
            'Valid path

            objMySettings.SharePointSettingsSiteURL = fncClearEndSlash(SettingsURL)
            objMySettings.SaveSettings()
            SyncTeamSettingsFromSharePointList()
            subSendMessage(1L)
            Return True

        ElseIf SettingsURL = "" Then
            ' Yes is the default, so when nothing was saved before, DeleteRootKey runs without a
            ' prompt.
            Dim answer As MsgBoxResult = MsgBoxResult.Yes
            If objMySettings.SharePointSettingsSiteURL <> "" Then
                answer = MsgBox("Are you sure you want to " & _
                                "reset the connection from the " & _
                                "Helpdesk Settings Data Source list '" & fncClearEndSlash(objMySettings.SharePointSettingsSiteURL) & "/Lists/TeamKBSettings'? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo, _
                                "Team KnowledgeBase Helper")

            End If

            If answer = MsgBoxResult.Yes Then
                DeleteRootKey()
            End If
            ' True is returned even when the user answers No.
            Return True
        Else
            ' Nothing is saved, and the caller gets False.
            lblWarning.Text = "There is no Team Settings list present under '" & fncClearEndSlash(SettingsURL) & "'"
            Return False
        End If

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointMapping.SaveSettings")

        Return False
    End Function

    Private Sub ucSettingsData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetSettings()
    End Sub

    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        On Error GoTo PROC_ERR
        objSettingsDataSharePoint = New cSharePointConnection
        ' Unlike SaveGlobalSettings, the address is used here without stripping the trailing
        ' slash.
        objSettingsDataSharePoint.ServerPath = SettingsURL
        objSettingsDataSharePoint.ListName = "TeamKBSettings"

        If objSettingsDataSharePoint.SettingsListExists Then
            lblWarning.Text = "Connection to Team Settings list succeeded under '" & SettingsURL & "'"
        Else
            ' The message depends on the text box, not on SettingsURL. After cmdReset both are
            ' empty, so the user is asked to specify a site.
            If txtSharePointListSource.Text <> "" Then
                lblWarning.Text = "Connection to Team Settings list under '" & SettingsURL & "' failed!" & vbCrLf & _
                                  "If you click 'Save', it would create a new Team Settings list!"
            Else
                lblWarning.Text = "Please specify a SharePoint site where the Team Settings list is located!"
            End If
        End If
        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointMapping.cmdTest_Click")
    End Sub

    Private Sub cmdImportURLFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportURLFromFile.Click
        OpenFileDialog1.Filter = "Settings URL files (*.settingURL)|*.settingURL"
        Dim strFileName As String
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            strFileName = OpenFileDialog1.FileName
            If strFileName <> "" Then
                If My.Computer.FileSystem.FileExists(strFileName) Then
                    ' The whole file text becomes the address as read, with no trimming.
                    Dim strURL As String = My.Computer.FileSystem.ReadAllText(strFileName)
                    SettingsURL = strURL
                    DisplayFriendlySettingsURL()
                End If
            End If
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://www.vendor.example/TeamKnowledgeBaseSP/Requirements.asp")
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        ' With the address empty, a later save takes the reset branch of SaveGlobalSettings.
        txtSharePointListSource.Text = ""
        SettingsURL = ""
    End Sub

End Class
