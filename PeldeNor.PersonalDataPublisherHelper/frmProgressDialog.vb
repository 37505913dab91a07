''' <summary>
''' On load, it pumps pending messages, repaints, then moves itself to the bottom-right corner of
''' the screen's working area.
''' </summary>
Public Class frmProgressDialog

    Private Sub frmProgressDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Application.DoEvents()
        Me.Refresh()
        Me.SetDesktopLocation(My.Computer.Screen.WorkingArea.Width - Me.Width, My.Computer.Screen.WorkingArea.Height - Me.Height)
    End Sub
End Class
