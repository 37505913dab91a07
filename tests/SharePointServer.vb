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
            strArgs &= " """ & strVersionFile & """ """ & VendorCertificate() & """"
        End If
        objProcess = Process.Start(New ProcessStartInfo("mono", strArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        objProcess.StandardOutput.ReadLine()
    End Sub

    ''' <summary>
    ''' A certificate for the vendor's update site, made once a run and trusted in the run's home
    ''' folder, as the README's start does it.
    ''' </summary>
    Private Shared Function VendorCertificate() As String
        Dim strBase As String = IO.Path.Combine(IO.Path.GetTempPath(), "vendor")
        If Not IO.File.Exists(strBase & ".pfx") Then
            For Each strCommand As String In {"openssl req -x509 -newkey rsa:2048 -nodes -days 30 -keyout {0}.key -out {0}.pem -subj /CN=www.addin-updates.example -addext subjectAltName=DNS:www.addin-updates.example",
                                              "openssl pkcs12 -export -in {0}.pem -inkey {0}.key -out {0}.pfx -passout pass: -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1",
                                              "cert-sync --quiet --user {0}.pem"}
                Dim strParts() As String = String.Format(strCommand, strBase).Split(" "c)
                Using objProcess As Process = Process.Start(New ProcessStartInfo(strParts(0), String.Join(" ", strParts.Skip(1))) With {.UseShellExecute = False, .RedirectStandardError = True})
                    objProcess.StandardError.ReadToEnd()
                    objProcess.WaitForExit()
                End Using
            Next
        End If
        Return strBase & ".pfx"
    End Function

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
