''' <summary>
''' Shows the upgrade offer for a new build. The feature text is split on CRLF and each non-blank
''' line becomes an italic list item. Version, date and features are HTML-encoded into a small page
''' shown in the form's browser control. The prompt label comes from CONST_NEW_VERSION_AVAILABLE,
''' with [DATE] replaced by build and date and [LF] by a blank line. Only a Yes answer passes the
''' download URL to ExecuteShell. Errors jump to L0 and are reported with Erl, the numbered line
''' that failed, and the form is disposed on both paths.
''' </summary>
Public Module mUpdate
    Public Const CONST_NEW_VERSION_AVAILABLE As String = _
                        "A new version of Personal DataPublisher Addin is available ([DATE])! Would you like to download and upgrade to this new version? [LF]" & _
                        " NOTE: Shutdown Outlook before running the upgrade!"

    Public Sub ShowHTMLUpgradeContent(ByVal strVersion As String, ByVal strDate As String, ByVal strFeatures As String, ByVal strToDownloadSetupURL As String)
10:     On Error GoTo L0

20:     Dim fForm As frmUpdates
        Dim varFeature As Object
        Dim arrValue As Object
        Dim strHTML As String = ""

30:
40:
50:     arrValue = Split(strFeatures, vbCrLf)

60:     strHTML = "<html>"
70:     strHTML += "<head>"
80:     strHTML += "<title>New Version</title>"
90:     strHTML += "</head>"
100:    strHTML += "<body><font face='Arial' style='font-size: 9pt'>"

110:    strHTML += "<p>Version: <b>" & System.Net.WebUtility.HtmlEncode(strVersion) & " (" & System.Net.WebUtility.HtmlEncode(strDate) & ")</b></p>"

120:    strHTML += "<p>What's new in this version?"
130:    strHTML += "<ul>"
140:    For Each varFeature In arrValue
150:        If Trim(varFeature) <> "" Then
160:            strHTML += "<li><i>" & System.Net.WebUtility.HtmlEncode(CStr(varFeature)) & "</i></li>"
170:        End If
180:    Next
190:    strHTML += "</ul></p>"

200:    strHTML += "</font></body>"
210:    strHTML += "</html>"

220:    fForm = New frmUpdates

230:    fForm.wb.DocumentText = strHTML
240:    fForm.lblProceed.Text = Replace(Replace(CONST_NEW_VERSION_AVAILABLE, "[DATE]", "Build: " & strVersion & " Date: " & strDate), "[LF]", vbCrLf & vbCrLf)

250:    If fForm.ShowDialog = Windows.Forms.DialogResult.Yes Then
260:        ExecuteShell(strToDownloadSetupURL)
270:    End If
275:    fForm.Dispose()

280:    Exit Sub
L0:
290:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Upgrade.ShowHTMLUpgradeContent")
        If fForm IsNot Nothing Then fForm.Dispose()
    End Sub


End Module
