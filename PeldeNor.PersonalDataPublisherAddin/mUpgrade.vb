Imports PeldeNor.PersonalDataPublisherHelper


''' <summary>
''' Compares a published version file with the running build and offers the matching installer when
''' the published version is newer.
''' </summary>
Public Module mUpgrade
    ''' <summary>
    ''' This label is placed before the release date in the Yes/No prompt.
    ''' </summary>
    Public CONST_DATE As String = "Date"
    Public CONST_NO_INTERNET_CONNECTION_AVAILABLE As String = "No Internet Connection available!"
    ''' <summary>
    ''' [BUILD] is replaced by fncAppVersion() when a manual check finds nothing newer.
    ''' </summary>
    Public CONST_NO_NEW_VERSION_AVAILABLE As String = "No version newer than ([BUILD]) released yet!"

    ''' <summary>
    ''' The remote text is split on "|": field 0 is the latest version as a number and field 1 the
    ''' release date, and both are required. Fields 2 and 3 are optional release info and extra
    ''' build data. For example, "1205|D|4.2" gives version 1205, and the missing field 3 leaves
    ''' strBuildExtra empty, so a newer build gets the plain Yes/No prompt. A non-empty field 3 goes
    ''' to ShowHTMLUpgradeContent instead. When blnSilent is True, only a found upgrade is shown.
    ''' </summary>
    Public Sub subCheckUpgrade(Optional blnSilent As Boolean = True)
        '-> FULLY ERROR HANDLED <-'
10:     Dim strVersionInfo As String = ""
20:     Dim strMsg As String = ""
30:     Dim lngLastVersion As Long = 0
40:     Dim strVersionSplit() As String

50:     Dim LastReleaseInfo As String = ""
60:     Dim LastReleaseDate As String = ""
70:     Dim MsgBoxResult As MsgBoxResult

80:     Dim lngCurrentVersion As Long = 0
90:     Dim strSetup As String = ""
100:    Dim blnNewVersionFound As Boolean = False
110:    Dim blnInternetAvailable As Boolean = True
120:    Dim strUpgradeLink As String = ""
130:    Dim strUpgradeMsgPopup As String
140:    Dim strBuildExtra As String = ""

150:    On Error GoTo ErrLbl

160:    If Not mRedemption.Bit64App Then
170:        strSetup = "PersonalDataPublisherSetup_x86.exe"
180:
        Else
190:        strSetup = "PersonalDataPublisherSetup_x64.exe"
200:
        End If


210:    If IsOutsideNetworkAvailable() Then
            'Network Available, check version and compare
220:        Dim objClient As New System.Net.WebClient
            ' The installer name chosen by bitness is appended to the download folder only once a
            ' newer version is found.
            Dim strSourceLink = ""
            Dim strVersionTxt = ""
            Dim strUpgradeConfirmationPopupMsg As String
            Dim strPopupReleaseInfo As String

230:        strSourceLink = "https://www.addin-updates.example/DataPublisherSP/Updates/VersionInfo.txt"
240:        strVersionTxt = ""
250:        strUpgradeLink = "https://www.addin-updates.example/downloads/"

            'Read source into variable
260:        On Error Resume Next
270:        strVersionTxt = objClient.DownloadString(strSourceLink)
            ' The failure is captured here because Err.Clear on the next line wipes it.
            Dim blnDownloadFailed As Boolean = (Err.Number <> 0)
280:        Err.Clear()
290:        On Error GoTo ErrLbl
            ' Only a manual check reports the failure and stops. A silent check goes on with empty
            ' text, skips the comparison and ends quietly.
            If blnDownloadFailed AndAlso blnSilent = False Then
                PopupMessage("Unable to check for a newer version!", "Personal DataPublisher")
                ' Leaving here also skips the later no-new-version balloon, so the user sees a
                ' single message.
                Exit Sub
            End If

300:        If Not strVersionTxt = "" Then
310:            strVersionSplit = Split(strVersionTxt, "|")
320:            lngLastVersion = strVersionSplit(0)
330:            LastReleaseDate = strVersionSplit(1)
                'OPTIONAL VARIABLES
340:            On Error Resume Next
350:            LastReleaseInfo = strVersionSplit(2)
360:            strBuildExtra = Trim(strVersionSplit(3))
370:            Err.Clear()
380:            On Error GoTo ErrLbl

390:            lngCurrentVersion = fileVersionLong()

400:            If lngLastVersion > lngCurrentVersion Then
                    'LASTVERSION >CURRENT
410:                blnNewVersionFound = True
420:                strUpgradeLink = strUpgradeLink & strSetup

430:                If strBuildExtra = "" Then

440:                    strUpgradeConfirmationPopupMsg = "A new version of Personal DataPublisher Addin is available ([DATE])! Would you like to download and upgrade to this new version? [LF] NOTE: Shutdown Outlook before running the upgrade!"
                        ' This builds the text that replaces [DATE]; for example, info "4.2" and
                        ' date "D" give "Build: 4.2 Date: D".
                        strPopupReleaseInfo = "Build: " & LastReleaseInfo & " " & CONST_DATE & ": " & LastReleaseDate
                        ' [LF] becomes two line breaks, and only a Yes answer opens the installer
                        ' link through ExecuteShell.
                        MsgBoxResult = MsgBox(Replace(Replace(Replace(strUpgradeConfirmationPopupMsg, "[DATE]", strPopupReleaseInfo), "[LF]", vbCrLf + vbCrLf), "[APP]", " Agent"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Personal DataPublisher Addin")

450:                    If MsgBoxResult = MsgBoxResult.Yes Then
460:                        mFileHandling.ExecuteShell(strUpgradeLink)
470:
                        End If
480:
                    Else
                        'start to use the need html template variables, so pick the message and show the UI far more pretty
490:                    ShowHTMLUpgradeContent(LastReleaseInfo, LastReleaseDate, strBuildExtra, strUpgradeLink)
500:
                    End If
510:
                End If

520:
            End If
530:        objClient = Nothing
540:
        Else
550:        blnInternetAvailable = False
560:
        End If

570:    If blnSilent = False Then
            'intimate user is no internet available
580:        If blnInternetAvailable = False Then
590:            PopupMessage(CONST_NO_INTERNET_CONNECTION_AVAILABLE, "Personal DataPublisher")
600:            Exit Sub
610:
            End If

620:        If blnNewVersionFound = False Then
630:            PopupMessage(Replace(CONST_NO_NEW_VERSION_AVAILABLE, "[BUILD]", fncAppVersion()), "Personal DataPublisher")
640:
            End If

650:
        End If

660:    Exit Sub
' A non-numeric version field, or a version file without a "|", lands here, and no later message
' is shown.
ErrLbl:
670:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Upgrade.CheckUpgrade")
    End Sub

    ''' <summary>
    ''' My.Computer.Network.IsAvailable only tells whether any network connection is up, not whether
    ''' the update site answers, so the download can still fail and is handled separately.
    ''' </summary>
    Public Function IsOutsideNetworkAvailable() As Boolean
        Dim RetVal As Boolean = False

        If My.Computer.Network.IsAvailable Then
            RetVal = True
        Else
            RetVal = False
        End If
        Return RetVal
    End Function

End Module
