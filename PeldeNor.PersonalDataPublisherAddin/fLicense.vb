#Region " Option, Imports "

Option Explicit On
Option Strict On

Imports PeldeNor.PersonalDataPublisherHelper
Imports PeldeNor.PersonalDataPublisherHelper.modErrorHandling
Imports PeldeNor.PersonalDataPublisherHelper.mCommonCodes
Imports PeldeNor.PersonalDataPublisherHelper.mHTTPRequest

#End Region

''' <summary>
''' Shows the product's license status and activates a license key. On load, subApplyLicense reads
''' mLicense and shows either a trial frame with the remaining days or a registered frame with the
''' stored key and email. Activate checks the input and refuses reuse of the two built-in temporary
''' addresses. fncActivateLicense then accepts the key either through the local check in
''' fncIsLocalLicenses or through a reply from the vendor registration page. On success the key and
''' email go into mLicense and are saved, a message is sent, and the form closes. Errors go to
''' subGlobalErrorHandler with the statement label from Erl.
''' </summary>
Public Class fLicense

#Region " Applying License "

    ''' <summary>
    ''' Both frames are hidden and moved to the top-left corner first, so exactly one shows, always
    ''' in the same place. The choice rests only on mLicense.blnRegistered. The trial text always
    ''' says 30 days, and the days left come from mLicense.intRemainingdays.
    ''' </summary>
    Public Sub subApplyLicense(Optional ByVal strMessage As String = "")

10:     On Error GoTo L0

20:     frameLicenseRegistered.Visible = False
30:     frameLicenseTrial.Visible = False

40:     frameLicenseTrial.Top = 0
50:     frameLicenseTrial.Left = 0

60:     frameLicenseRegistered.Left = 0
70:     frameLicenseRegistered.Top = 0

80:     If mLicense.blnRegistered = False Then
90:         Me.Text = "Register"
100:        lblLicenseDesc.Text = "This product can be evaluated for " & _
                                  CStr(30) & " days before you decide if the application meets your requirements. To use the application further, you need a valid license."
110:        lblTrialDays.Text = "You have " & CStr(mLicense.intRemainingdays) & " days left to evaluate the product."
120:        frameLicenseTrial.Visible = True
130:    Else
140:        Me.Text = "License Information"

150:        txtLicenseKey.Text = mLicense.strLicensedKey
160:        txtRegisteredUser.Text = mLicense.strRegisteredEmail
170:        frameLicenseRegistered.Visible = True

180:    End If

190:    Exit Sub

' Erl passes the label of the statement that failed, such as 150, to the global handler.
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ApplyLicense")

    End Sub

    ''' <summary>
    ''' True shows the progress bar and locks the email, key and buy-now controls while activation
    ''' runs, and False reverses this.
    ''' </summary>
    Private Sub subIdleProgressBar(ByVal blnProcess As Boolean)

        pb.Visible = blnProcess

        txtCode.Enabled = Not blnProcess
        txtRegisteredEmail.Enabled = Not blnProcess
        cmdBuyNow.Enabled = Not blnProcess

    End Sub

    ''' <summary>
    ''' The blocked-reuse case applies only when the stored email and the typed email are the same
    ''' temporary address. An empty result from fncActivateLicense means failure. A key ending in
    ''' "DX" leaves blnRegistered unchanged, clears TopMost and makes the save call pass True. For
    ''' example, a key ending "…DX" leads to subSendMessage("333333"), and any other key leads to
    ''' "444444", but only if the save returns a non-empty string.
    ''' </summary>
    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click

10:     Dim strReturn As String
20:     Dim blnRegisteredExtendedDX As Boolean

30:     On Error GoTo L0

40:     If Trim(txtCode.Text) = "" Or Trim(txtRegisteredEmail.Text) = "" Then
50:         lblWarning.Text = "Registered Email and license key are required fields!"
60:         Exit Sub
70:     ElseIf LCase(mLicense.strRegisteredEmail) = "demo@vendor.example" And _
               LCase(Trim(txtRegisteredEmail.Text)) = "demo@vendor.example" Or _
               LCase(mLicense.strRegisteredEmail) = "extendedtrail@vendor.example" And _
               LCase(Trim(txtRegisteredEmail.Text)) = "extendedtrail@vendor.example" Then
80:         lblWarning.Text = "Sorry, the temporary license has already been used!"
90:         Exit Sub
100:    End If

110:    subIdleProgressBar(True)

120:    strReturn = fncActivateLicense(Trim(txtRegisteredEmail.Text), _
                                       Trim(txtCode.Text))

130:    If strReturn = "" Then
140:        subIdleProgressBar(False)
150:        lblWarning.Text = "Invalid license information!"
160:        Exit Sub
        End If

170:    subIdleProgressBar(False)
220:    mLicense.blnEval = True
180:    mLicense.strLicensedKey = strReturn
190:    mLicense.strRegisteredEmail = Trim(txtRegisteredEmail.Text)

200:    If Strings.Right(Trim(strReturn), 2) = "DX" Then
210:        blnRegisteredExtendedDX = True
230:        Me.TopMost = False
240:    Else
250:        mLicense.blnRegistered = True
260:    End If

        'SaveLicenseToSettingsFile

        Dim str As String

270:    str = mLicense.SaveLicenseToSettingsFile(blnRegisteredExtendedDX)

280:    If Not str = "" Then

300:        If blnRegisteredExtendedDX Then
310:            subSendMessage(CStr(333333))
320:        Else
330:            subSendMessage(CStr(444444))
340:        End If
350:    End If

370:    Me.Close()
380:    Exit Sub

L0:
410:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cmdActivate.Click")

    End Sub

#End Region


    ''' <summary>
    ''' Returns True only when the email, ignoring case, is one of the two temporary addresses and
    ''' the key equals that address's fixed key exactly, with case and spaces counted. Every other
    ''' input, or any error, leaves the result False.
    ''' </summary>
    Public Function fncIsLocalLicenses(ByVal strEmail As String, _
                                      ByVal strKey As String) As Boolean


