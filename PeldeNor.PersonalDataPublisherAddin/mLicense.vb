Option Explicit On

Imports PeldeNor.PersonalDataPublisherHelper

''' <summary>
''' Tracks the add-in's licence and trial state by keeping an encrypted XML record in a stored
''' setting named "linfo" and deriving the module-level flags from it. subGetLicense is the entry
''' point: ReadLicense loads and decrypts the record, creating a trial record first if none exists,
''' ReadLicenseXML parses it into the shared fields, and fncGetTrialDaysRemaining compares the
''' stored licence text with texts rebuilt by fncBuildRegText. An undated text counts as registered.
''' A text dated within the trial window gives the days left. WriteLicenseXML and WriteRegLicense go
''' the other way, turning the shared fields into XML, encrypting it and storing it.
''' </summary>
Public Module mLicense
    ''' <summary>
    ''' Decrypted licence XML, set by ReadLicense and by WriteRegLicense, which caches the plain XML
    ''' before encrypting it.
    ''' </summary>
    Public strLicenseXML As String
    ''' <summary>
    ''' Set True by subGetLicense only when the stored licence text matches the undated form.
    ''' </summary>
    Public blnRegistered As Boolean
    ''' <summary>
    ''' True while registered or inside the trial window; a False here together with a False
    ''' blnRegistered makes IsTrialOver return True.
    ''' </summary>
    Public blnEval As Boolean
    ''' <summary>
    ''' Text of the second child of Data; a value ending in "DX" sets IsExtendedTrial.
    ''' </summary>
    Public strLicensedKey As String
    ''' <summary>
    ''' Text of the third child of Data; fncGetTrialDaysRemaining uses it to choose between the
    ''' normal and the extended trial length.
    ''' </summary>
    Public strRegisteredEmail As String
    Public strDateActivated As String
    ''' <summary>
    ''' Result of fncGetTrialDaysRemaining: -1 when registered, 0 when lapsed, otherwise the days
    ''' still left.
    ''' </summary>
    Public intRemainingdays As Integer
    ''' <summary>
    ''' The day loop checks offsets 0 through this value inclusive, so a record dated exactly 30
    ''' days back still matches but yields 0 days.
    ''' </summary>
    Public Const intTotalTrialDays As Integer = 30
    Public Const intExtendedTrialDays As Integer = 15


    ''' <summary>
    ''' Recomputed by both ReadLicenseXML and WriteLicenseXML from the "DX" suffix of
    ''' strLicensedKey.
    ''' </summary>
    Public IsExtendedTrial As Boolean

    Public Function IsTrialOver() As Boolean
10:       On Error Resume Next
20:
30:       If blnRegistered = False And blnEval = False Then
40:           IsTrialOver = True
50:       Else
60:           IsTrialOver = False
70:       End If
End Function

    '' Convert a date to ISO 8601 format
    Public Function fncISODate(ByVal dteDate As Date) As String
        '' standard ISO 8601 date structure (without spaces)
        '' Format is YYYY-MM-DD

10:       On Error Resume Next

20:       Dim strTempDate As String

30:       strTempDate = Year(dteDate)

40:       strTempDate = strTempDate & "-" & fncTwoDigits(DatePart("m", dteDate))

50:       strTempDate = strTempDate & "-" & fncTwoDigits(DatePart("d", dteDate))

60:       fncISODate = strTempDate


    End Function

    ''' <summary>
    ''' Pads only one-character input, so "7" becomes "07" while "12" and an empty string come back
    ''' unchanged; fncISODate relies on this for month and day.
    ''' </summary>
    Public Function fncTwoDigits(ByVal strNumber As String) As String
10:       On Error Resume Next

20:       If Len(strNumber) = 1 Then
30:           fncTwoDigits = "0" & strNumber
40:           Exit Function
50:       End If
60:       fncTwoDigits = strNumber
    End Function

    ''' <summary>
    ''' Reads the first Data element's children by position, not by tag name, so their order must
    ''' match what WriteLicenseXML writes: licence text (the return value), key, user, activation
    ''' date.
    ''' </summary>
    Public Function ReadLicenseXML() As String
10:       On Error GoTo ErrLabel

20:       Dim Node As Xml.XmlNode
30:       Dim NodeList As Xml.XmlNodeList
40:       Dim xmlDoc As Xml.XmlDocument
50:       Dim Data As String
60:       Dim strLicense As String = ""
70:       Data = ""

90:       On Error GoTo ErrLabel

100:      ReadLicense()

