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

    ''' <summary>
    ''' The host over the store file (a new copy of the example store when none is given), with the
    ''' environment variables given (e.g. PATH, http_proxy).
    ''' </summary>
    Public Sub New(Optional ByVal strStoreFile As String = Nothing, Optional ByVal objEnvironment As Dictionary(Of String, String) = Nothing)
        StoreFile = strStoreFile
        If StoreFile Is Nothing Then
            StoreFile = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & "-host.xml")
            IO.File.Copy(IO.Path.Combine(RepoRoot, "stubs", "Outlook", "example-store.xml"), StoreFile)
        End If
        Dim objStart As New ProcessStartInfo("mono", """" & IO.Path.Combine(TestsFolder, "OutlookHost.exe") & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        If objEnvironment IsNot Nothing Then
            For Each objPair As KeyValuePair(Of String, String) In objEnvironment
                objStart.EnvironmentVariables(objPair.Key) = objPair.Value
            Next
        End If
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

    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XDefaultRootWindow(ByVal display As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XQueryTree(ByVal display As IntPtr, ByVal window As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XFetchName(ByVal display As IntPtr, ByVal window As IntPtr, ByRef name As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XFree(ByVal data As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11")> Private Shared Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The titles of the windows on the X display, those of other programs (the process exe's)
    ''' included.
    ''' </summary>
    Public Shared Function WindowTitles() As List(Of String)
        Dim colTitles As New List(Of String)
        Dim ptrDisplay As IntPtr = XOpenDisplay(IntPtr.Zero)
        AddTitles(ptrDisplay, XDefaultRootWindow(ptrDisplay), colTitles)
        XCloseDisplay(ptrDisplay)
        Return colTitles
    End Function

    Private Shared Sub AddTitles(ByVal ptrDisplay As IntPtr, ByVal ptrWindow As IntPtr, ByVal colTitles As List(Of String))
        Dim ptrRoot, ptrParent, ptrChildren, ptrName As IntPtr
        Dim intCount As Integer
        If XFetchName(ptrDisplay, ptrWindow, ptrName) <> 0 AndAlso ptrName <> IntPtr.Zero Then
            colTitles.Add(Runtime.InteropServices.Marshal.PtrToStringAnsi(ptrName))
            XFree(ptrName)
        End If
        If XQueryTree(ptrDisplay, ptrWindow, ptrRoot, ptrParent, ptrChildren, intCount) = 0 Then Return
        For i As Integer = 0 To intCount - 1
            AddTitles(ptrDisplay, Runtime.InteropServices.Marshal.ReadIntPtr(ptrChildren, i * IntPtr.Size), colTitles)
        Next
        If ptrChildren <> IntPtr.Zero Then XFree(ptrChildren)
    End Sub

    ''' <summary>
    ''' Ends the processes whose command line holds the text, e.g. a process exe that the add-in started.
    ''' </summary>
    Public Shared Sub EndProcessesWith(ByVal strText As String)
        For Each objProcess As Process In Process.GetProcesses()
            Try
                If IO.File.ReadAllText("/proc/" & objProcess.Id & "/cmdline").Contains(strText) Then objProcess.Kill()
            Catch ex As Exception
            End Try
        Next
    End Sub
End Class
