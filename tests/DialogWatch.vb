''' <summary>
''' Closes the modal windows that the code under test opens (error reports, message boxes, login
''' and picker dialogs) and records what they showed. A test may answer a dialog itself through
''' Answer, which returns True when it has dealt with the form.
''' </summary>
Public Class DialogWatch
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Public Answer As Func(Of Form, Boolean)
    Private WithEvents objTimer As New Timer With {.Interval = 100}

    Public Sub New(Optional ByVal fnAnswer As Func(Of Form, Boolean) = Nothing)
        Answer = fnAnswer
        objTimer.Start()
    End Sub

    ''' <summary>
    ''' The recorded dialogs of one type, e.g. "frmErrorReport".
    ''' </summary>
    Public Function Of_(ByVal strFormType As String) As List(Of String)
        Return Seen.FindAll(Function(s) s.StartsWith(strFormType & ":"))
    End Function

    Private Sub objTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles objTimer.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If frm.Modal AndAlso frm.Visible Then
                If Answer IsNot Nothing AndAlso Answer(frm) Then Continue For
                Seen.Add(frm.GetType().Name & ": " & TextOf(frm))
                frm.Close()
            End If
        Next
    End Sub

    Public Shared Function TextOf(ByVal ctl As Control) As String
        Dim strText As String = ctl.Text
        ' Mono's message box draws its text instead of holding it in a control.
        Dim objField = ctl.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If objField IsNot Nothing Then strText &= " | " & CStr(objField.GetValue(ctl))
        For Each child As Control In ctl.Controls
            Dim strChild As String = TextOf(child)
            If strChild <> "" Then strText &= " | " & strChild
        Next
        Return strText
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        objTimer.Stop()
        objTimer.Dispose()
    End Sub
End Class