110:      strLicense = strLicenseXML
120:      xmlDoc = New Xml.XmlDocument
130:      On Error Resume Next
140:      xmlDoc.LoadXml(strLicense)
150:      If Err.Number = 5 Then
160:          Exit Function
170:      End If

180:      NodeList = xmlDoc.GetElementsByTagName("Data")

190:      If (Not NodeList Is Nothing) Then
200:          If (NodeList.Count > 0) Then

                  'License
210:              Node = NodeList.Item(0).ChildNodes.Item(0).ChildNodes(0)

220:              If (Not Node Is Nothing) Then
230:                  Data = Node.InnerText
240:              End If
250:              ReadLicenseXML = Data

                  'Key
260:              Node = NodeList.Item(0).ChildNodes.Item(1).ChildNodes(0)
270:              If (Not Node Is Nothing) Then
280:                  strLicensedKey = Node.InnerText

290:                  If Right(strLicensedKey, 2) = "DX" Then
300:                      IsExtendedTrial = True
310:                  Else
320:                      IsExtendedTrial = False
330:                  End If

340:              End If


                  'User
350:              Node = NodeList.Item(0).ChildNodes.Item(2).ChildNodes(0)
360:              If (Not Node Is Nothing) Then
370:                  strRegisteredEmail = Node.InnerText
380:              End If

                  'DateActivated
390:              On Error Resume Next
400:              Node = NodeList.Item(0).ChildNodes.Item(3).ChildNodes(0)
410:              If (Not Node Is Nothing) Then
420:                  strDateActivated = Node.InnerText
430:              End If

440:          End If
450:      End If

460:      xmlDoc = Nothing
470:      NodeList = Nothing
480:      Node = Nothing
490:      Exit Function
' Only errors raised before the parse land here, because Resume Next is in force from the LoadXml
' call onward.
ErrLabel:
500:      Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.ReadLicenseXML")
510:      Exit Function

    End Function

    ''' <summary>
    ''' Builds the tblReg/Data XML from the argument and the current module fields, then hands its
    ''' markup to WriteRegLicense. An empty strLicensedKey leaves IsExtendedTrial at the False set
    ''' at the start.
    ''' </summary>
    Public Function WriteLicenseXML(ByVal strTrialReg As String) As Boolean
10:       On Error GoTo ErrLabel
20:       Dim Node As Xml.XmlNode
30:       Dim ChildNode As Xml.XmlNode
40:       Dim newElem1 As Xml.XmlElement
50:       Dim strXmlDoc As Xml.XmlDocument


60:       strXmlDoc = New Xml.XmlDocument
70:       IsExtendedTrial = False

80:       newElem1 = strXmlDoc.CreateElement("tblReg")

90:       Node = newElem1.AppendChild(strXmlDoc.CreateElement("Data"))
100:      ChildNode = Node.AppendChild(strXmlDoc.CreateElement("license"))
110:      ChildNode.InnerText = strTrialReg

120:      ChildNode = Node.AppendChild(strXmlDoc.CreateElement("key"))
130:      ChildNode.InnerText = strLicensedKey

140:      If strLicensedKey <> "" Then
150:          If Right(strLicensedKey, 2) = "DX" Then
160:              IsExtendedTrial = True
170:          Else
180:              IsExtendedTrial = False
190:          End If
200:      End If

210:      ChildNode = Node.AppendChild(strXmlDoc.CreateElement("user"))
220:      ChildNode.InnerText = strRegisteredEmail

230:      ChildNode = Node.AppendChild(strXmlDoc.CreateElement("dateactivated"))
240:      ChildNode.InnerText = strDateActivated

250:      strXmlDoc.AppendChild(newElem1)

260:      Call WriteRegLicense(strXmlDoc.InnerXml)

270:      strXmlDoc = Nothing
280:      newElem1 = Nothing
290:      Node = Nothing
300:      ChildNode = Nothing
305:      Exit Function
ErrLabel:
310:      Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.WriteLicenseXML")
320:      Exit Function

    End Function

    ''' <summary>
    ''' Stamps the licence text with the installation folder's creation date by default, or with
    ''' today when an extended trial is requested, so the trial window starts from that date.
    ''' ReadLicense calls it with no argument when no record exists yet.
    ''' </summary>
    Public Function subMarkItem(Optional ByVal blnExtendedTrialKey As Boolean = False) As String
10:       On Error GoTo ErrLabel
20:       Dim strTmp As String

