' Lets an administrator pick, test, save, export or clear the SharePoint site that holds the team
' settings list. The SettingsURL field is the working value shared by every handler. Load and
' Browse fill it from objMySettings, the picker dialog or Reset replace it, and Test, Export and
' Save read it. Browse enables Test and Export and then asks the user to Save. SaveGlobalSettings
' stores a changed site and syncs from it, or clears the stored connection when the working value
' is empty.
Imports System.Xml.Serialization
Imports TeamKBHelper

Public Class ucSettingsData
    ''' <summary>
    ''' Working site URL, kept apart from objMySettings until SaveGlobalSettings stores it; empty
    ''' means no site is chosen.
    ''' </summary>
    Dim SettingsURL As String

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        On Error GoTo HandleError

        ' Re-reads the stored site, so the picker opens on the saved site and any unsaved choice
        ' or Reset is dropped.
        Call GetSettings()

        Me.ParentForm.TopMost = False
        Dim fNew As TeamKBHelper.fChooseSharePointList
        fNew = New TeamKBHelper.fChooseSharePointList

        fNew.blnSelectSettingsList = True
        fNew.blnManagerMode = True

        fNew.SelectedListName = "TeamKBSettings"

        fNew.SelectedSiteURL = SettingsURL

        fNew.ShowDialog()

        Dim TempURL As String = ""

        ' From here on, errors are ignored instead of going to the global handler.
        On Error Resume Next

        If Not fNew Is Nothing Then

            ' The trailing slash is removed, so appending "/Lists/TeamKBSettings" gives one slash
            ' and the compare in SaveGlobalSettings lines up.
            TempURL = TeamKBHelper.mCommonCodes.fncClearEndSlash(fNew.SelectedSiteURL)

            ' An empty result leaves the working URL and the buttons as they were.
            If TempURL <> "" Then
                SettingsURL = TempURL
                Call DisplayFriendlySettingsURL()
                lblWarning.Text = "Now click 'Save' to continue." & vbNewLine & _
                                   "(Note: If the list 'TeamKBSettings' does not exist in the specified site, a new one will be created automatically)"
                cmdTest.Enabled = True
                cmdExportURLToFile.Enabled = True
            End If
        End If

        On Error Resume Next
        fNew.Close()
        fNew.Dispose()
        fNew = Nothing

        ' Drops any error left by the ignored steps above.
        Err.Clear()

        Me.ParentForm.TopMost = True

        Exit Sub

HandleError:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cmdBrowse.Click")


    End Sub

    Public Sub DisplayFriendlySettingsURL()
        ' A blank or whitespace URL leaves the text box unchanged; Reset clears the box itself.
        If Trim(SettingsURL) <> "" Then
            txtSharePointListSource.Text = TeamKBHelper.mCommonCodes.fncClearEndSlash(SettingsURL) & "/Lists/TeamKBSettings"

        End If
    End Sub

    Sub GetSettings()
        On Error GoTo HandleError

        SettingsURL = objMySettings.SharePointSettingsSiteURL

        DisplayFriendlySettingsURL()

        Exit Sub
