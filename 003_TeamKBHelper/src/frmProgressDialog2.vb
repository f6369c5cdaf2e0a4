''' <summary>
''' Progress dialog that, on load, pumps messages, repaints and moves to the bottom-right of the
''' working area.
''' </summary>
Public Class frmProgressDialog2

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Cancel leaves the dialog open and only sets the shared flag blnSkipBatchProcessing.
        blnSkipBatchProcessing = True

    End Sub

    Private Sub frmProgressDialog2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        System.Windows.Forms.Application.DoEvents()
        Me.Refresh()

        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)

    End Sub
End Class