10:     On Error Resume Next

20:     If LCase(strEmail) = "demo@vendor.example" Then
            'Done local checking
30:         If strKey = "DEMO_LICENSE_KEY_PLACEHOLDER_DX" Then
40:             fncIsLocalLicenses = True
50:         End If
60:     ElseIf LCase(strEmail) = "extendedtrail@vendor.example" Then
            'Done local checking
70:         If strKey = "EXTENDED_LICENSE_KEY_PLACEHOLDER_DX" Then
80:             fncIsLocalLicenses = True
90:         End If
100:    End If

110:    Err.Clear()

    End Function

#Region " Activating Registered License "


    ''' <summary>
    ''' Returns the trimmed key on success. On failure the result is left unset, which the caller's
    ''' = "" test treats as a rejection. The "EL" test uses the untrimmed key and the "DX" test the
    ''' trimmed key, and either one selects App=DPSEL, while all other keys use DPSSU.
    ''' </summary>
    Public Function fncActivateLicense(ByVal strRegisteredEmail As String, _
                                       ByVal strLicenseKey As String) As String

10:     On Error GoTo L0

20:     If fncIsLocalLicenses(strRegisteredEmail, strLicenseKey) Then
30:         fncActivateLicense = Trim(strLicenseKey)
40:     Else

50:         Dim strSQL As String

70:         If Strings.Right(strLicenseKey, 2) = "EL" Or Strings.Right(Trim(strLicenseKey), 2) = "DX" Then
80:             strSQL = "http://www.vendor.example/dbscripts/RegisterProduct.asp?App=DPSEL" & "&Email=" & strRegisteredEmail & "&Key=" & strLicenseKey
90:         Else
100:            strSQL = "http://www.vendor.example/dbscripts/RegisterProduct.asp?App=DPSSU" & "&Email=" & strRegisteredEmail & "&Key=" & strLicenseKey
110:        End If

            ' Error 5 from ExecuteUrl only sets a connection hint in lblFailedMessage. Other
            ' non-zero errors simply leave the result unset. Success needs
            ' "RegistrationSuccessful" anywhere in the response text.
            Dim strHTMLCode As String
120:        On Error Resume Next
130:        strHTMLCode = mHTTPRequest.ExecuteUrl(strSQL, True, -1)
140:        If Err.Number = &H5 Then
150:            lblFailedMessage.Text = "Possible Reason: Please check your internet connection!"
160:        ElseIf Err.Number = 0 Then
170:            If InStr(1, strHTMLCode, "RegistrationSuccessful") > 0 Then
180:                fncActivateLicense = Trim(strLicenseKey)
190:            End If
200:        End If
210:    End If

220:    Exit Function

' Reached only for errors raised before the switch to Resume Next.
L0:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fncActivateLicense")

    End Function

#End Region

    Private Sub fLicense_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the form from the current mLicense state as soon as it opens.
        subApplyLicense("")
    End Sub

    ''' <summary>
    ''' Opens the purchase page through ExecuteShell and ignores any failure.
    ''' </summary>
    Private Sub cmdBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuyNow.Click
10:     On Error Resume Next
20:     mFileHandling.ExecuteShell("http://www.vendor.example/DataPublisherSP/Purchase.asp")
30:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Closes without touching mLicense, so nothing is saved.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

End Class
