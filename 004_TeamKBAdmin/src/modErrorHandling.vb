' Builds and shows a diagnostic report for runtime errors, and can open an Outlook mail carrying
' report text. Callers trap errors with On Error and pass Err.Description, Err.Number, Erl() and a
' routine name to subGlobalErrorHandler. That routine combines them with the Err.Source, the
' application and Outlook versions and OS details, then shows the result in one shared report
' form. subOpenEmail gets the Outlook application object through subGetOutlook before it creates
' the mail item.
Option Compare Binary
Option Explicit On
Option Infer Off

Imports TeamKBHelper

Module modErrorHandling
    Public strErrorMessage As String
    ''' <summary>
    ''' One report form is created with the module and reused for every error.
    ''' </summary>
    Dim fErrorReport As New TeamKBHelper.frmErrorReport

    Public Function fileVersionLong() As Long
        'Reformat returns replacing the "." with nothing:
        fileVersionLong = CLng(Replace(System.Windows.Forms.Application.ProductVersion, ".", ""))
    End Function

    Public Function fncAppVersion() As String
        fncAppVersion = System.Windows.Forms.Application.ProductVersion
    End Function

#Region "Error handling"

    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)
        ' This local hides the module-level strErrorMessage, so the public field is not filled
        ' here.
        Dim strErrorMessage As String
        ' The caller's error is read before On Error, which clears it.
        Dim strSource As String = Err.Source
        On Error GoTo Error_Handler

        Err.Clear()

        If Not frmManagerSettings Is Nothing Then
            ' TopMost is cleared so the modal report is not kept behind the settings form.
            frmManagerSettings.TopMost = False
        End If

        strErrorMessage = _
            "Team KnowledgeBase Admin Process: " & fncAppVersion() & vbNewLine

        strErrorMessage = strErrorMessage & "In Outlook version: " & _
            mOutlookCode.OutlookVersion() & vbNewLine
        strErrorMessage = strErrorMessage & "At Line: " & _
            CStr(intErrorLine) & vbNewLine
        strErrorMessage = strErrorMessage & "In Function: " & _
            strSubRoutine & vbNewLine
        strErrorMessage = strErrorMessage & "Source: " & _
            strSource & vbNewLine
        strErrorMessage = strErrorMessage & "Exception Number: " & _
            CStr(intErrorNumber) & vbNewLine
        strErrorMessage = strErrorMessage & "Exception Description: " & _
            strErrorDescription & vbNewLine
        strErrorMessage = strErrorMessage & "OS:" & _
            My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbNewLine
        strErrorMessage = strErrorMessage & "Module Version: " & _
            fncAppVersion() & vbNewLine & vbNewLine

        With fErrorReport
            .lblBuild.Text = "Build " & mOutlookCode.OutlookVersion()
            .lblTitle.Text = "Team KnowledgeBase Admin Process"
            .txtReport.Text = strErrorMessage
            .ShowDialog()
        End With

Error_Handler_Exit:
        Exit Sub
Error_Handler:
        ' A failure while reporting is discarded rather than passed back into this handler.
        Err.Clear()
        Resume Error_Handler_Exit
    End Sub

    Public Sub subOpenEmail(ByVal strToSend As String)
        Dim ocustItem2Send As Object
        On Error Resume Next
        'Add graceful handling so no conflict occurs when Outlook bits are reset:
        mOutlookCode.subGetOutlook(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
        If Not oua Is Nothing Then
            'Send an email message about the error:
            ocustItem2Send = _
                oua.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            With ocustItem2Send
                .To = "errors@support.example"
                .Subject = "Exception: " & "Team KnowledgeBase Admin Process" & " " & fncAppVersion()
                .Body = strToSend
                On Error Resume Next
                .Save()
                .Display()
            End With
            ocustItem2Send = Nothing
            ' Under Resume Next, a failure in creating, saving or displaying the item leaves
            ' Err.Number nonzero, and that shows this message.
            If Not (Err.Number = 0) Then
                'An error has occurred:
                MsgBox("Failed to send error email using MS Outlook!", MsgBoxStyle.Critical, "Team KnowledgeBase Admin Process")
            End If
        End If
        ocustItem2Send = Nothing
    End Sub

#End Region

End Module
