' Gathers version and environment details into an error report shown in a modal dialog, and can
' open a prefilled Outlook mail carrying a report. subGlobalErrorHandler is the shared sink that
' other modules call from their error labels, and it reuses one report form for the module's
' lifetime. The Outlook interop import supplies the folder and item-type enums used for the mail.
Imports Microsoft.Office.Interop

Module modErrorHandling

    Private fErrorReport As New frmErrorReport
    Public strErrorMessage As String

    Public Function fileVersionLong() As Long
        Dim Build As String
        Build = Replace$(Application.ProductVersion, ".", "")
        fileVersionLong = CLng(Build)
    End Function

    Public Function fncAppVersion() As String
        fncAppVersion = Application.ProductVersion
    End Function
    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
        ' The caller's error is read before On Error, which clears it.
        Dim strSource As String = Err.Source
        ' Any failure while building or showing the report is cleared and ignored, so reporting
        ' does not raise a second error inside the caller's handler.
        On Error GoTo CatchException

        Err.Clear()
        Dim strExceptionReport As String
        strExceptionReport = "Team KnowledgeBase Helper: " & fncAppVersion() & vbNewLine
        strExceptionReport = strExceptionReport & "In Outlook version: " & OutlookVersion() & vbNewLine
        strExceptionReport = strExceptionReport & "At Line: " & intErrorLine & vbNewLine
        strExceptionReport = strExceptionReport & "In Function: " & strSubRoutine & vbNewLine
        strExceptionReport = strExceptionReport & "Source: " & strSource & vbNewLine
        strExceptionReport = strExceptionReport & "Exception Number: " & intErrorNumber & vbNewLine
        strExceptionReport = strExceptionReport & "Exception Description: " & strErrorDescription & vbNewLine

        strExceptionReport = strExceptionReport & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbNewLine
        strExceptionReport = strExceptionReport & "Module Version: " & fncAppVersion() & vbNewLine & vbNewLine

        ' The form is created once with the module and shown again for each error.
        With fErrorReport
            .lblBuild.Text = "Build " & OutlookVersion()
            .lblTitle.Text = "Team KnowledgeBase Helper"
            .txtReport.Text = strExceptionReport
            .ShowDialog()
        End With

ExitHandler:
        Exit Sub
CatchException:
        Err.Clear()
        Resume ExitHandler
    End Sub

    Public Sub subOpenEmail(ByVal strToSend As String)
        Dim objNewMail As Object

        On Error Resume Next
        ' oua is checked after subGetOutlook; if it is still Nothing, no mail is created and the
        ' sub ends quietly.
        subGetOutlook(Outlook.OlDefaultFolders.olFolderInbox)
        If Not oua Is Nothing Then
            objNewMail = oua.CreateItem(Outlook.OlItemType.olMailItem)
            With objNewMail
                .To = "errors@vendor.example"
                .Subject = "Exception: Team KnowledgeBase Helper " & fncAppVersion()
                .Body = strToSend

                On Error Resume Next
                ' The mail is saved before it is displayed; an error from any step above it is
                ' reported once through the message box below.
                .Save()
                .Display()
            End With
            
            objNewMail = Nothing
            If Err.Number <> 0 Then
                MsgBox("Failed to send error email using MS Outlook!", MsgBoxStyle.Critical, "Team KnowledgeBase Helper")
            End If
        End If
        objNewMail = Nothing
    End Sub

End Module
