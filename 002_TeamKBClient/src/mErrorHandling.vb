' Builds a plain-text error report from the caller's error details, the application and Outlook
' versions and the OS, and shows it in a modal report form. A second routine opens a new Outlook
' mail that holds a given report text. The report form is created once for the module and reused,
' and each call overwrites its fields. Failures inside the handler are cleared and end the routine
' quietly, so reporting an error never raises another.
Imports TeamKBHelper
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Module mErrorHandling
    ''' <summary>
    ''' One instance is shared by every report, so each call must reset its labels and text before
    ''' ShowDialog.
    ''' </summary>
    Private fErrorReport As New TeamKBHelper.frmErrorReport
    Public strErrorMessage As String

    Public Function fileVersionLong() As Long
        fileVersionLong = CLng(Replace(Application.ProductVersion, ".", ""))
    End Function

    Public Function fncAppVersion() As String
        fncAppVersion = Application.ProductVersion
    End Function

    ''' <summary>
    ''' fChooseList loses TopMost first, so it cannot cover the modal report.
    ''' </summary>
    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
1:      Dim strReportText As String
        ' The caller's error is read before On Error, which clears it.
        Dim strSource As String = Err.Source
2:      On Error GoTo L1
3:      Err.Clear()

4:      If fChooseList IsNot Nothing Then
5:          fChooseList.TopMost = False
6:      End If

7:      strReportText = "Team KnowledgeBase Helper: " & TeamKBClient.fncAppVersion & vbCrLf
8:      strReportText = strReportText & "In Outlook version: " & TeamKBHelper.OutlookVersion & vbCrLf
9:      strReportText = strReportText & "At Line: " & intErrorLine & vbCrLf
10:     strReportText = strReportText & "In Function: " & strSubRoutine & vbCrLf
11:     strReportText = strReportText & "Source: " & strSource & vbCrLf
12:     strReportText = strReportText & "Exception Number: " & intErrorNumber & vbCrLf
13:     strReportText = strReportText & "Exception Description: " & strErrorDescription & vbCrLf
14:     strReportText = strReportText & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbCrLf
15:     strReportText = strReportText & "Module Version: " & TeamKBClient.fncAppVersion & vbCrLf & vbCrLf

16:     With fErrorReport
17:         .lblBuild.Text = "Build " & TeamKBHelper.OutlookVersion
18:         .lblTitle.Text = "Team KnowledgeBase Helper"
19:         .txtReport.Text = strReportText
20:         .ShowDialog()
21:     End With
L0:
22:     Exit Sub
' Any failure while building or showing the report lands here, is cleared and exits through L0
' without being reported.
L1:
23:     Err.Clear()
24:     Resume L0
    End Sub

    ''' <summary>
    ''' subGetOutlook must run first because oua is checked right after it; when oua is Nothing,
    ''' nothing happens and no message is shown. The second On Error Resume Next resets Err, so the
    ''' final check only sees failures from Save, Display or the release, not from creating or
    ''' filling the mail.
    ''' </summary>
    Public Sub subOpenEmail(ByVal strToSend As String)
1:      Dim objNewMail As Object ' Outlook.MailItem
2:      On Error Resume Next
3:      TeamKBHelper.subGetOutlook(Outlook.OlDefaultFolders.olFolderInbox)

4:      If oua IsNot Nothing Then
5:          objNewMail = oua.CreateItem(Outlook.OlItemType.olMailItem)
6:          With objNewMail
7:              .To = "errors@helpdesk.example"
8:              .Subject = "Exception: Team KnowledgeBase Helper " & fncAppVersion()
9:              .Body = strToSend
10:             On Error Resume Next
11:             .Save()
12:             .Display()
14:         End With
15:         objNewMail = Nothing
16:         If Err.Number <> 0 Then
17:             MsgBox("Failed to send error email using Outlook", vbCritical, "Team KnowledgeBase Helper")
18:         End If
19:     End If
20:     objNewMail = Nothing
    End Sub
End Module
