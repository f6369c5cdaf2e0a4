' Runs the admin process from its command-line string. It loads user and team settings, then opens
' the data source settings dialog, the list manager, the license dialog or a list-mapping loop.
' When no site URL is stored, it forces the data source setup. A numeric argument selects an
' eAdminSections value for subLoadSection, "Register" opens the license form, and a "MappingMode"
' argument carries Outlook store and entry IDs. The progress dialog appears around settings reads
' and is ended before each modal form. The early Exit Sub paths and errors skip subEnd.
Option Compare Binary
Option Explicit On
Option Infer Off

Imports TeamKBAdmin.frmManagerSettings
Imports TeamKBHelper.localisation
Imports TeamKBHelper.mCommonCodes
Imports TeamKBHelper.mOutlookCode
Imports TeamKBHelper.mVariables

Public Module modMain
    Public Const TOOLBARNAME As String = "Team KnowledgeBase Admin Process"
    Public iAdminSections As eAdminSections

    Public Sub Main()
        On Error GoTo Error_Handler
        Dim strCommand As String = "" 'Internal Command

        Dim i As Integer
        Dim IsOpenFormsError As Boolean

        Dim blnFirstRun As Boolean

        IsOpenFormsError = False
        System.Windows.Forms.Application.EnableVisualStyles()
        strCommand = Microsoft.VisualBasic.Command()

        ' With an empty command line nothing below runs except subEnd.
        If Not strCommand = "" Then

            subGetRootCurrent(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderCalendar)

            objMySettings = New TeamKBHelper.cMySettings
            objTeamSettings = New TeamKBHelper.cTeamSettings

            objMySettings.ReadSettings()

            showProgressDialog()

            ' A blank or whitespace-only site URL counts as a first run.
            If Trim(objMySettings.SharePointSettingsSiteURL) = "" Then
                'No settings, lets do a setup:
                blnFirstRun = True
                EndProgressDialog()
                subLoadSection(eAdminSections.SharePointSettingsList)
                Exit Sub
            Else

                ' Argument "0" opens the settings dialog before the team data is read, so the
                ' dialog can be reached even when that read fails.
                If IsNumeric(strCommand) Then
                    i = CInt(strCommand)
                    If i = eAdminSections.SharePointSettingsList Then
                        EndProgressDialog()
                        subLoadSection(CType(i, eAdminSections))
                        Exit Sub
                    End If
                End If
                ' Only a True result from ReadSettingsData lets the commands below run; on False
                ' the routine goes straight to subEnd.
                IsOpenFormsError = objTeamSettings.ReadSettingsData

                If IsOpenFormsError = True Then
                    'Just do the commands:

                    If IsNumeric(strCommand) Then
                        ' For example, "4" gives ProblemsList and opens frmListManager; a number
                        ' with no matching Case in subLoadSection opens nothing.
                        i = CInt(strCommand)
                        objUISettings = New TeamKBHelper.cUISettings
                        If blnFirstRun = True And i = eAdminSections.SharePointSettingsList Then
                            'Already loaded
                        Else
                            EndProgressDialog()
                            subLoadSection(CType(i, eAdminSections))
                        End If
                        EndProgressDialog()

                    ElseIf InStr(strCommand, "Register") > 0 Then
                        EndProgressDialog()
                        Dim fLicense As New TeamKBHelper.fLicense
                        fLicense.ShowDialog()
                    Else

                        'Get the mapping mode

                        Dim objConfigList As New TeamKBHelper.cConfiguredList
                        If InStr(strCommand, "MappingMode") > 0 Then

                            ' After splitting on "|", element 2 is the store ID and element 3 is
                            ' the entry ID, so the argument needs at least four fields, e.g.
                            ' "MappingMode|a|store|entry".
                            Dim varResponse = Split(strCommand, "|")


                            'Store the ID strings;
                            RootFolderStoreID = varResponse(2)
                            RootFolderEntryID = varResponse(3)
                            PopulateOutlookFieldsKB()

                            objTeamSettings.ReadSettingsData()

                            'Get the correct list:
                            Do

                                ' Each pass starts with fresh list objects and a new chooser; the
                                ' loop ends when the chooser leaves SelectedKey empty.
                                objSelectedConfigureList = New TeamKBHelper.cConfiguredList
                                objConfigList = New TeamKBHelper.cConfiguredList
                                fCommonList = New TeamKBHelper.fChooseCommonLists
                                EndProgressDialog()
                                fCommonList.ShowDialog()
                                If Not SelectedKey = "" Then

                                    fChooseList = New TeamKBHelper.fChooseSharePointList
                                    showProgressDialog()

                                    ' "NEW" keeps the empty cConfiguredList created above; any
                                    ' other key looks up the stored list in the team settings.
                                    If Not SelectedKey = "NEW" Then
                                        objConfigList = objTeamSettings.GetCommonConfigureListFromKey(SelectedKey)

                                        objSelectedConfigureList = objConfigList
                                    End If
                                    ' When no list matches the key, Continue Do returns to the
                                    ' chooser and skips the SelectedKey reset below.
                                    If objConfigList Is Nothing Then Continue Do

                                    fCommonMappingDialog = New TeamKBHelper.fCommonMappings

                                    'What is the selected store set to?
                                    fCommonMappingDialog.ConfigureListSetting = objConfigList

                                    fCommonMappingDialog.LoadForm()

                                    EndProgressDialog()

                                    If SelectedKey = "NEW" Then
                                        ' For a new list, the site-list selection takes the place
                                        ' of the modal dialog, and the form is dropped if that
                                        ' selection returns False.
                                        If fCommonMappingDialog.SelectSiteList = False Then
                                            fCommonMappingDialog.Visible = False
                                            fCommonMappingDialog = Nothing
                                        End If
                                    Else
                                        fCommonMappingDialog.ShowDialog()
                                    End If
                                End If
                                fCommonList = Nothing
                                If SelectedKey = "" Then
                                    Exit Do
                                Else
                                    ' Clearing the key makes the next pass depend only on the
                                    ' user's next choice.
                                    SelectedKey = ""
                                End If
                            Loop

                        End If
                    End If
                End If

            End If


        End If
        subEnd()
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Admin.Main")
    End Sub

    ''' <summary>
    ''' Main casts the numeric command-line argument straight to this type, so these values are also
    ''' the accepted argument values.
    ''' </summary>
    Public Enum eAdminSections As Integer
        SharePointSettingsList = 0
        ProblemsList = 4
    End Enum
    Public Sub subLoadSection(ByVal iLocalAdminSections As eAdminSections)
        On Error GoTo Error_Handler
        ' This is stored before ShowDialog because frmManagerSettings reads it on load to choose
        ' its editor.
        iAdminSections = iLocalAdminSections
        Select Case iLocalAdminSections
            Case eAdminSections.SharePointSettingsList
                ' Uses the default form instance, so repeated calls in one process show the same
                ' form object.
                frmManagerSettings.ShowDialog()
            Case eAdminSections.ProblemsList
                frmListManager.ShowDialog()
        End Select

        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Main.subLoadSection")
    End Sub
End Module
