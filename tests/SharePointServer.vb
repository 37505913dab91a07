''' <summary>
''' Starts the SharePoint stand-in (stubs/SharePoint) as its own process on a free port, over a
''' copy of its example data, and stops it when disposed.
''' </summary>
Public Class SharePointServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly DataFile As String
    Private ReadOnly objProcess As Process

    Public Sub New(Optional ByVal strVersionInfo As String = Nothing)
        Dim objProbe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objProbe.Start()
        Port = CType(objProbe.LocalEndpoint, Net.IPEndPoint).Port
        objProbe.Stop()
        DataFile = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & "-sp.xml")
        IO.File.Copy(IO.Path.Combine(RepoRoot, "stubs", "SharePoint", "example-data.xml"), DataFile)
        Dim strArgs As String = """" & IO.Path.Combine(TestsFolder, "SharePoint.exe") & """ " & Port & " """ & DataFile & """"
        If strVersionInfo IsNot Nothing Then
            Dim strVersionFile As String = DataFile & ".version.txt"
            IO.File.WriteAllText(strVersionFile, strVersionInfo)
            strArgs &= " """ & strVersionFile & """"
        End If
        objProcess = Process.Start(New ProcessStartInfo("mono", strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        objProcess.StandardOutput.ReadLine()
    End Sub

    ''' <summary>
    ''' The example data's team site, as a user types it.
    ''' </summary>
    Public ReadOnly Property SiteURL As String
        Get
            Return "http://localhost:" & Port & "/sites/team"
        End Get
    End Property

    ''' <summary>
    ''' The server's data file as it stands after the changes so far.
    ''' </summary>
    Public Function Data() As XDocument
        Return XDocument.Load(DataFile)
    End Function

    ''' <summary>
    ''' Stores the example data's user as the remembered login for the server, as the login form
    ''' does when "remember" is ticked.
    ''' </summary>
    Public Sub RememberLogin()
        mSharePoint.UserName = "alice"
        mSharePoint.Password = "secret"
        mSharePoint.AuthenticationMode = mSharePoint.SPAuthenticationMode.Auto
        mCommonCodes.SaveCredential(SiteURL)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not objProcess.HasExited Then objProcess.Kill()
        objProcess.WaitForExit()
    End Sub
End Class