HandleError:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SettingsData.GetSettings")

    End Sub

    Function SaveGlobalSettings() As Boolean
        On Error GoTo HandleError

        ' The compare is trimmed and case-blind, so a change of case only is not saved. The empty
        ' check is not trimmed.
        If Trim(UCase(SettingsURL)) <> Trim(UCase(objMySettings.SharePointSettingsSiteURL)) And SettingsURL <> "" Then
            ' Stored before the list setup is tried. On failure, the ReadSettings call below
            ' restores it.
            objMySettings.SharePointSettingsSiteURL = SettingsURL


            If objTeamSettings Is Nothing Then objTeamSettings = New cTeamSettings
            ' Settings are saved, synced and announced only when the list setup reports True.
            If objTeamSettings.SetupSettingsDataList = True Then

                objMySettings.SaveSettings()
                TeamKBHelper.mCommonCodes.SyncTeamSettingsFromSharePointList()
                TeamKBHelper.mCommonCodes.subSendMessage(1)

                SaveGlobalSettings = True

            Else

                lblWarning.Text = "There is a problem in creating/accessing the Settings Data from the Team KnowledgeBase list under '" & SettingsURL & "'"
                ' Back to the stored site, so Save again retries instead of finding the site unchanged.
                objMySettings.ReadSettings()

                SaveGlobalSettings = False
            End If

        Else
            ' Reached when the URL is unchanged or empty. Only the empty case touches stored
            ' settings.
            If SettingsURL = "" Then
                Dim msgResult As MsgBoxResult = MsgBoxResult.Yes

                ' With no stored site, msgResult stays Yes, so the root key is deleted without
                ' asking.
                If objMySettings.SharePointSettingsSiteURL <> "" Then
                    msgResult = MsgBox("Are you sure you want to reset the connection from the KB Settings Data Source list '" & fncClearEndSlash(objMySettings.SharePointSettingsSiteURL) & "/Lists/TeamKBSettings'? ", vbQuestion + vbYesNo, "Team KnowledgeBase Admin Process")
                End If

                If msgResult = MsgBoxResult.Yes Then
                    TeamKBHelper.mCommonCodes.DeleteRootKey()
                End If

            End If

            ' True is also returned when the user answers No or nothing changed.
            SaveGlobalSettings = True

        End If


        Exit Function

HandleError:
        ' The return value is never set on this path, so the function gives False.
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SharePointMapping.SaveSettings")
    End Function

    Private Sub ucSettingsData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call GetSettings()
    End Sub

    Private Sub cmdExportURLToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportURLToFile.Click

        SaveFileDialog1.Filter = "Settings URL files (*.settingURL)|*.settingURL"

        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Dim filename As String = SaveFileDialog1.FileName

            If filename <> "" Then
                ' The old file is deleted first, and the file is written only if that delete
                ' raised no error. A failed delete or write is reported.
                If My.Computer.FileSystem.FileExists(filename) Then
                    ' Errors are ignored from here, so the Err.Number checks below can see a
                    ' failed delete or write.
                    On Error Resume Next
                    My.Computer.FileSystem.DeleteFile(filename)
                    If Err.Number = 0 Then
                        My.Computer.FileSystem.WriteAllText(filename, SettingsURL, False)
                    End If
                Else
                    On Error Resume Next
                    My.Computer.FileSystem.WriteAllText(filename, SettingsURL, False)
                End If
                If Err.Number <> 0 Then subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SettingsData.cmdExportURLToFile_Click")

            End If

        End If

    End Sub

    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        On Error GoTo HandleError

        ' Each click builds a new connection object and replaces the shared one.
        objSettingsDataSharePoint = New TeamKBHelper.cSharePointConnection

        With objSettingsDataSharePoint
            .ServerPath = SettingsURL
            .ListName = "TeamKBSettings"
        End With

        If objSettingsDataSharePoint.SettingsListExists = True Then
            lblWarning.Text = "Connection to Team Settings list succeeded under '" & SettingsURL & "'"
        Else
            ' An empty text box means no site is set, for example after Reset.
            If txtSharePointListSource.Text <> "" Then
                lblWarning.Text = "Connection to Team Settings list under '" & SettingsURL & "' failed!" & vbCrLf & _
                                                 "If you click 'Save', it would create a new Team Settings list!"
            Else
                lblWarning.Text = "Please specify a SharePoint site where the Team Settings list is located, or to be created!"
            End If

        End If


        Exit Sub
HandleError:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SharePointMapping.cmdTest_Click")


    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        ' This only clears the working value. A later Save then takes the empty path and offers to
        ' delete the root key.
        txtSharePointListSource.Text = ""
        SettingsURL = ""
    End Sub


    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the requirements page with the system's default handler.
        Process.Start("http://www.kbvendor.example/TeamKnowledgeBaseSP/Requirements.asp")
    End Sub
End Class
