''' <summary>
''' SharePoint credential prompt. OK sets mSharePoint's UserName, Password, AuthenticationMode and
''' RememberCredential; closing it any other way leaves Cancelled set. Callers fill lblConnectingTo
''' and lblwarning.
''' </summary>
Public Class login

    Private Sub login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mSharePoint.Cancelled = True
        txtUserName.Text = mSharePoint.UserName
        cmbMode.SelectedIndex = CInt(mSharePoint.AuthenticationMode)
        chkRemember.Checked = mSharePoint.RememberCredential
        If txtUserName.Text <> "" Then Me.ActiveControl = txtPassword
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        mSharePoint.UserName = Trim(txtUserName.Text)
        mSharePoint.Password = txtPassword.Text
        mSharePoint.AuthenticationMode = CType(cmbMode.SelectedIndex, mSharePoint.SPAuthenticationMode)
        mSharePoint.RememberCredential = chkRemember.Checked
        mSharePoint.Cancelled = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
