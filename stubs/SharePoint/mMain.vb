' Stand-in for a SharePoint server's web services (Lists, Webs, UserGroup and Authentication; see
' mServices) over a data file (see cStore). Used as an HTTP proxy, it also stands in for the
' vendor's sites: the update file VersionInfo.txt and the licence registration page, which refuses.
' Given a certificate (.pfx), it answers a proxy's CONNECT with TLS under that certificate, and
' then serves the update file only there, as a site that is reached by https alone.
' Start: mono SharePoint.exe <port> <data file> [<VersionInfo file> [<certificate .pfx>]]
' It listens on 127.0.0.1 with its own small HTTP loop, since HttpListener here serves neither
' another host name nor a proxy's absolute request URI.

Module mMain

    Public Store As cStore
    Private VersionInfoFile As String = ""
    Private Certificate As Security.Cryptography.X509Certificates.X509Certificate2

    Sub Main(ByVal args() As String)
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: SharePoint.exe <port> <data file> [<VersionInfo file> [<certificate .pfx>]]")
            Environment.Exit(2)
        End If
        Store = New cStore(args(1))
        If args.Length > 2 Then VersionInfoFile = args(2)
        If args.Length > 3 Then Certificate = New Security.Cryptography.X509Certificates.X509Certificate2(args(3), "")
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Listening on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim t As New Threading.Thread(AddressOf Serve)
            t.IsBackground = True
            t.Start(client)
        Loop
    End Sub

    ''' <summary>
    ''' Answers one request and closes the connection.
    ''' </summary>
    Private Sub Serve(ByVal state As Object)
        Dim client As TcpClient = state
        Try
            Dim stream As Stream = client.GetStream()
            Dim x As New cExchange
            Dim requestHead As String = ReadHead(stream)
            If UCase(requestHead).StartsWith("CONNECT ") AndAlso Certificate IsNot Nothing Then
                ' The tunnel's request follows inside TLS.
                WriteAscii(stream, "HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                Dim tls As New Net.Security.SslStream(stream)
                tls.AuthenticateAsServer(Certificate)
                stream = tls
                x.Secure = True
                requestHead = ReadHead(stream)
            End If
            Dim lines() As String = Split(requestHead, vbCrLf)
            Dim first() As String = Split(lines(0), " ")
            If first.Length < 2 Then Exit Try
            x.Method = UCase(first(0))
            For i As Integer = 1 To lines.Length - 1
                Dim p As Integer = InStr(lines(i), ":")
                If p > 1 Then x.Headers(Trim(Left(lines(i), p - 1))) = Trim(Mid(lines(i), p + 1))
            Next
            ' A proxy's request names the whole URL; a server's names the path and a Host header.
            Dim target As String = first(1)
            If LCase(target).StartsWith("http://") Then
                Dim u As New Uri(target)
                x.Host = u.Authority
                target = u.PathAndQuery
            ElseIf x.Headers.ContainsKey("Host") Then
                x.Host = x.Headers("Host")
            End If
            If InStr(target, "?") > 0 Then target = Left(target, InStr(target, "?") - 1)
            x.Path = Uri.UnescapeDataString(target)
            If x.Headers.ContainsKey("Expect") Then WriteAscii(stream, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
            If x.Headers.ContainsKey("Content-Length") Then x.Body = ReadBytes(stream, CInt(x.Headers("Content-Length")))
            Route(x)
            Console.WriteLine(x.Method & " " & first(1) & " " & x.Operation & " -> " & x.Status)
            Dim head As New StringBuilder
            head.Append("HTTP/1.1 " & x.Status & " " & x.StatusText & vbCrLf)
            head.Append("Content-Type: " & x.ContentType & vbCrLf)
            head.Append("Content-Length: " & x.ResponseBody.Length & vbCrLf)
            For Each h As String In x.ResponseHeaders
                head.Append(h & vbCrLf)
            Next
            head.Append("Connection: close" & vbCrLf & vbCrLf)
            WriteAscii(stream, head.ToString())
            stream.Write(x.ResponseBody, 0, x.ResponseBody.Length)
            stream.Flush()
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
        Finally
            client.Close()
        End Try
    End Sub

    Private Sub Route(ByVal x As cExchange)
        Dim strName As String = LCase(Mid(x.Path, InStrRev(x.Path, "/") + 1))
        If strName = "versioninfo.txt" Then
            If VersionInfoFile <> "" AndAlso File.Exists(VersionInfoFile) AndAlso (x.Secure OrElse Certificate Is Nothing) Then
                x.Reply(200, "OK", "text/plain", File.ReadAllBytes(VersionInfoFile))
            Else
                x.Reply(404, "Not Found", "text/plain", "Not Found")
            End If
        ElseIf strName = "registerproduct.asp" Then
            ' The licence server's stand-in refuses every registration.
            x.Reply(200, "OK", "text/html", "<html><body><p>RegistrationRefused: the licence key was not accepted.</p></body></html>")
        ElseIf InStr(LCase(x.Path), "/_vti_bin/") > 0 AndAlso x.Method = "POST" Then
            mServices.Handle(x)
        Else
            x.Reply(404, "Not Found", "text/plain", "Not Found")
        End If
    End Sub

    Private Function ReadHead(ByVal stream As Stream) As String
        Dim bytes As New List(Of Byte)
        Do While bytes.Count < 65536
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Exit Do
            bytes.Add(CByte(b))
            Dim n As Integer = bytes.Count
            If n >= 4 AndAlso bytes(n - 4) = 13 AndAlso bytes(n - 3) = 10 AndAlso bytes(n - 2) = 13 AndAlso bytes(n - 1) = 10 Then
                Return Encoding.ASCII.GetString(bytes.ToArray(), 0, n - 4)
            End If
        Loop
        Return ""
    End Function

    Private Function ReadBytes(ByVal stream As Stream, ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done As Integer = 0
        Do While done < count
            Dim n As Integer = stream.Read(buffer, done, count - done)
            If n <= 0 Then Exit Do
            done += n
        Loop
        Return buffer
    End Function

    Private Sub WriteAscii(ByVal stream As Stream, ByVal text As String)
        Dim b() As Byte = Encoding.ASCII.GetBytes(text)
        stream.Write(b, 0, b.Length)
    End Sub

End Module

''' <summary>
''' One HTTP request and the answer built for it.
''' </summary>
Public Class cExchange
    Public Method As String = ""
    Public Host As String = ""
    ''' <summary>Whether the request came through a TLS tunnel.</summary>
    Public Secure As Boolean
    Public Path As String = ""
    Public Operation As String = ""
    Public Headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Body(-1) As Byte
    Public Status As Integer
    Public StatusText As String
    Public ContentType As String
    Public ResponseHeaders As New List(Of String)
    Public ResponseBody(-1) As Byte

    Public Sub Reply(ByVal intStatus As Integer, ByVal strStatusText As String, ByVal strContentType As String, ByVal content As Object)
        Status = intStatus
        StatusText = strStatusText
        ContentType = strContentType & "; charset=utf-8"
        If TypeOf content Is String Then
            ResponseBody = New UTF8Encoding(False).GetBytes(content)
        Else
            ResponseBody = content
        End If
    End Sub
End Class