30:       If blnExtendedTrialKey = False Then
40:           strTmp = fncBuildRegText(fncGetUniqueString, fncISODate(GetInstallationFolderCreationDate))
50:           subMarkItem = WriteLicenseXML(strTmp)
60:       Else : strTmp = fncBuildRegText(fncGetUniqueString, fncISODate(Now))
70:           subMarkItem = WriteLicenseXML(strTmp)
80:       End If
90:       Exit Function
ErrLabel:
100:      Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.TagItem")
110:      Exit Function
    End Function

    ''' <summary>
    ''' If the folder lookup fails, errors are resumed and the function returns the default Date.
    ''' Its year 1 then fails the 1950 test in fncBuildRegText, giving the undated form.
    ''' </summary>
    Public Function GetInstallationFolderCreationDate() As Date
10:       On Error Resume Next
20:       Dim objFolder As System.IO.DirectoryInfo
30:       objFolder = My.Computer.FileSystem.GetDirectoryInfo(mFileHandling.GetAppFolderPath())
40:       If Not (objFolder Is Nothing) Then
50:           GetInstallationFolderCreationDate = objFolder.CreationTime
60:       End If
70:       Err.Clear()
    End Function

    ''' <summary>
    ''' Result is "PersonalDataPublisher", a fixed marker, the unique string and a semicolon. The
    ''' ISO date is appended only when its year is above 1950. The omitted default date has year 1,
    ''' so a call without a date yields the undated form, which fncGetTrialDaysRemaining treats as
    ''' registered.
    ''' </summary>
    Public Function fncBuildRegText(ByVal strUniqueString As String, Optional ByVal dteDate As Date = Nothing) As String

10:       On Error Resume Next

20:       Dim strTemp As String

40:       strTemp = "DPOS.v405157;" & strUniqueString & ";"
50:       If Year(dteDate) > 1950 Then
60:           strTemp = strTemp & fncISODate(dteDate)
70:       End If
80:       strTemp = "PersonalDataPublisher" & strTemp

90:       fncBuildRegText = strTemp

100:      Err.Clear()
110:      Exit Function
ErrLabel:
120:      Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.Initialize")
130:      Exit Function

    End Function


    ''' <summary>
    ''' Records today as the activation date before writing. The normal path stores the undated
    ''' text, so the next check returns -1. The extended path goes through subMarkItem to store a
    ''' text dated today, opening a new trial window.
    ''' </summary>
    Public Function SaveLicenseToSettingsFile(Optional ByVal blnExtendedTrialKey As Boolean = False) As String
10:       On Error GoTo ErrLabel
20:       strDateActivated = fncISODate(Now)
30:       If blnExtendedTrialKey = False Then
40:           Dim TempStr As String = fncBuildRegText(fncGetUniqueString)
50:           SaveLicenseToSettingsFile = WriteLicenseXML(TempStr)
60:       Else
70:           SaveLicenseToSettingsFile = subMarkItem(blnExtendedTrialKey)
80:       End If
90:       Exit Function
ErrLabel:
100:      Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.SaveLicenseToSettings")
110:      Exit Function

    End Function

    ''' <summary>
    ''' The dialog's own result is ignored. Success is read from blnRegistered and blnEval after the
    ''' modal form closes, so the form must update those flags.
    ''' </summary>
    Public Function fncRegisterNow() As Boolean
10:       On Error GoTo ErrLabel
20:       Dim objfrm As fLicense
30:       objfrm = New fLicense()
40:       objfrm.ShowDialog()
50:       fncRegisterNow = blnRegistered Or blnEval
60:       Exit Function
ErrLabel:
70:       fncRegisterNow = False
80:       Err.Clear()

    End Function

    ''' <summary>
    ''' Resets every flag before reading, so a stale result from an earlier call cannot leak
    ''' through. The licence dialog is shown only when the days check left the user neither
    ''' registered nor in a trial.
    ''' </summary>
    Public Function subGetLicense() As Boolean

10:       On Error GoTo ErrLabel
20:       Dim blnExpired As Boolean
30:       blnRegistered = False
40:       blnEval = False
50:       subGetLicense = False
60:       blnExpired = False
70:       Dim msg As String

80:       Call ReadLicense()


90:       intRemainingdays = fncGetTrialDaysRemaining()

100:      msg = "Unregistered version! Personal DataPublisher Addin!"

110:      Select Case intRemainingdays
              ' -1 means the stored text matched the undated form exactly after trimming. Any
              ' negative value other than -1 matches no case and leaves both flags False.
              Case -1
