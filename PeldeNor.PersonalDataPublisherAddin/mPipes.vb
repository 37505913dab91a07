Imports PeldeNor.PersonalDataPublisherHelper

''' <summary>
''' Turns messages received from another process into settings reloads, ribbon refreshes and tray
''' balloons, with InterProcessMessages as the entry point.
''' </summary>
Public Module mPipes

''' <summary>
''' Shows a tray balloon through the shared silent form, and does nothing when that reference is
''' Nothing.
''' </summary>
Public Sub PopupMessage(strMsg As String, Optional strTitle As String = "Personal DataPublisher")
    '-> FULLY ERROR HANDLED <-'
10:     On Error GoTo ErrLbl
20:     If Not fSilentForm Is Nothing Then
30:         fSilentForm.PopupSystrayBalloonInteractive(strMsg, strTitle)
40:
        End If

50:     Exit Sub
' Erl returns the numeric label of the failing statement, which is why each statement carries one.
ErrLbl:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SettingsData.PopupMessage")
End Sub

''' <summary>
''' A numeric token picks an action by its value, and any other text is shown as it is. For example,
''' "1" reloads settings and announces the sync, while "20007" matches no case and becomes "Existing
''' Item #7 updated in SharePoint List".
''' </summary>
Public Sub InterProcessMessages(iMsg As String)
    '-> FULLY ERROR HANDLED <-'
10:     On Error GoTo ErrLbl

20:     Dim lngVersionKey As Long
        Dim strMsg As String = ""
        ' strTitle is filled ByRef by getMessageToDisplayOnSharePointAction in the last branch.
        Dim strTitle As String = ""
30:     strTitle = ""

60:     If IsNumeric(iMsg) Then
70:         On Error Resume Next
80:         lngVersionKey = CType(iMsg, Long)
            ' A digit string too large for Long fails the conversion and becomes -1, which matches
            ' no case and reaches the final Else branch.
            If Err.Number <> 0 Then lngVersionKey = -1
90:         Err.Clear()
            On Error GoTo ErrLbl

100:        If lngVersionKey = 0 Then
                'Sync settings
110:            mAddin.objRegistrySettings.ReadSettings(False)
                ' Unlike code 1, this sync reloads the ribbons and shows no balloon.
                RefreshRibbons()

140:
            ElseIf lngVersionKey = 1 Then
                'Reload settings
150:            mAddin.objRegistrySettings.ReadSettings(False)

160:            strMsg = "Team Settings and mappings synced successfully."
170:            strTitle = "Sync Completed!"
180:            PopupMessage(strMsg, strTitle)

190:
            ElseIf lngVersionKey = 999999 Then
                'guard error and undefined status
200:            StopAutomatedMonitoring()
210:            mVariables.colFolderMonitors = Nothing  'Reset collection class
220:            ReadValidSession()

230:
            ElseIf lngVersionKey = 333333 Then
                'trial extended to 15 more days
240:            strMsg = "The trial of this product is successfully extended to 15 more days"
250:            strTitle = "Trial Extension"
260:            PopupMessage(strMsg, strTitle)
                ' RefreshRibbons swallows its own errors, so a failure there cannot stop this
                ' routine.
                RefreshRibbons()

270:
            ElseIf lngVersionKey = 444444 Then
                'license request to apply all users

280:            strMsg = "License succesfully applied for all users of this product"
290:            strTitle = "Activation Successful!"
300:            PopupMessage(strMsg, strTitle)
                RefreshRibbons()
310:
            Else

                ' Every unmatched numeric code reloads the ribbons first. If the SharePoint
                ' message lookup yields nothing, the raw token is shown under the default title.
                RefreshRibbons()
370:            strMsg = getMessageToDisplayOnSharePointAction(iMsg, strTitle)
380:            If strMsg <> "" Then
390:                PopupMessage(strMsg, strTitle)
400:
                Else
410:                PopupMessage(iMsg, "Personal DataPublisher Addin")
420:
                End If
430:
            End If

440:
        Else
450:        PopupMessage(iMsg, "Personal DataPublisher Addin")
460:
        End If


480:    Exit Sub
ErrLbl:
490:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.InterProcessMessages")
End Sub

''' <summary>
''' The Nothing check skips the call before the instance is set. Because the instance is an Object,
''' the call is late-bound, and Resume Next ignores any failure in it.
''' </summary>
Public Sub RefreshRibbons()
320:    On Error Resume Next
270:    If Not objAddinInstance Is Nothing Then
280:        objAddinInstance.Reload_Folder_Switch()
290:
        End If
End Sub

''' <summary>
''' The first four characters choose the message, and everything from the fifth character on is the
''' item number. A token of four characters or fewer returns no message, so the caller shows the raw
''' token. "70001" passes that check because its fifth character is "1".
''' </summary>
Public Function getMessageToDisplayOnSharePointAction(strToken As String, ByRef strHeader As String) As String
10:     Dim strMsg As String = ""
20:     Dim strItemID As String = ""
    '-> FULLY ERROR HANDLED <-'
30:     On Error GoTo ErrLbl
40:     strItemID = Mid(strToken, 5)
50:     If strItemID = "" Then Exit Function
60:     If Left(strToken, 4) = "1000" Then
70:         strMsg = "New Item #" + strItemID + " published in SharePoint List"
80:         strHeader = "New Item Published in SharePoint!"
90:
        ElseIf Left(strToken, 4) = "2000" Then
100:        strMsg = "Existing Item #" + strItemID + " updated in SharePoint List"
110:        strHeader = "Item Updated in SharePoint!"
120:
        ElseIf Left(strToken, 4) = "3000" Then
130:        strMsg = "Item #" + strItemID + " removed from the SharePoint List"
140:        strHeader = "Item Deleted from SharePoint!"
150:
        ElseIf strToken = "70001" Then
160:        strMsg = "A SharePoint list has not been configured yet to be used for publishing this Outlook Item!" + vbNewLine + vbNewLine + "Please contact your helpdesk administrator."
170:        strHeader = "Needed Attention!"
180:
        End If
190:    getMessageToDisplayOnSharePointAction = strMsg

200:    Exit Function
ErrLbl:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.getMessageToDisplayOnSharePointAction")
End Function
End Module
