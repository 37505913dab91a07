Public Class TmpForms
    <Fact>
    Public Sub AllOpen()
        For Each f As Form In New Form() {New frmProgressDialog, New frmProgressDialog2, New frmUpdates}
            f.Show()
            Application.DoEvents()
            IO.File.AppendAllText("/tmp/forms.log", f.GetType().Name & " " & f.Visible & " " & f.Size.ToString() & vbLf)
            Dim bmp As New Drawing.Bitmap(f.Width, f.Height)
            f.DrawToBitmap(bmp, New Drawing.Rectangle(0, 0, f.Width, f.Height))
            bmp.Save("/tmp/form_" & f.GetType().Name & ".png")
            f.Close()
        Next
    End Sub
End Class
