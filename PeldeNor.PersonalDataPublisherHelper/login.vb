Public Class login

    ''' <summary>
    ''' Shows the credentials in use. Until OK is pressed the dialog counts as cancelled, so
    ''' closing it any other way stops the callers' login loop.
    ''' </summary>
    Private Sub login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtUserName.Text = mSharePoint.UserName
        cboAuthenticationMode.SelectedIndex = mSharePoint.AuthenticationMode
        chkRemember.Checked = mSharePoint.RememberCredential
        mSharePoint.Cancelled = True
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        mSharePoint.UserName = Trim(txtUserName.Text)
        mSharePoint.Password = txtPassword.Text
        mSharePoint.AuthenticationMode = cboAuthenticationMode.SelectedIndex
        mSharePoint.RememberCredential = chkRemember.Checked
        mSharePoint.Cancelled = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        mSharePoint.Cancelled = True
        Me.Close()
    End Sub
End Class
