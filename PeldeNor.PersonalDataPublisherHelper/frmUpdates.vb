''' <summary>
''' Yes sets DialogResult to Yes, ending a modal ShowDialog; No just closes the form without
''' choosing a result.
''' </summary>
Public Class frmUpdates

    Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click
        Me.Close()
    End Sub

End Class
