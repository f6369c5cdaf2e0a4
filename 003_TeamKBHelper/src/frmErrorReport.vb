''' <summary>
''' Error-report dialog: Cancel just hides it, Open Email hides it and then hands the report text
''' box's contents to subOpenEmail, and View Report switches the form between two heights so the
''' report area can be shown or collapsed.
''' </summary>
Public Class frmErrorReport

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Hide()

    End Sub

    Private Sub cmdOpenEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenEmail.Click

        Me.Hide()
        subOpenEmail(Me.txtReport.Text)

    End Sub

    Private Sub frmErrorReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.lblTitle.Text = "Team KnowledgeBase Helper"

    End Sub

    Private Sub cmdViewReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewReport.Click

        ' Any height other than 225 falls to the else branch and becomes 225, so 225 is the
        ' collapsed size and 450 the expanded one.
        If Me.Height = 225 Then
            Me.Height = 450
        Else
            Me.Height = 225
        End If

    End Sub

    Private Sub frmErrorReport_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Runs on both showing and hiding.
        EnableFormsUnder(Me)
    End Sub
End Class
