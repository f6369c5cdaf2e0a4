' Hosts a settings editor control in a dialog and tells the caller whether the user saved. On load
' it picks the control from modMain.iAdminSections, which subLoadSection sets before showing the
' form. Save asks the hosted control to persist and then sets IsSaved and hides the form, while
' Exit hides it with IsSaved False.
Option Compare Binary
Option Explicit On
Option Infer Off

Imports TeamKBHelper.mVariables
Imports TeamKBHelper.mCommonCodes

Public Class frmManagerSettings
    Dim blnTechnicianListChanged As Boolean
    ''' <summary>
    ''' Declared as Object so SaveGlobalSettings is resolved late, on whichever control was placed
    ''' here.
    ''' </summary>
    Public objControl As Object
    Public IsSaved As Boolean

    Private Sub subSetSetupControl()
        On Error GoTo Error_Handler
        Dim strSectionDescription As String = ""
        Select Case modMain.iAdminSections
            Case modMain.eAdminSections.SharePointSettingsList
                Me.Text = "Settings : KB Data Source"
                objControl = New ucSettingsData
                objControl.Name = "DataSettings"
                objControl.Visible = True
            Case Else
        End Select
        ' The editor goes into column 0, row 1 of tlp1.
        Me.tlp1.Controls.Add(objControl, 0, 1)
        Me.Width = 630
        Me.Height = 496
Error_Handler_Exit:
        Exit Sub
Error_Handler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fManagerSettings.subSetSetupControl")
        Resume Error_Handler_Exit
    End Sub

    Private Sub frmManagerSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        subSetSetupControl()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' A False return keeps the form open so the user can correct the input.
        If objControl.SaveGlobalSettings = True Then
            subSendMessage(0)
            IsSaved = True
            Me.Hide()
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.IsSaved = False
        ' Hiding rather than closing keeps the instance, so the caller can still read IsSaved
        ' after ShowDialog returns.
        Me.Hide()
    End Sub
End Class
