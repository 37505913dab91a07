Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The Outlook session shared by the forms and the publishing code. The add-in sets oua from its
''' host; the process exe opens Outlook through subGetRootCurrent.
''' </summary>
Public Module mOutlookCode
    Public oua As Outlook.Application
    Public ounCurrNameSpace As Outlook.NameSpace
    Public strCurrentUserName As String = ""
    Public strCurrentUserEmail As String = ""
    Public intOutlookVersion As Integer

    ''' <summary>
    ''' Opens Outlook when oua is not set yet and takes its MAPI namespace. The default folder is
    ''' opened once so that a missing store fails here rather than later.
    ''' </summary>
    Public Sub subGetRootCurrent(ByVal olFolder As Outlook.OlDefaultFolders)
10:     On Error GoTo L0
20:     If oua Is Nothing Then oua = New Outlook.Application
30:     If ounCurrNameSpace Is Nothing Then ounCurrNameSpace = oua.GetNamespace("MAPI")
40:     ounCurrNameSpace.GetDefaultFolder(olFolder)
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookCode.subGetRootCurrent")
    End Sub

    Public Sub subGetOutlook(ByVal olFolder As Outlook.OlDefaultFolders)
        subGetRootCurrent(olFolder)
    End Sub

    ''' <summary>
    ''' Name and SMTP address of the profile's user.
    ''' </summary>
    Public Sub GetCurrentUser(ByRef strName As String, ByRef strEmail As String, ByVal strDefaultName As String, ByVal strDefaultEmail As String)
        On Error Resume Next
        strName = strDefaultName
        strEmail = strDefaultEmail
        If ounCurrNameSpace Is Nothing Then subGetRootCurrent(Outlook.OlDefaultFolders.olFolderInbox)
        strName = ounCurrNameSpace.CurrentUser.Name
        strEmail = ounCurrNameSpace.CurrentUser.Address
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Finds a folder from its path ("\\Store\Inbox\Sub"). Missing folders below the store are
    ''' created when blnCreate is True; otherwise Nothing is returned.
    ''' </summary>
    Public Function funcFolderFromPath(ByVal strFolderPath As String, ByVal blnCreate As Boolean) As Outlook.MAPIFolder
        Dim oufFolder As Outlook.MAPIFolder = Nothing
        Dim oufFolders As Outlook.Folders
        Dim strName As String
        Dim blnFound As Boolean
        Dim blnStore As Boolean = True
        If ounCurrNameSpace Is Nothing Then subGetRootCurrent(Outlook.OlDefaultFolders.olFolderInbox)
        oufFolders = ounCurrNameSpace.Folders
        For Each strName In Split(strFolderPath, "\")
            If strName <> "" Then
                blnFound = False
                For Each oufFolder In oufFolders
                    If LCase(oufFolder.Name) = LCase(strName) Then
                        blnFound = True
                        Exit For
                    End If
                Next
                If Not blnFound Then
                    If Not blnCreate Or blnStore Then Return Nothing
                    oufFolder = oufFolders.Add(strName)
                End If
                oufFolders = oufFolder.Folders
                blnStore = False
            End If
        Next
        Return oufFolder
    End Function

    Public Function funcPickOutlookFolder(ByVal frmOwner As Form) As Outlook.MAPIFolder
        If ounCurrNameSpace Is Nothing Then subGetRootCurrent(Outlook.OlDefaultFolders.olFolderInbox)
        Return ounCurrNameSpace.PickFolder()
    End Function

    Public Function funcGetFullFolderPath(ByVal oufFolder As Outlook.MAPIFolder, ByVal ounNameSpace As Outlook.NameSpace) As String
        Return oufFolder.FolderPath
    End Function

    ''' <summary>
    ''' Sets a user property of the item, adding it when it is missing and blnCreate is set. The
    ''' item is not saved here.
    ''' </summary>
    Public Sub subSetUserDefinedFieldValue(ByVal objItem As Object, ByVal strFieldName As String, ByVal varValue As Object, ByVal intDataType As VariantType, ByVal blnAddToFolderFields As Boolean, ByVal blnCreate As Boolean)
        Dim objProperty As Outlook.UserProperty
        objProperty = objItem.UserProperties.Find(strFieldName)
        If objProperty Is Nothing Then
            If Not blnCreate Then Exit Sub
            objProperty = objItem.UserProperties.Add(strFieldName, GetUserPropertyType(intDataType), blnAddToFolderFields)
        End If
        objProperty.Value = varValue
    End Sub

    Private Function GetUserPropertyType(ByVal intDataType As VariantType) As Outlook.OlUserPropertyType
        Select Case intDataType
            Case VariantType.Date
                Return Outlook.OlUserPropertyType.olDateTime
            Case VariantType.Boolean
                Return Outlook.OlUserPropertyType.olYesNo
            Case VariantType.Integer, VariantType.Short, VariantType.Long, VariantType.Double, VariantType.Single, VariantType.Decimal
                Return Outlook.OlUserPropertyType.olNumber
            Case Else
                Return Outlook.OlUserPropertyType.olText
        End Select
    End Function

    ''' <summary>
    ''' Starts a send/receive of all accounts, so a mail just sent leaves the Outbox.
    ''' </summary>
    Public Sub ClickSendReceiveButtonInOutlook()
        On Error Resume Next
        ounCurrNameSpace.SendAndReceive(False)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' A 64-bit process hosts a 64-bit Outlook.
    ''' </summary>
    Public Function IsOutlook64Bit() As Boolean
        Return Environment.Is64BitProcess
    End Function

    ''' <summary>
    ''' The item type of the folder open in the explorer; a mail folder when there is none.
    ''' </summary>
    Public Function GetOutlookFolderType() As enDefaultFolderMode
        On Error Resume Next
        Select Case oua.ActiveExplorer.CurrentFolder.DefaultItemType
            Case Outlook.OlItemType.olAppointmentItem
                Return enDefaultFolderMode.AppointmentFolder
            Case Outlook.OlItemType.olTaskItem
                Return enDefaultFolderMode.TaskFolder
            Case Outlook.OlItemType.olJournalItem
                Return enDefaultFolderMode.JournalFolder
            Case Outlook.OlItemType.olContactItem
                Return enDefaultFolderMode.ContactFolder
        End Select
        Return enDefaultFolderMode.MailFolder
    End Function
End Module