120:                  blnRegistered = True
130:              subGetLicense = True
140:              blnEval = True
150:          Case 0
160:              msg = msg & vbCrLf & "The trial period has lapsed! You need to register to use this application further!"
170:              blnExpired = True
180:              blnEval = False
190:          Case Is > 0
200:              blnEval = True
210:              subGetLicense = True
220:      End Select

230:      If blnRegistered = True Then

240:      Else
250:          If blnEval = False Then
260:              blnEval = fncRegisterNow()
270:              If blnEval = False And blnExpired = True Then
280:                  subGetLicense = False
290:              End If
300:          End If
310:      End If

320:      Exit Function
ErrLabel:
330:      Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.LoadLicense")
340:      Exit Function
    End Function

    ''' <summary>
    ''' First compares the stored text with the undated form and returns -1 on a match. Otherwise it
    ''' rebuilds the text for today minus d days, for d from 0 up to the trial length, and returns
    ''' length minus d at the first match. Example with 30 days: a record dated 5 days back matches
    ''' at d = 5, giving 25. With no match the loop ends with d = length + 1, giving 0. A record
    ''' dated in the future never matches, so it also gives 0.
    ''' </summary>
    Public Function fncGetTrialDaysRemaining() As Integer
10:       On Error GoTo ErrLabel

30:       Dim intDaysPassed As Integer
40:       Dim strTmpBuildReg As String
50:       Dim strUniqueString As String
60:       Dim strTmp As String
70:       Dim intTotalTrial As Integer

80:       strTmpBuildReg = ReadLicenseXML()

90:       If LCase(strRegisteredEmail) = "demo@peldenor.net" Or LCase(strRegisteredEmail) = "extendedtrail@peldenor.net" Then
100:          intTotalTrial = intExtendedTrialDays
110:      Else
120:          intTotalTrial = intTotalTrialDays
130:      End If

          'Unique String:
140:      strUniqueString = fncGetUniqueString()
          'Use this to check for lifetime lic:
150:      strTmp = fncBuildRegText(strUniqueString)

160:      If Trim(strTmp) <> Trim(strTmpBuildReg) Then

170:          For intDaysPassed = 0 To intTotalTrial

180:              Application.DoEvents()
190:              strTmp = fncBuildRegText(strUniqueString, DateAdd(DateInterval.Day, -intDaysPassed, Now))

200:              If Trim(strTmp) = Trim(strTmpBuildReg) Then
210:                  Exit For
220:              End If

230:          Next

240:          If intDaysPassed = intTotalTrial + 1 Then

250:              fncGetTrialDaysRemaining = 0

260:          Else

270:              fncGetTrialDaysRemaining = intTotalTrial - intDaysPassed

280:          End If

290:      Else

300:          fncGetTrialDaysRemaining = -1

310:      End If

320:      Exit Function

' The function's result was never assigned on this path, so it returns 0, which subGetLicense
' treats as a lapsed trial.
ErrLabel:

330:      Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "License.Apply")

340:      Exit Function

    End Function

    ''' <summary>
    ''' When no stored value exists, a trial record is written first and read back. This means the
    ''' decryption and every later parse always work on a record that subMarkItem produced.
    ''' </summary>
    Public Sub ReadLicense()
10:       On Error Resume Next
20:       strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
30:       If strLicenseXML = "" Then
40:           Call subMarkItem()
50:           strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
60:       End If
70:       strLicenseXML = fncDecrypt(strLicenseXML)
80:       Err.Clear()
90:       Exit Sub

ErrLabel:
100:      Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ReadLicense")

    End Sub

    ''' <summary>
    ''' Caches the plain XML before storing the encrypted form, so strLicenseXML holds the same
    ''' decrypted text that ReadLicense would produce.
    ''' </summary>
    Public Sub WriteRegLicense(ByVal strXML As String)
10:       On Error Resume Next
20:       strLicenseXML = strXML
30:       WriteSettingToRegistry("", "linfo", fncEncrypt(strXML))
40:       Err.Clear()
50:       Exit Sub
ErrLabel:
60:       Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "WriteRegLicense")
    End Sub

    ''' <summary>
    ''' The installation folder's creation date is formatted with the current culture's short date
    ''' pattern. A change of that pattern therefore changes this string and stops stored texts from
    ''' matching.
    ''' </summary>
    Public Function fncGetUniqueString() As String
        Dim retStr As String
        retStr = FormatDateTime(GetInstallationFolderCreationDate, DateFormat.ShortDate)
        fncGetUniqueString = retStr
    End Function

End Module
