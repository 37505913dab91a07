''' <summary>
''' Fetches a URL's text and checks for a local network connection. ExecuteUrl returns the body of a
''' 200 response as UTF-8 text and turns every other outcome into an exception.
''' IsOutsideNetworkAvailable only reports whether the machine has a usable network connection.
''' </summary>
Public Module mHTTPRequest

    ''' <summary>
    ''' Every failure leaves as an Exception reading "Unable to execute URL.", with the original
    ''' WebException or status exception in the InnerException chain. It is wrapped twice when it
    ''' passes both catch blocks. iTimeout is in milliseconds, and the default -1 means no timeout.
    ''' </summary>
    Public Function ExecuteUrl(ByVal fullUrl As String, Optional ByVal bAllowAutoRedirect As Boolean = True, Optional ByVal iTimeout As Integer = -1) As String
10:     Dim ResponseFromWebServer As System.Net.HttpWebResponse
20:     Dim sResponse As String
        Dim request As System.Net.HttpWebRequest
        Dim reader As System.IO.StreamReader
        Dim responseTextEncoding As System.Text.Encoding
        Dim respStream As System.IO.Stream
30:     Try

            ' Assigning the result to HttpWebRequest needs an http or https URL; other schemes
            ' fail here and reach the outer catch.
            request = System.Net.WebRequest.Create(fullUrl)

40:         request.AllowAutoRedirect = bAllowAutoRedirect

50:         request.Timeout = iTimeout

            ' With bAllowAutoRedirect False, a 301 or 302 is returned rather than followed and
            ' lands in the moved branch below.
            Try

60:          ResponseFromWebServer = request.GetResponse()

70:          Select Case ResponseFromWebServer.StatusCode

        'Handle different types of status code
            'We're only interested in success responses.
               Case Is = Net.HttpStatusCode.OK
                    'Get response content

80:                respStream = ResponseFromWebServer.GetResponseStream()

90:                responseTextEncoding = System.Text.Encoding.UTF8

                   ' The body is always decoded as UTF-8, whatever charset the server declares.
                   reader = New System.IO.StreamReader(respStream, responseTextEncoding)
100:               sResponse = reader.ReadToEnd()

110:               Return sResponse

            'Unable to handle different status code
               Case Is = Net.HttpStatusCode.Found, Net.HttpStatusCode.MovedPermanently
130:               Throw New Exception(String.Format("Unable to read response content.  URL has moved. StatusCode={0}.", ResponseFromWebServer.StatusCode))

            'Unable to handle different status code
               Case Is = Net.HttpStatusCode.NotFound
150:               Throw New Exception(String.Format("Unable to read response content. URL not found. StatusCode={0}.", ResponseFromWebServer.StatusCode))

            'Unable to handle different status code
               Case Else
170:               Throw New Exception(String.Format("Unable to read response content. StatusCode={0}.", ResponseFromWebServer.StatusCode))

             End Select

           Catch ex As System.Net.WebException
190:           Throw New Exception("Unable to execute URL.", ex)
           Finally
210:           If Not IsNothing(ResponseFromWebServer) Then
220:               ResponseFromWebServer.Close()
230:           End If
240:       End Try

         Catch ex As Exception
260:         Throw New Exception("Unable to execute URL.", ex)
         End Try
     End Function
    ''' <summary>
    ''' Network.IsAvailable reports only a live connection, not whether any outside host can be
    ''' reached.
    ''' </summary>
    Public Function IsOutsideNetworkAvailable() As Boolean
        Dim booRetVal As Boolean = False
20:     If My.Computer.Network.IsAvailable = True Then
25:        booRetVal = True
30:     Else
40:        booRetVal = False
60:     End If
70:     Return booRetVal
    End Function
End Module
