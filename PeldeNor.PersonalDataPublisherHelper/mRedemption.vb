Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Redemption's session and safe items. The objects come from the Redemption library through
''' cAMTLibLoader; where that library cannot be loaded, from CreateObject with Redemption's ProgIds.
''' </summary>
Public Module mRedemption
    Public objRedemption As Object

    Public Function Bit64App() As Boolean
        Return Environment.Is64BitProcess
    End Function

    ''' <summary>
    ''' Creates one Redemption object: first from the library next to this one, then by ProgId.
    ''' </summary>
    Private Function NewRedemptionObject(ByVal strClass As String) As Object
        Try
            cAMTLibLoader.DllLocation64Bit = GetAppFolderPath() & "Redemption64.dll"
            cAMTLibLoader.DllLocation32Bit = GetAppFolderPath() & "Redemption.dll"
            Dim objLoader As New cAMTLibLoader
            If strClass = "RDOSession" Then Return objLoader.new_RDOSession()
            Return CallByName(objLoader, strClass, CallType.Method)
        Catch ex As Exception
            Return CreateObject("Redemption." & strClass)
        End Try
    End Function

    ''' <summary>
    ''' Starts the session once and logs it on to Outlook's own MAPI session. False when Redemption
    ''' is not available.
    ''' </summary>
    Public Function funcStartRedemption() As Boolean
10:     On Error GoTo L0
20:     If objRedemption Is Nothing Then
30:         If ounCurrNameSpace Is Nothing Then subGetRootCurrent(Outlook.OlDefaultFolders.olFolderInbox)
40:         objRedemption = NewRedemptionObject("RDOSession")
50:         objRedemption.MAPIOBJECT = ounCurrNameSpace.MAPIOBJECT
60:     End If
70:     Return True
L0:
80:     objRedemption = Nothing
90:     Return False
    End Function

    ''' <summary>
    ''' The safe item that wraps the Outlook item, or Nothing for an unknown item type.
    ''' </summary>
    Public Function GetSafeObject(ByVal objItem As Object) As Object
        Dim strClass As String = ""
        If TypeOf objItem Is Outlook.MailItem Then
            strClass = "SafeMailItem"
        ElseIf TypeOf objItem Is Outlook.PostItem Then
            strClass = "SafePostItem"
        ElseIf TypeOf objItem Is Outlook.ContactItem Then
            strClass = "SafeContactItem"
        ElseIf TypeOf objItem Is Outlook.AppointmentItem Then
            strClass = "SafeAppointmentItem"
        ElseIf TypeOf objItem Is Outlook.TaskItem Then
            strClass = "SafeTaskItem"
        ElseIf TypeOf objItem Is Outlook.JournalItem Then
            strClass = "SafeJournalItem"
        ElseIf TypeOf objItem Is Outlook.ReportItem Then
            strClass = "SafeReportItem"
        Else
            Return Nothing
        End If
        Dim objSafeItem As Object = NewRedemptionObject(strClass)
        objSafeItem.Item = objItem
        Return objSafeItem
    End Function

    ''' <summary>
    ''' The plain-text or the HTML body, read through the safe item.
    ''' </summary>
    Public Function GetSafeBodyFromOutlookItem(ByVal objItem As Object, ByVal blnPlainText As Boolean) As String
        Dim objSafeItem As Object = GetSafeObject(objItem)
        If objSafeItem Is Nothing Then Return ""
        If blnPlainText Then Return fNZ(objSafeItem.Body)
        Return fNZ(objSafeItem.HTMLBody)
    End Function

    ''' <summary>
    ''' The value of a user property of the item, "" when the item has none of that name.
    ''' </summary>
    Public Function GetFieldValueFromItem(ByVal objItem As Object, ByVal strFieldName As String, ByVal intDataType As VariantType, ByVal blnDBFormat As Boolean) As String
        On Error Resume Next
        Dim objProperty As Object = objItem.UserProperties.Find(strFieldName)
        If objProperty Is Nothing Then Return ""
        Return fNZ(objProperty.Value, intDataType, blnDBFormat)
    End Function

    ''' <summary>
    ''' Shows the mail through Redemption; False when that cannot be done, so Outlook shows it.
    ''' </summary>
    Public Function DisplayOutgoingMailRDO(ByVal objMail As Object, ByVal strAccount As String) As Boolean
        Try
            GetSafeObject(objMail).Display()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends the mail through Redemption; False when that cannot be done.
    ''' </summary>
    Public Function SendOutgoingMailRDO(ByVal objMail As Object, ByVal strAccount As String) As Boolean
        Try
            GetSafeObject(objMail).Send()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Lets the user pick a folder, starting at the default folder of the type: 0 mail,
    ''' 1 appointment, 2 contact, 3 task, 4 journal. Nothing when the dialog is cancelled.
    ''' </summary>
    Public Function PickOutlookFolder(ByVal frmOwner As Form, ByVal intFolderType As Integer) As Outlook.MAPIFolder
        Dim arrFolders As Outlook.OlDefaultFolders() = {Outlook.OlDefaultFolders.olFolderInbox, Outlook.OlDefaultFolders.olFolderCalendar, _
            Outlook.OlDefaultFolders.olFolderContacts, Outlook.OlDefaultFolders.olFolderTasks, Outlook.OlDefaultFolders.olFolderJournal}
        If Not funcStartRedemption() Then Return funcPickOutlookFolder(frmOwner)
        Return objRedemption.PickFolder(frmOwner, ounCurrNameSpace.GetDefaultFolder(arrFolders(intFolderType)))
    End Function

    ''' <summary>
    ''' The e-mail addresses the user picks in the address book, joined by ";"; "" when cancelled.
    ''' </summary>
    Public Function GetUserEmailsFromGAL(ByVal blnOneAddress As Boolean) As String
        Dim objRecipient As Object
        Dim objRecipients As Object
        Dim strEmails As String = ""
        If Not funcStartRedemption() Then Return ""
        objRecipients = objRedemption.AddressBook.ShowAddressBook("Select Recipients", blnOneAddress)
        If objRecipients Is Nothing Then Return ""
        For Each objRecipient In objRecipients
            If strEmails <> "" Then strEmails = strEmails & ";"
            strEmails = strEmails & objRecipient.Address
        Next
        Return strEmails
    End Function
End Module
