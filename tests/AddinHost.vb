''' <summary>
''' Runs the add-in as a user does: stubs/OutlookHost (the Outlook stand-in that loads the add-in)
''' as its own process over a copy of the example store, driven by typed lines. Each command's
''' output ends with the line ">"; the windows and tray balloons that the add-in shows are printed
''' as they open, and every line is kept in Output.
''' </summary>
Public Class AddinHost
    Implements IDisposable

    Public ReadOnly Output As New List(Of String)
    Public ReadOnly StoreFile As String
    Private ReadOnly objProcess As Process

    Public Sub New()
        StoreFile = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & "-host.xml")
        IO.File.Copy(IO.Path.Combine(RepoRoot, "stubs", "Outlook", "example-store.xml"), StoreFile)
        Dim objStart As New ProcessStartInfo("mono", """" & IO.Path.Combine(TestsFolder, "OutlookHost.exe") & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        objStart.EnvironmentVariables("OUTLOOK_STORE") = StoreFile
        objProcess = Process.Start(objStart)
        ReadToPrompt()
    End Sub

    ''' <summary>
    ''' Types one line and returns what the host printed for it.
    ''' </summary>
    Public Function Send(ByVal strLine As String) As List(Of String)
        objProcess.StandardInput.WriteLine(strLine)
        Return ReadToPrompt()
    End Function

    Private Function ReadToPrompt() As List(Of String)
        Dim objLines As New List(Of String)
        Do
            Dim strLine As String = objProcess.StandardOutput.ReadLine()
            If strLine Is Nothing OrElse strLine = ">" Then Exit Do
            objLines.Add(strLine)
        Loop
        Output.AddRange(objLines)
        Return objLines
    End Function

    ''' <summary>
    ''' Lets the host run until a line containing the text has been printed.
    ''' </summary>
    Public Function WaitFor(ByVal strText As String, Optional ByVal intSeconds As Integer = 30) As Boolean
        For i As Integer = 0 To intSeconds
            If Output.Exists(Function(s) s.Contains(strText)) Then Return True
            Send("wait 1")
        Next
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not objProcess.HasExited Then
            objProcess.StandardInput.WriteLine("quit")
            If Not objProcess.WaitForExit(10000) Then objProcess.Kill()
        End If
    End Sub
End Class
