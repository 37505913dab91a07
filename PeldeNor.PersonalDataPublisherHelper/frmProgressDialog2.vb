''' <summary>
''' On load, it repaints and moves to the bottom-right of the working area; Cancel only sets
''' blnSkipBatchProcessing, declared outside this form, to True and leaves the dialog open.
''' </summary>
Public Class frmProgressDialog2
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        blnSkipBatchProcessing = True
    End Sub

    Private Sub frmProgressDialog2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Application.DoEvents()
        Me.Refresh()
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub
End Class
