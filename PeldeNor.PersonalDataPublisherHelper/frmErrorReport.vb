''' <summary>
''' Shows report text in txtReport; both buttons hide the form rather than close it, and the email
''' button passes the report text to subOpenEmail after hiding.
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
        Me.lblTitle.Text = "Personal Publisher Helper"
    End Sub
End Class
