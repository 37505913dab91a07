Imports System.Text
Imports System.IO.Pipes

Public Class PipeServer
    Public Shared owner As frmSilent
    Public Shared pipeName As String
    Private Shared serverStream As NamedPipeServerStream

    Private Shared doSetTextBox As SetTextboxDelegate
    Public Delegate Sub SetTextboxDelegate(ByVal text As String)

    Private Shared Sub SetTextbox(ByVal text As String)
        mPipes.InterProcessMessages(text)
    End Sub

    ''' <summary>
    ''' VB arrays declare an upper bound, so the buffers below hold 257 elements while each read
    ''' asks for at most 256 bytes.
    ''' </summary>
    Shared ReadOnly BufferSize As Integer = 256

    Public Shared Sub createPipeServer()
        Dim readBuffer(BufferSize) As [Byte]
        ' The decoder keeps partial multibyte sequences between reads, so a character split across
        ' two chunks still decodes. Clients must write in the system ANSI code page.
        Dim charDecoder As Decoder = Encoding.Default.GetDecoder()
        Dim chars(BufferSize) As Char
        Dim numBytes As Integer = 0

        Dim strBuff As New System.Text.StringBuilder
        '// Initialize delegate
        doSetTextBox = New SetTextboxDelegate(AddressOf SetTextbox)

        Try
            ' One instance, inbound only: a second client cannot connect until the current one
            ' disconnects. Byte mode, as Mono has no message mode: each client writes one message
            ' and closes, so a message ends where its connection's data ends.
            serverStream = New NamedPipeServerStream(pipeName, PipeDirection.In, 1, PipeTransmissionMode.Byte, PipeOptions.Asynchronous)
            While (True)
                serverStream.WaitForConnection()

                '// Loop reading from pipe until pipe is broken
                Do

                    '// Reinitialize the StringBuilder to empty
                    strBuff.Length = 0

                    '// Loop reading from stream until the client closes its end
                    Do
                        ' A zero-byte read means the client closed its end, which ends both the
                        ' message loop and the connection loop.
                        numBytes = serverStream.Read(readBuffer, _
                                                   0, _
                                                   BufferSize)

                        If numBytes > 0 Then
                            Dim numChars As Integer = charDecoder.GetCharCount(readBuffer, _
                                                    0, _
                                                    numBytes)
                            charDecoder.GetChars(readBuffer, _
                             0, _
                             numBytes, _
                             chars, _
                             0, _
                             False)
                            strBuff.Append(chars, 0, numChars)
                        End If
                    Loop Until (numBytes = 0)

                    '// Reset decoder since message is complete
                    charDecoder.Reset()

                    '// Pass the message on, without the line break the client ends it
                    '// with, but only if we received some bytes
                    If strBuff.Length > 0 Then
                        ' Invoke blocks until the UI thread has handled the message, so messages
                        ' are processed one at a time in arrival order.
                        owner.Invoke(doSetTextBox, New Object() {strBuff.ToString.TrimEnd(ControlChars.Cr, ControlChars.Lf)})
                    End If

                Loop Until (numBytes = 0)

                '// After pipe is broken, disconnect from the client
                '// and re-enter listening state by returning to the
                '// beginning of the "While" loop
                serverStream.Disconnect()

            End While
        Catch ex As Exception
            ' Any exception ends this thread, after which the pipe accepts no further connections.
            MessageBox.Show(ex.Message)
        Finally
            If serverStream IsNot Nothing Then serverStream.Dispose()
        End Try

    End Sub
End Class
