' Builds version strings and the error report that other modules pass to subGlobalErrorHandler,
' then shows that report in a modal form. The report joins the caller's description, number, line
' label and routine name with app, Outlook and OS details. subOpenEmail can put the report text
' into an Outlook mail, and it relies on subGetOutlook to set oua before creating the mail.
Option Explicit On
Option Strict Off

Public Module modErrorHandling

    ''' <summary>
    ''' One form instance, created with the module, is reused for every report, so each ShowDialog
    ''' shows the latest text.
    ''' </summary>
    Private fErrorReport As New frmErrorReport
    Public strErrorMessage As String

    Public Function fileVersion() As String
        fileVersion = String.Format("Version {0}", My.Application.Info.Version.ToString)
    End Function

    Public Function fileVersionLong() As Long
        fileVersionLong = CLng(Replace(String.Format("{0}", My.Application.Info.Version.ToString), ".", ""))
    End Function

    Public Function fncAppVersion() As String

        fncAppVersion = "Version " & My.Application.Info.Version.ToString

    End Function

    Private Function GetOutlookBitness() As String
        Dim strBit As String = ""
        If IsOutlook64Bit() Then
            strBit = "x64"
        Else
            strBit = "x86"
        End If
        Return strBit
    End Function

    Public Sub subGlobalErrorHandler(ByVal strErrorDescription As String, ByVal intErrorNumber As Long, ByVal intErrorLine As Integer, ByVal strSubRoutine As String)

10:
    ' Err.Source is captured before Err.Clear wipes it, because the report needs the failing
    ' routine's source.
    Dim strErrSource As String = Err.Source
20:     On Error GoTo L1
30:     Err.Clear()
40:     Dim strReport As String = "Personal Publisher Helper: " & fncAppVersion() & vbNewLine
50:     strReport = strReport & "In Outlook version: " & intOutlookVersion & " (" & GetOutlookBitness() & ")" & vbNewLine
60:     strReport = strReport & "At Line: " & intErrorLine & vbNewLine
70:     strReport = strReport & "In Function: " & strSubRoutine & vbNewLine
80:     strReport = strReport & "Source: " & strErrSource & vbNewLine
90:     strReport = strReport & "Exception Number: " & intErrorNumber & vbNewLine
100:    strReport = strReport & "Exception Description: " & strErrorDescription & vbNewLine
110:    strReport = strReport & "OS:" & My.Computer.Info.OSVersion & " (" & My.Computer.Info.OSPlatform & ")" & vbNewLine
120:    strReport = strReport & "Module Version: " & fncAppVersion() & vbNewLine & vbNewLine
130:    With fErrorReport
140:        .lblBuild.Text = "Build " & intOutlookVersion
150:        .lblTitle.Text = "Personal Publisher Helper"
160:        .txtReport.Text = strReport
170:        .ShowDialog()
180:    End With
L0:
190:    Exit Sub
' Any failure while building or showing the report is cleared and the sub exits, so the handler
' itself never raises.
L1:
200:    Err.Clear()
210:    Resume L0

    End Sub
    Public Sub subOpenEmail(ByVal strToSend As String)
        ' Late-bound, so the mail members below resolve at run time under Option Strict Off.
        ' CreateItem(0) asks Outlook for a mail item, which is saved and displayed rather than
        ' sent.
        Dim NewEmail As Object

10:
20:      On Error Resume Next

30:      subGetOutlook(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)

40:        If Not (oua Is Nothing) Then

50:          NewEmail = oua.CreateItem(0)
          
60:            With NewEmail

70:              .To = ("errors@support.example")
80:              .Subject = ("Exception: Personal Publisher Helper " & fncAppVersion())
90:              .Body = (strToSend)
100:                   On Error Resume Next
110:                   .Save()
120:                   .Display()
                   
               End With
140:           NewEmail = Nothing
150:            If Err.Number <> 0 Then
160:                 MsgBox("Failed to send error email using MS Outlook!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Personal Publisher Helper")
                     ' Under Resume Next, the message above covers a failure from any earlier
                     ' step, such as CreateItem, Save or Display. Clearing Err keeps that failure
                     ' from reaching later code.
                     Err.Clear()
170:            End If
180:        End If
190:        NewEmail = Nothing
    End Sub

End Module
