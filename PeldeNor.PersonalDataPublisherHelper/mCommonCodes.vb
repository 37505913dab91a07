#Region "Imports"
Imports Microsoft.Win32
Imports Outlook = Microsoft.Office.Interop.Outlook
#End Region
Public Module mCommonCodes
    Public blnEnterpriseVersion As Boolean = False
    Public Sub subEnd()

    End Sub


    ''' <summary>
    ''' Compared case-insensitively with folder names.
    ''' </summary>
    Public Const PUBLISHED_SUB_FOLDER As String = "Published Items"
    ''' <summary>
    ''' Removes every "{...}" block from the subject and writes the subject back. Example: "Re {12}
    ''' hello {7}" becomes "Re  hello ". A "{" with no later "}" is left in place.
    ''' </summary>
    Public Sub EmptyTicketIDEntryInSubject(ByRef objOutlookItem As Object)
        'Purpose: Empty the Ticket Title Enteries from the Subject
        'Inputs: Mail Subject
        'Date: 8/23/2012
        On Error GoTo ErrorHandler
        Dim lintIndex As Integer
        Dim strSubject As String
        Dim strTemp As String
        Dim objSubjectPart As Object
        ' From here errors are skipped rather than sent to ErrorHandler, so an item whose Subject
        ' cannot be read or set is left as it was.
        On Error Resume Next
        strSubject = objOutlookItem.Subject
        Err.Clear()
        If strSubject <> "" Then
            '-----------------------
            Dim strSubjectsStream = Split(strSubject, "{")
            ' UBound above zero means at least one "{" was found.
            If UBound(strSubjectsStream) > 0 Then
                'There is more then one enteries for
                For Each objSubjectPart In strSubjectsStream
                    ' Each part after a split holds the text that followed a "{", so its first "}"
                    ' ends that block; strTemp keeps the "}" so the Replace removes the whole
                    ' "{...}".
                    lintIndex = InStr(objSubjectPart, "}")
                    If lintIndex > 0 Then
                        'Start Replacing the tickets
                        strTemp = Left(objSubjectPart, lintIndex)
                        strSubject = Replace(strSubject, "{" & strTemp, "")
                    End If
                Next
            End If
            '---------------------------
            objOutlookItem.Subject = strSubject

        End If
        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailManager.EmptyTicketIDEntryInSubject")

    End Sub
    ''' <summary>
    ''' Returns Nothing when the key is not in the dictionary.
    ''' </summary>
    Public Function GetConfigureObjectFromDictionary(ByVal strKey As String, ByVal objLists As cConfiguredLists) As cConfiguredList
        Dim objConfiguredList As cConfiguredList = Nothing
        If objLists.DicList.ContainsKey(strKey) Then
            objConfiguredList = objLists.DicList(strKey)

        End If
        Return objConfiguredList


    End Function
    ''' <summary>
    ''' A mapping whose SharePointField is blank or only spaces counts as unmapped.
    ''' </summary>
    Public Function TotalMappedFieldsCount(ByVal objMappings As cMappings) As Integer
        On Error GoTo ErrorHandler
        Dim intCount As Integer = 0

        For Each objFieldMapping As cMapping In objMappings.dicList.Values
            If Trim(objFieldMapping.SharePointField) <> "" Then
                intCount = intCount + 1
            End If
        Next

        TotalMappedFieldsCount = intCount
        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmMapping.TotalMappedFieldsCount")
    End Function

    ''' <summary>
    ''' Returns the value made safe for the given type; the default Char type is handled as a
    ''' string. Types not listed in the Select return Nothing.
    ''' </summary>
    Function fNZ(ByVal varValue As Object, Optional ByVal intDataType As VariantType = VariantType.Char, Optional ByVal dbFormat As Boolean = False) As Object
        On Error GoTo ErrorHandler
        Select Case intDataType
            '------------------------------------
            Case VariantType.String, VariantType.Char ' strings
                '------------------------------------
                If IsDBNull(varValue) Then
                    fNZ = ""
                Else
                    fNZ = CStr(varValue)
                End If
                '------------------------------------
            Case VariantType.Short, VariantType.Integer, VariantType.Double, VariantType.Currency, VariantType.Decimal, VariantType.Byte, VariantType.Long 'numeric
                '------------------------------------
                If IsDBNull(varValue) Then
                    fNZ = 0
                Else
                    If Not IsNumeric(varValue) Then
                        varValue = 0
                    End If
                    ' The original value is returned, not a converted number, so a numeric string
                    ' such as "12" comes back as the string "12".
                    fNZ = varValue
                End If
                '------------------------------------
            Case VariantType.Date 'dates
                '------------------------------------
                If Not IsDBNull(varValue) Then
                    If IsDate(varValue) Then
                        ' A date with year 1 is the unassigned Date value, so it is treated as
                        ' null like an unparsable date.
                        If Year(CDate(varValue)) = 1 Then
                            fNZ = GetNullObject(dbFormat)
                        Else
                            fNZ = varValue
                        End If
                    Else
                        fNZ = GetNullObject(dbFormat)
                    End If
                End If
            Case VariantType.Boolean ' boolean
                If IsDBNull(varValue) Then
                    fNZ = False
                Else
                    ' From here a failed conversion such as CBool("abc") yields False instead of
                    ' reaching ErrorHandler.
                    On Error Resume Next
                    fNZ = CBool(varValue)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        fNZ = False
                    End If
                End If
        End Select
        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DB.NullSafeValue")
    End Function
    ''' <summary>
    ''' Returns DBNull.Value when dbFormat is True, otherwise Nothing.
    ''' </summary>
    Function GetNullObject(ByVal dbFormat As Boolean) As Object
        'Used to decide if value should be written in as Empty or DBNull for NULL
        '*****************************************************************
        If dbFormat Then

            GetNullObject = DBNull.Value
        Else

            GetNullObject = Nothing
        End If
    End Function

    ''' <summary>
    ''' Values from the registry are used only when both name and email are set; if either is still
    ''' empty, GetCurrentUser fills them.
    ''' </summary>
    Public Sub subGetCurrentUserSP()
        'Purpose: Get the Current User and set
        'Inputs: None
        'Outputs: Sets the Value for strCurrentUserName and strCurrentUserEmail
        'Date: 8/25/2012
        On Error Resume Next

        If objRegistrySettings Is Nothing Then
            objRegistrySettings = New cGlobalSettings
            Call objRegistrySettings.ReadSettings(False)
        End If

        If objRegistrySettings.MyUserName <> "" And objRegistrySettings.MyUserEmail <> "" Then
            strCurrentUserName = objRegistrySettings.MyUserName
            strCurrentUserEmail = objRegistrySettings.MyUserEmail
        End If
        If strCurrentUserName = "" Or strCurrentUserEmail = "" Then
            Call GetCurrentUser(strCurrentUserName, strCurrentUserEmail, "", "")
        End If
        Err.Clear()
    End Sub
    Public Function GetTicketURLToEmbedToMail(ByVal TicketID As String, ByVal strSiteUrL As String, ByVal strListName As String) As String
        'Purpose: Build the display form URL of the Ticket in the SharePoint List
        'Inputs: TicketID, Site URL and List Name
        'Date: 8/21/2012
        On Error GoTo ErrorHandler
        Dim strURL As String = ""
        Dim strNewListNameOptimized As String
        strNewListNameOptimized = FilterOutSymbolsFromListName(strListName)
        strURL = fncClearEndSlash(strSiteUrL) & "/Lists/" & strNewListNameOptimized & "/DispForm.aspx?ID=" & TicketID
        GetTicketURLToEmbedToMail = Replace(strURL, " ", "%20")
        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailManager.GetTicketURLToEmbedToMail")

    End Function
    ''' <summary>
    ''' Removes every listed symbol, including those the table calls valid; letters, digits and
    ''' spaces are kept. Example: "Q&amp;A - Log" gives "QA  Log".
    ''' </summary>
    Public Function FilterOutSymbolsFromListName(ByVal strListName As String) As String
        On Error Resume Next
        Dim strNewListNameOptimized As String
        strNewListNameOptimized = strListName
        'Filter ListName Replacing the Symbols for Folder path
        'CHARACTER       # MEANING
        'A-Z             26 English (capital) letters
        'a-z             26 English (small) letters
        '0-9             10 Numerical digits

        '     . Invalid; only one is allowed at the end of the file name.
        '     - Valid.
        '     : Invalid; acceptable only between the drive letter and path name to indicate the root path of the drive.
        '     ; Valid.
        '     ' Valid.
        '     " Invalid; reserved as string delimiters.
        '     / Invalid; used to denote switches or options for a command.
        '     \ Invalid; acceptable only to indicate the root path.
        '     ? Invalid; may be used to specify a single character within a name.
        '     ! Valid.
        '     ~ Valid.
        '     ` Valid.
        '     @ Valid.
        '     # Valid.
        '     $ Valid.
        '     % Valid.
        '     ^ Valid.
        '     & Valid.
        '     * Invalid; may be used to represent multiple characters within a name.
        '     ( Valid.
        '     ) Valid.
        '     + Valid.
        '     = Valid.
        '     | Invalid; may not appear in a name.
        '     [ Valid.
        '     ] Valid.
        '     { Valid.
        '     } Valid.

        strNewListNameOptimized = Replace(strNewListNameOptimized, ".", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "-", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, ":", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, ";", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "'", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, """", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "/", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "\", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "?", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "!", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "~", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "`", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "@", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "#", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "$", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "^", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "&", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "%", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "*", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "(", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, ")", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "+", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "=", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "|", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "[", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "]", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "{", "")
        strNewListNameOptimized = Replace(strNewListNameOptimized, "}", "")
        Return strNewListNameOptimized
    End Function
    ''' <summary>
    ''' Reads the credentials stored by SaveCredential; both must derive the registry section the
    ''' same way or the stored values will not be found.
    ''' </summary>
    Public Sub ReadCredential(ByVal strSiteAndListPath As String)
        Dim strRootSiteURL As String
        strRootSiteURL = GetRootSiteURL(strSiteAndListPath)
        On Error GoTo ErrorHandler
        strRootSiteURL = EncodeFolderPath(strRootSiteURL)
        UserName = fncDecrypt(Trim(ReadSettingFromRegistry(strRootSiteURL, "UName")))
        Password = fncDecrypt(Trim(ReadSettingFromRegistry(strRootSiteURL, "PWord")))
        ' A missing or empty AuMode value reads as "0".
        AuthenticationMode = Trim(ReadSettingFromRegistry(strRootSiteURL, "AuMode", "0"))
        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ReadCredential")
    End Sub
    ''' <summary>
    ''' Values are trimmed before encryption and stored under the encoded root site URL.
    ''' </summary>
    Public Sub SaveCredential(ByVal ListSiteURL As String)
        On Error GoTo ErrorHandler
        Dim strRootSiteURL As String
        strRootSiteURL = GetRootSiteURL(ListSiteURL)
        strRootSiteURL = EncodeFolderPath(strRootSiteURL)
        WriteSettingToRegistry(strRootSiteURL, "UName", fncEncrypt(Trim(UserName)))
        WriteSettingToRegistry(strRootSiteURL, "PWord", fncEncrypt(Trim(Password)))
        WriteSettingToRegistry(strRootSiteURL, "AuMode", AuthenticationMode)
        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "SaveCredential")
    End Sub

    Private Function AddHTTPToSite(ByVal strRawURL As String) As String
        Dim strReturnSite As String
        On Error Resume Next
        strReturnSite = strRawURL
        'Add trailing slash
        If Right(strReturnSite, 1) <> "/" Then strReturnSite = strReturnSite & "/"
        strReturnSite = LCase(strReturnSite)
        ' A result shorter than 8 characters exits before the return value is set, so Nothing is
        ' returned.
        If Len(strReturnSite) < 8 Then Exit Function
        'Check if ht, add it...
        If Left(strReturnSite, 7) <> "http://" Then
            If Left(strReturnSite, 8) <> "https://" Then

                strReturnSite = "http://" & strReturnSite

            End If
        End If
        AddHTTPToSite = strReturnSite
        Err.Clear()
    End Function
    ''' <summary>
    ''' Cuts a site or list URL down to scheme and host, so every list on one host shares one
    ''' credential entry.
    ''' </summary>
    Private Function GetRootSiteURL(ByVal strRawSite As String) As String
        Dim lngPos As Integer
        Dim strReturnSite As String
        On Error Resume Next
        strReturnSite = AddHTTPToSite(strRawSite)
        lngPos = InStr(9, strReturnSite, "/")
        If lngPos > 0 Then
            strReturnSite = Left(strReturnSite, lngPos)
        End If
        GetRootSiteURL = strReturnSite
        Err.Clear()
    End Function

    ''' <summary>
    ''' A backslash would be read as a registry subkey separator, so it becomes "*"; forward slashes
    ''' are allowed in key names and are kept.
    ''' </summary>
    Public Function EncodeFolderPath(ByVal strPath As String) As String
        Dim strTemp As String
        strTemp = Replace(strPath, "\", "*")
        EncodeFolderPath = strTemp

    End Function

    ''' <summary>
    ''' Writes under HKEY_CURRENT_USER; an empty section writes to the base key itself.
    ''' </summary>
    Public Sub WriteSettingToRegistry(ByVal strSection As String, ByVal strFieldName As String, ByVal strValue As String)
        On Error Resume Next
        Dim strKey As String
        If strSection = "" Then
            strKey = "Software\PeldeNor\DPOS"
        Else
            strKey = "Software\PeldeNor\DPOS\" & strSection
        End If
        WriteToRegistry(RegistryHive.CurrentUser, strKey, strFieldName, strValue)
        Err.Clear()
        Exit Sub
    End Sub

    ''' <summary>
    ''' A missing value and a stored empty string both return byDefaultVal, so the two cannot be
    ''' told apart.
    ''' </summary>
    Public Function ReadSettingFromRegistry(ByVal strSection As String, ByVal strFieldName As String, Optional ByVal byDefaultVal As String = "") As String
        Dim strKey As String
        Dim strTemp As String
        If strSection = "" Then
            strKey = "Software\PeldeNor\DPOS"
        Else
            strKey = "Software\PeldeNor\DPOS\" & strSection
        End If
        On Error Resume Next
        strTemp = ReadFromRegistry(RegistryHive.CurrentUser, strKey, strFieldName, "")
        If strTemp = "" Then strTemp = byDefaultVal
        ReadSettingFromRegistry = strTemp
        Err.Clear()
        Exit Function
    End Function


    Public Function DeleteCommonRegistryKey(ByVal strListRegistryKey As String) As Boolean
        On Error Resume Next
        Dim blnTemp As Boolean = False
        Dim strKey As String = "Software\PeldeNor\DPOS\" & EncodeFolderPath(strListRegistryKey)
        blnTemp = DeleteKey(RegistryHive.CurrentUser, strKey)
        Err.Clear()
        Return blnTemp

    End Function
    ''' <summary>
    ''' Unlike DeleteCommonRegistryKey, the key is nested under the encoded strRootFolderPath, which
    ''' must be set before the call.
    ''' </summary>
    Public Function DeleteRegistryKey(ByVal strListRegistryKey As String) As Boolean

        On Error Resume Next
        Dim blnTemp As Boolean = False
        Dim strKey As String = "Software\PeldeNor\DPOS\" & EncodeFolderPath(strRootFolderPath) & "\" & EncodeFolderPath(strListRegistryKey)
        blnTemp = DeleteKey(RegistryHive.CurrentUser, strKey)
        Err.Clear()
        Return blnTemp

    End Function

    ''' <summary>
    ''' Removes one trailing "/" or "\" only; "a//" gives "a/".
    ''' </summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String
        On Error Resume Next
        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            fncClearEndSlash = Left(strPath, Len(strPath) - 1)
        Else
            fncClearEndSlash = strPath
        End If
        Err.Clear()


    End Function
    ''' <summary>
    ''' Rnd is in [0,1), so the result runs from Lowerbound to Upperbound - 1. Example: 1 and 10
    ''' give 1 to 9.
    ''' </summary>
    Public Function GetRandom(ByVal Lowerbound As Long, ByVal Upperbound As Long)
        'Purpose:Return a Random Number
        'Inputs: Lowerbound and Upper bound
        'Date: 5/21/2012
        Randomize()
        GetRandom = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)

    End Function
    Public Sub EndProgressDialog()
        On Error Resume Next
        If fProgressDialog IsNot Nothing Then
            fProgressDialog.Close()
            fProgressDialog = Nothing
        End If

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Sends one line to the local pipe "PeldeNor.DPOS"; if no server accepts within 2 seconds the
    ''' message is dropped without an error.
    ''' </summary>
    Public Sub subSendMessage(ByVal strMessage As String)

        Using client As New System.IO.Pipes.NamedPipeClientStream(".", "PeldeNor.DPOS", IO.Pipes.PipeDirection.Out, System.IO.Pipes.PipeOptions.Asynchronous)
            Try
                client.Connect(2000)
            Catch ex As Exception

                Return
            End Try

            ' Disposing the writer flushes the line and closes the pipe, so each message uses its
            ' own connection.
            Using writer As New System.IO.StreamWriter(client)
                writer.WriteLine(strMessage)
            End Using

        End Using
        Exit Sub

    End Sub
    ''' <summary>
    ''' Rewrites "cid:" image references in the HTML body into SharePoint list attachment URLs and
    ''' drops the original head. objSelectedConfigureList must be set before the call.
    ''' </summary>
    Public Function GetCaseBodyOptimizedForSharePoint(ByVal objSafeItem As Object, Optional ByVal strID As String = "") As String
        'Input:
        ' Outlook Case Item Object or Mail item object
        ' Optional the strID that representes the Mail ID, usually the mail Entry ID, to be used in storing the attachments in the sub folders in the SharePoint List
        Dim objAttachment As Object
        Dim strSPlistURL As String
        Dim strTempHTMLBody As String
        Dim strReturnBody As String
        Dim strFIND As String
        On Error GoTo ErrorHandler

        strTempHTMLBody = objSafeItem.HTMLBody

        'optimize the attachment code
        For Each objAttachment In objSafeItem.Attachments
            strFIND = ""
            ' The attachment value read here is what the body references after "cid:"; attachments
            ' without one are skipped.
            strFIND = Trim(objAttachment.Fields(&H3712001E))

            If strFIND <> "" Then
                If strID = "" Then
                    strSPlistURL = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & objSelectedConfigureList.ListName & "/Attachments/" & "**X**" & "/" & objAttachment.filename
                    strTempHTMLBody = Replace(strTempHTMLBody, "cid:" & strFIND, strSPlistURL)
                Else
                    ' The list name is used as given here and is not passed through
                    ' FilterOutSymbolsFromListName.
                    strSPlistURL = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & objSelectedConfigureList.ListName & "/Attachments/" & strID & "/" & objAttachment.filename
                    strTempHTMLBody = Replace(strTempHTMLBody, "cid:" & strFIND, strSPlistURL)

                End If

            End If

        Next
        Dim strPreviousBodyStartBody As String = fncGetFilteredBodyForSP(strTempHTMLBody)
        ' When the body has no "</head>", the whole body comes back and still gets this prefix.
        If strPreviousBodyStartBody <> "" Then strTempHTMLBody = "<html><head><title></title></head>" & strPreviousBodyStartBody
        strReturnBody = strTempHTMLBody
        Return strReturnBody
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "CaseData.GetCaseBodyOptimizedForSharePoint")

    End Function
    ''' <summary>
    ''' Returns everything after the first "&lt;/head&gt;", or the whole document when there is
    ''' none. Example: "&lt;html&gt;&lt;head&gt;x&lt;/head&gt;&lt;body&gt;y" gives "&lt;body&gt;y".
    ''' </summary>
    Public Function fncGetFilteredBodyForSP(ByVal strHTMLDoc As String) As String
        'Purpose: Remove the previous Junk from the HTML body as it is not readable on Sharepoint List.
        ' This may contain Unicode characters mixed with Font style from one source. the source may be MS Office Word.
        ' Word when parse the HTML body with newly typed text causes unreadable characters in the body / appear on Sharepoint list
        ' This function remove such unnecessary text from the body,
        ' This can be modified to add only those styles to the body that we want to have in the final body to be displayed to the users
        '
        'Input: Unmodified HTML Body of the item if found
        'Output: Function returns a modified HTML Body with previous junk from the HTML body as it is not readable on Sharepoint List.
        'Date: 7/27/2011
        On Error GoTo ErrorHandler
        Dim strTempBody As String
        Dim lngIndex As Long
        'working only if there is an HTML Body
        strTempBody = UCase(strHTMLDoc)

        lngIndex = InStr(1, strTempBody, "</HEAD>", vbBinaryCompare)
        If lngIndex = 0 Then
            fncGetFilteredBodyForSP = strHTMLDoc
            Exit Function
        End If

        If lngIndex > 0 Then
            ' 7 is the length of "</HEAD>", so the result starts just after the tag.
            lngIndex = lngIndex + 7
        End If

        strTempBody = Mid(strHTMLDoc, lngIndex)
        fncGetFilteredBodyForSP = strTempBody
        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailConversation.fncGetFilteredBodyForSP")
    End Function
    ''' <summary>
    ''' Returns Nothing for folder types not listed here, which callers take as an unsupported
    ''' folder.
    ''' </summary>
    Public Function GetCommonSharePointListsFolderType(ByVal oufFolder As Outlook.MAPIFolder) As cConfiguredLists
        On Error GoTo ErrorHandler
        Dim objConfiguredListTemp As cConfiguredLists = Nothing
        'Find if the objConfiguredListTemp is Nothing then the folder type is wrong

        Select Case oufFolder.DefaultItemType

            ' Mail and post folders share the same configured lists.
            Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
                objConfiguredListTemp = objRegistrySettings.objConfiguredListsMail

            Case Outlook.OlItemType.olAppointmentItem
                objConfiguredListTemp = objRegistrySettings.objConfiguredListsAppointment

            Case Outlook.OlItemType.olTaskItem
                objConfiguredListTemp = objRegistrySettings.objConfiguredListsTask


            Case Outlook.OlItemType.olJournalItem
                objConfiguredListTemp = objRegistrySettings.objConfiguredListsJournal


            Case Outlook.OlItemType.olContactItem
                objConfiguredListTemp = objRegistrySettings.objConfiguredListsContact


        End Select
        Return objConfiguredListTemp
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Outlook.GetCommonSharePointListsFolderType")
    End Function
    ''' <summary>
    ''' Returns the folder, or Nothing when it cannot be found; lookup errors are skipped.
    ''' </summary>
    Public Function GetOutlookFolderFromStoreIDEntryID(ByVal StoreID As String, ByVal EntryID As String)
        On Error GoTo ErrorHandler
        If ounCurrNameSpace Is Nothing Then
            Call subGetRootCurrent(Outlook.OlDefaultFolders.olFolderCalendar)
        End If
        'create a Outlook Folder
        Dim oufFolder1 As Outlook.MAPIFolder
        If Not ounCurrNameSpace Is Nothing Then
            On Error Resume Next
            'get the folder from entry ID and StoreIDEntry ID
            oufFolder1 = ounCurrNameSpace.GetFolderFromID(EntryID, StoreID)
            Err.Clear()
            If Not oufFolder1 Is Nothing Then
                GetOutlookFolderFromStoreIDEntryID = oufFolder1
            End If
        End If
        oufFolder1 = Nothing
        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "GetOutlookItemFromStoreIDEntryID")

    End Function
    ''' <summary>
    ''' Returns Nothing for folder types not listed.
    ''' </summary>
    Public Function GetDefaultFolderTypeName(ByVal oufFolder As Outlook.MAPIFolder) As String
        'Purpose : returns Name of the Outlook Folder that can hold Outlook Items
        Select Case oufFolder.DefaultItemType

            Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
                Return "Mail or Post Items"
            Case Outlook.OlItemType.olAppointmentItem
                Return "Appointment Items"
            Case Outlook.OlItemType.olTaskItem
                Return "Task Items"

            Case Outlook.OlItemType.olJournalItem
                Return "Journal Items"

            Case Outlook.OlItemType.olContactItem
                Return "Contact Items"


        End Select


    End Function
    ''' <summary>
    ''' Moves or copies a published item according to the saved setting; an item type with no
    ''' configured target folder is left where it is.
    ''' </summary>
    Public Sub CopyMoveProcessedItemToFolder(ByRef ouiItem As Object)
        ' this routine will be called to move copy item after processing to an another user selected folder

        On Error GoTo ErrorHandler
        Dim strFolderPath As String = ""
        Dim ouFolder As Outlook.MAPIFolder = Nothing
        If ouiItem Is Nothing Then

            Exit Sub
        End If
        Select Case objRegistrySettings.intMoveCopyProcessedItemsTo

            Case CopyMoveTo.MovetoCurrentFolderSubfolder, CopyMoveTo.CopytoCurrentFolderSubfolder
                'will put the object in the current folder subfolder
                On Error Resume Next
                ouFolder = ouiItem.Parent
                Err.Clear()
                If ouFolder Is Nothing Then Exit Select

                If objRegistrySettings.intMoveCopyProcessedItemsTo = CopyMoveTo.CopytoCurrentFolderSubfolder Then
                    CopyMoveProcessedItemToSubfolder(ouFolder, ouiItem, False)

                Else
                    CopyMoveProcessedItemToSubfolder(ouFolder, ouiItem, True)

                End If

            Case CopyMoveTo.MovetoOtherMailFolder, CopyMoveTo.CopytoOtherMailFolder
                If TypeOf ouiItem Is Outlook.MailItem Or TypeOf ouiItem Is Outlook.PostItem Then
                    strFolderPath = objRegistrySettings.strMoveProcessedItemsToFolderMail
                ElseIf TypeOf ouiItem Is Outlook.AppointmentItem Then
                    strFolderPath = objRegistrySettings.strMoveProcessedItemsToFolderAppointment
                ElseIf TypeOf ouiItem Is Outlook.TaskItem Then
                    strFolderPath = objRegistrySettings.strMoveProcessedItemsToFolderTask
                ElseIf TypeOf ouiItem Is Outlook.JournalItem Then
                    strFolderPath = objRegistrySettings.strMoveProcessedItemsToFolderJournal
                ElseIf TypeOf ouiItem Is Outlook.ContactItem Then
                    strFolderPath = objRegistrySettings.strMoveProcessedItemsToFolderContact
                End If
                If strFolderPath <> "" Then
                    On Error Resume Next
                    ouFolder = funcFolderFromPath(strFolderPath, True)
                    Dim objItem1 As Object
                    If Not ouFolder Is Nothing Then
                        On Error Resume Next
                        If objRegistrySettings.intMoveCopyProcessedItemsTo = CopyMoveTo.CopytoOtherMailFolder Then
                            objItem1 = Nothing
                            On Error Resume Next
                            ' Outlook's Copy places the duplicate in the source folder, so the
                            ' copy is then moved to the target.
                            objItem1 = ouiItem.Copy
                            If Not objItem1 Is Nothing Then
                                objItem1.Move(ouFolder)

                            End If
                            Err.Clear()
                        Else
                            ouiItem.Move(ouFolder)

                        End If
                        Err.Clear()
                    End If
                End If

        End Select
ExitHandler:
        ouFolder = Nothing
        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "CopyMoveProcessedItemToFolder")
        Resume ExitHandler
    End Sub
    ''' <summary>
    ''' When the item's folder is itself "Published Items", nothing is done, so items never end up
    ''' in nested "Published Items" folders.
    ''' </summary>
    Private Sub CopyMoveProcessedItemToSubfolder(ByRef oufFolder As Outlook.MAPIFolder, ByRef ouiItem As Object, ByVal blnMove As Boolean)
        'Purpose : Finds a subfolder names Published Items and moves all the objects to it
        On Error GoTo ErrorHandler
        Dim oufFolderSubfolder As Outlook.MAPIFolder = Nothing
        If UCase(oufFolder.Name) <> UCase(PUBLISHED_SUB_FOLDER) Then
            'try find the folder

            For Each oufFolderSubfolder In oufFolder.Folders
                If UCase(oufFolderSubfolder.Name) = UCase(PUBLISHED_SUB_FOLDER) Then
                    'OK we have find the folder
                    Exit For
                End If
            Next
            ' If the loop ends without a match, the variable still holds the last subfolder
            ' visited, so the name is checked again before creating the folder.
            If oufFolderSubfolder Is Nothing OrElse UCase(oufFolderSubfolder.Name) <> UCase(PUBLISHED_SUB_FOLDER) Then
                'Try create a new folder
                oufFolderSubfolder = oufFolder.Folders.Add(PUBLISHED_SUB_FOLDER)
            End If
            If Not oufFolderSubfolder Is Nothing Then
                If blnMove Then ' will move the Outlook Item
                    On Error Resume Next
                    ouiItem.Move(oufFolderSubfolder)
                    Err.Clear()
                Else 'will copy the Outlook Item
                    Dim objItem As Object
                    objItem = Nothing
                    On Error Resume Next
                    objItem = ouiItem.Copy
                    If Not objItem Is Nothing Then
                        objItem.Move(oufFolderSubfolder)
                    End If
                    Err.Clear()
                End If
            End If
        End If
        oufFolderSubfolder = Nothing
        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "CopyMoveProcessedItemToSubfolder")
    End Sub

    ''' <summary>
    ''' Shows the progress window only when hiding is not chosen, reusing an existing window.
    ''' </summary>
    Public Sub showProgressDialog()
        ' procedure will display the progress window
        On Error GoTo ErrorHandler
        If objRegistrySettings Is Nothing Then Exit Sub
        If objRegistrySettings.intHideProgressBar = ConsentHideProgressBar.No Then
            If fProgressDialog Is Nothing Then fProgressDialog = New frmProgressDialog()
            fProgressDialog.Show()
        End If
        Exit Sub
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "App.showProgressDialog")
    End Sub

    ''' <summary>
    ''' Replaces separator characters with tokens; DecodeValue reverses them. Text that already
    ''' contains one of these tokens does not come back unchanged.
    ''' </summary>
    Public Function EncodeValue(ByVal strValue As Object) As String
        On Error GoTo ErrorHandler

        Dim strValue1 As String
        strValue1 = strValue
        strValue1 = Replace(strValue1, ":", "_COLON_")
        strValue1 = Replace(strValue1, ";", "_SCOLON_")
        strValue1 = Replace(strValue1, ",", "_COMMA_")
        strValue1 = Replace(strValue1, "|", "_STICK_")
        strValue1 = Replace(strValue1, "-", "_HYPEN_")
        EncodeValue = strValue1

        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Global.EncodeValue")
    End Function

    Public Function DecodeValue(ByVal strValue As Object) As String
        On Error GoTo ErrorHandler

        Dim strValue1 As String
        strValue1 = strValue
        strValue1 = Replace(strValue1, "_COLON_", ":")
        strValue1 = Replace(strValue1, "_SCOLON_", ";")
        strValue1 = Replace(strValue1, "_COMMA_", ",")
        strValue1 = Replace(strValue1, "_STICK_", "|")
        strValue1 = Replace(strValue1, "_HYPEN_", "-")
        DecodeValue = strValue1

        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Global.DecodeValue")
    End Function
    'To make the system useful for most universally  YYYY-MM-DD format will be used as most universal format

    Public Function SafeDateStringValue(ByVal dtDate As Date) As String
        'Purpose: Function is used to format the date  to be displayed as YYYY-MM-DD inside the Software
        'Input: Raw Date without checking if it is null or not
        'Output: Simple String in the YYYY-MM-DD format or "" if the date is not in a correct format to be converted to SQL String date
        'Date: 4/6/2011

        Dim strReturnDate As String
        ' Years 1, 1899 and 4501 are treated as no date and give an empty string.
        If Year(dtDate) = 1899 Or Year(dtDate) = 4501 Or Year(dtDate) = 1 Then
            strReturnDate = ""
        Else
            strReturnDate = ToTeamTimeSheetDateFormat(dtDate)
        End If
        SafeDateStringValue = strReturnDate
    End Function
    Public Function ToTeamTimeSheetDateFormat(ByVal dtDate As Date) As String
        'Purpose: Convert the date into unique universal YYYY-MM-DD format
        'Imputs: dtDate as Date VBA Object
        'Outputs: Returns String with YYYY-MM-DD format
        'Updated : 8/8/2011

        On Error GoTo ErrorHandler
        Dim Temp As String
        Dim strReturnString As String

        ' Month and day are not zero-padded: 5 August 2012 gives "2012-8-5", so these strings do
        ' not sort in date order.
        Temp = CStr(Year(dtDate)) & "-" & Month(dtDate) & "-" & dtDate.Day
        strReturnString = Temp
        ToTeamTimeSheetDateFormat = strReturnString
        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Global.ToTeamTimeSheetDateFormat")
    End Function
    Public Function FromTeamTimeSheetDateFormat(ByVal strDate As String) As Date
        'Purpose: Convert the Unique universal YYYY-MM-DD format into simple DATE object
        'Imputs: strDate as String
        'Outputs: As date object
        'Updated : 8/8/2011
        On Error GoTo ErrorHandler
        Dim strTempSplit
        ' Empty input or fewer than three parts returns the default Date with year 1, which
        ' SafeDateStringValue and fNZ treat as no date.
        If Trim(strDate) = "" Then Exit Function

        strTempSplit = Split(strDate, "-")
        If UBound(strTempSplit) <= 1 Then Exit Function
        ' Parts beyond the third are ignored, and DateSerial rolls over out-of-range parts:
        ' "2012-13-1" gives 1 January 2013.
        FromTeamTimeSheetDateFormat = DateSerial(strTempSplit(0), strTempSplit(1), strTempSplit(2))

        Exit Function
ErrorHandler:
        Call modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Global.FromTeamTimeSheetDateFormat")
    End Function
    Public Function GetDateFromString(ByVal strDate As String) As Date
        'Purpose: Convert the Unique universal YYYY-MM-DD format into simple DATE object
        'Imputs: strDate as String
        'Outputs: As date object
        'Updated : 8/8/2011
        Return FromTeamTimeSheetDateFormat(strDate)
    End Function
End Module
