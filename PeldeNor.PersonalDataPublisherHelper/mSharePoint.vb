' Builds CAML fragments (field definitions and batch Method elements) for a SharePoint list and
' runs item create, update and delete requests through cSharePointConnection. Outlook attachments
' are moved to SharePoint through a temporary folder. CopyAttachmentsToTicket saves an item's
' attachments there and fills a dictionary keyed by lower-cased file name.
' PerformSharePointOperation then uploads the dictionary's files and deletes each temp file once
' it is sent. Every connection takes its site, list name and GUID from objSelectedConfigureList,
' so that object must be set before any request is made. In the CAML templates an asterisk stands
' for a double quote and is swapped in by Replace at the end, so an asterisk inside a name or
' value also turns into a quote.
Imports System.IO
Imports PeldeNor.PersonalDataPublisherHelper.modErrorHandling
Imports System.Xml
Imports Point = FarPoint.Win.Spread.Model.Point
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports FarPoint.Win.Spread
Imports Microsoft.VisualBasic.FileIO
Imports System.Text.RegularExpressions
Imports System.Text

Public Module mSharePoint

    Public Const CONST_NEW_FIELD = "[NEW LIST FIELD]"
    Public colCaseFields As cOutlookFields

    Public Const CONST_CONTAINS = "Contains"
    Public RememberCredential As Boolean = False
    ''' <summary>
    ''' Custom .NET format in which T and Z are not specifiers and are written as literal letters,
    ''' and no time zone conversion is done, so a local time of 14:07:09 is written as
    ''' ...T14:07:09Z.
    ''' </summary>
    Public Const SHAREPOINT_DATE_FORMAT = "yyyy-MM-ddTHH:mm:ssZ"
    Public UserName As String
    Public Password As String
    Public Const TTS_SETTINGS_LIST = "TeamPublisherSettings"
    ''' <summary>
    ''' Placeholder token that may appear in a body value. UpdateCaseBodyInSharePoint replaces each
    ''' occurrence with the item ID, so text built before the ID existed can refer to it.
    ''' </summary>
    Public Const CASE_ID_CID = "**X**"

    Public AuthenticationMode As SPAuthenticationMode
    Public Cancelled As Boolean = False

    Public Enum SPAuthenticationMode
        Auto
        NTLM
        Forms
        Office365
    End Enum

    Public blnNotEnoughCredential As Boolean = False

    ''' <summary>
    ''' Formats a date in SHAREPOINT_DATE_FORMAT. The return type is not declared, so callers
    ''' receive the string typed as Object.
    ''' </summary>
    Public Function GetSharePointDate(ByVal dtDate As Date)
        Return Date.Parse(dtDate).ToString(SHAREPOINT_DATE_FORMAT)
    End Function

    ''' <summary>
    ''' Wraps a type and display name in a bare Field element, with asterisks replaced by quotes.
    ''' For example, ("Due", "DateTime") gives &lt;Field Type="DateTime" DisplayName="Due"/&gt;, but
    ''' a field name containing an asterisk would come out with a stray quote.
    ''' </summary>
    Public Function NewSharePointField(ByVal FieldName As String, ByVal DataType As String) As String
        Dim ReturnValue As String
        Dim Temp As String
        Temp = Replace("<Field Type=*" & DataType & "* DisplayName=*" & FieldName & "*/>", "*", Chr(34))
        ReturnValue = Temp
        NewSharePointField = ReturnValue
    End Function

    ''' <summary>
    ''' Looks up the SharePoint column mapped to an Outlook field name through the selected
    ''' configuration list's Mappings. With no list selected it returns an empty string.
    ''' LookUpFieldMultipleValues and NewFieldSP use it to find the column behind "Subject".
    ''' </summary>
    Public Function GetSharePointFieldName(strOutlookFieldName As String) As String
10:     Dim strReturn As String = ""

20:     On Error GoTo L0

30:     If Not objSelectedConfigureList Is Nothing Then
40:         strReturn = objSelectedConfigureList.Mappings.GetSharePointField(strOutlookFieldName)

50:     End If
60:     GetSharePointFieldName = strReturn
70:     Exit Function

' Error path used throughout this module: the failure is reported to subGlobalErrorHandler with
' the line label from Erl, and the function then ends without assigning a result.
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "GetSharePointFieldName")
    End Function

    ''' <summary>
    ''' Cuts an absolute list URL down to the part starting at "/lists/", matched without regard to
    ''' case, and lower-cases the result. For "X/Sub/Lists/Tasks/View.aspx", InStr finds the slash
    ''' at position 6, Right keeps the last 21 characters, and the result is
    ''' "/lists/tasks/view.aspx". A URL without "/lists/" is returned whole, but still lower-cased.
    ''' </summary>
    Public Function GetListViewURLRelative(ByVal strRawUrl As String) As String
10:     On Error GoTo L0
        Dim intIndex As Integer
20:     Dim strValue As String = ""

        'Currently, the assumption is, and this was tested in previous testing, that the URL is absolute
        'within the server collection, not reflecting that the list view or list may be in a subsite.
        'Therefore there is no need to add an array for relative subsites here.
90:     intIndex = InStr(LCase(strRawUrl), "/lists/")
100:    If intIndex > 0 Then
110:        strValue = Right(strRawUrl, Len(strRawUrl) - (intIndex - 1))
120:    End If
130:    If strValue = "" Then strValue = strRawUrl
140:    GetListViewURLRelative = LCase(strValue)
150:    Exit Function

L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.GetListViewURLRelative")
    End Function

    ''' <summary>
    ''' Maps an Outlook data type name to the SharePoint field type used in CAML. The match is exact
    ''' and case-sensitive, "Numeric" and "Integer" both become "Number", and any other name gives
    ''' an empty string. This function has no error handler.
    ''' </summary>
    Public Function GetEquivalentSharePointDataType(ByVal strOutlookDataType As String) As String
10:     Dim strReturn As String = ""

20:     Select Case strOutlookDataType
            Case "Yes/No"
30:             strReturn = "Boolean"

40:         Case "Text"
50:             strReturn = "Text"

60:         Case "Date/Time"
70:             strReturn = "DateTime"

80:         Case "Numeric", "Integer"
90:             strReturn = "Number"

100:        Case "Currency"
110:            strReturn = "Currency"

120:        Case "Note"
130:            strReturn = "Note"

150:        Case "Choice"
160:            strReturn = "Choice"

170:        Case "User"
180:            strReturn = "User"

190:        Case "LookupMulti"
200:            strReturn = "LookupMulti"

        End Select

210:    GetEquivalentSharePointDataType = strReturn

    End Function

    ''' <summary>
    ''' Builds a Method element defining a Choice field that does not accept fill-in values. VarList
    ''' must be an array, because UBound is taken on it. An empty array (UBound -1) leaves out the
    ''' CHOICES block, and each choice is inserted as is, without entity encoding. For example,
    ''' ("Pri", "Priority", {"Low", "High"}) yields one Field with two CHOICE children.
    ''' </summary>
    Public Function ChoicesValuesSP(strName As String, strDisplayName As String, ByVal VarList As Object) As String

10:     Dim strResult As String
20:     Dim strChoice As String
30:     On Error GoTo L0
40:     Dim strFillInChoice As String = "FillInChoice=*FALSE*"
        Dim ReturnValue As String
        'set CAML
50:     ReturnValue = "<Method ID=*1*>"
60:     ReturnValue = ReturnValue & "<Field Type=*Choice* Name=*" & strName & "* DisplayName=*" & strDisplayName & "* " & strFillInChoice & " Required=*FALSE* FromBaseType=*TRUE*>"
70:     If UBound(VarList) <> -1 Then
80:         ReturnValue = ReturnValue & "<CHOICES>"
100:        For Each strChoice In VarList
110:            ReturnValue = ReturnValue & "<CHOICE>" & strChoice & "</CHOICE>"
120:        Next strChoice
130:        ReturnValue = ReturnValue & "</CHOICES>"
140:    End If
150:    ReturnValue = ReturnValue & "</Field></Method>"
160:    strResult = Replace(ReturnValue, "*", Chr(34))
170:    Return strResult
' Reached only when something fails before the Return above. strResult is still unassigned at that
' point, so the caller gets Nothing.
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mSharePoint.ChoicesValuesSP")
        Return strResult
    End Function

    ''' <summary>
    ''' Builds a Method element defining a ten-line Note field. By default it is rich text in
    ''' FullHtml mode; passing blnPlainNote True drops the rich-text setting for plain text.
    ''' </summary>
    Public Function NoteFieldRTF(ByVal strName As String, ByVal strDisplayName As String, Optional blnPlainNote As Boolean = False) As String
10:     Dim strResult As String
        Dim ReturnValue As String
20:     On Error GoTo L0

30:     ReturnValue = "<Method ID=*1*>"
40:     If Not blnPlainNote Then
50:         ReturnValue = ReturnValue & "<Field Type=*Note* Name=*" & strName & "* DisplayName=*" & strDisplayName & _
              "* RichText=*TRUE* RichTextMode=*FullHtml* NumLines=*10* Required=*FALSE* />"
60:     Else
70:         ReturnValue = ReturnValue & "<Field Type=*Note* Name=*" & strName & "* DisplayName=*" & strDisplayName & _
                 "* RichText=*FALSE* NumLines=*10* Required=*FALSE* />"
80:     End If
90:     ReturnValue = ReturnValue & "</Method>"
100:    strResult = Replace(ReturnValue, "*", Chr(34))
110:    Return strResult
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.NoteFieldRTF")
        Return strResult
    End Function

    ''' <summary>
    ''' Builds a multi-value lookup field that points at the same list (List=Self) and shows the
    ''' column mapped to the Outlook "Subject" field. If no configuration list is selected,
    ''' ShowField is written empty.
    ''' </summary>
    Public Function LookUpFieldMultipleValues(ByVal strName As String, ByVal strDisplayName As String) As String
10:     Dim strResult As String
        Dim ReturnValue As String
        Dim strSubject As String
20:     On Error GoTo L0
30:     ReturnValue = "<Method ID=*1*>"
40:     strSubject = GetSharePointFieldName("Subject")
50:     ReturnValue = ReturnValue & "<Field Type=*LookupMulti* Name=*" & strName & "* DisplayName=*" & strDisplayName & _
                             "* Required=*FALSE* Mult=*TRUE* List=*Self* ShowField=*" & strSubject & "* StaticName=*" & strName & "* />"
60:     ReturnValue = ReturnValue & "</Method>"
70:     strResult = Replace(ReturnValue, "*", Chr(34))
80:     Return strResult
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.LookUpFieldMultipleValues")
        Return strResult
    End Function


    ''' <summary>
    ''' Builds a person field definition that allows several values (Mult=TRUE). An empty display
    ''' name falls back to the internal name before the element is built.
    ''' </summary>
    Public Function UserField(ByVal strName As String, ByVal strDisplayName As String) As String
20:     On Error GoTo L0

30:     If strDisplayName = "" Then strDisplayName = strName

40:     Dim ReturnValue As String = "<Method ID=*1*>"

50:     ReturnValue = ReturnValue & "<Field Type=*User* Name=*" & strName & _
                        "* DisplayName=*" & strDisplayName & _
                        "* AllowDeletion=*TRUE* Sealed=*FALSE* Mult=*TRUE*/>"

60:     ReturnValue = ReturnValue & "</Method>"
70:     UserField = Replace(ReturnValue, "*", Chr(34))

80:     Exit Function

L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.UserField")

    End Function
    ''' <summary>
    ''' Same markup as UserField, but with type UserMulti and no display-name fallback, so an empty
    ''' strDisplayName is written as DisplayName="".
    ''' </summary>
    Public Function UserMultiField(ByVal strName As String, ByVal strDisplayName As String) As String
20:     On Error GoTo L0

30:     Dim ReturnValue As String = "<Method ID=*1*>"

40:     ReturnValue = ReturnValue & "<Field Type=*UserMulti* Name=*" & strName & _
                        "* DisplayName=*" & strDisplayName & _
                        "* AllowDeletion=*TRUE* Sealed=*FALSE* Mult=*TRUE*/>"
50:     ReturnValue = ReturnValue & "</Method>"
60:     UserMultiField = Replace(ReturnValue, "*", Chr(34))

70:     Exit Function

L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.UserMultiField")

    End Function

    ''' <summary>
    ''' General field builder that picks attributes by DataType, with ID going into the Method
    ''' element. A Name attribute equal to the display name is added only when
    ''' blnSameNameAndDisplayName is True, except in the LookupMulti branch, which always sets it.
    ''' User and UserMulti always get Mult=TRUE, Note chooses rich or plain text from blnPlainNote,
    ''' and every other type gets only the deletion and sealing attributes.
    ''' </summary>
    Public Function NewFieldSP(ByVal FieldName As String, ByVal DataType As String, Optional ID As Integer = 1, Optional blnSameNameAndDisplayName As Boolean = False, Optional blnPlainNote As Boolean = False) As String

20:     Dim strNameAndDisplayName As String = ""

30:     If blnSameNameAndDisplayName Then
40:         strNameAndDisplayName = " Name=*" & FieldName & "*"

50:     End If

60:     On Error GoTo L0
        Dim ReturnValue As String

70:     ReturnValue = "<Method ID=*" & ID & "*>"

80:     If DataType = "LookupMulti" Then
            ' Here Name, StaticName and DisplayName are all FieldName whatever
            ' blnSameNameAndDisplayName says. The lookup shows the column mapped to the Outlook
            ' "Subject" field.
            Dim strListName As String
90:         strListName = GetSharePointFieldName("Subject")
100:        ReturnValue = ReturnValue & "<Field Type=*LookupMulti* DisplayName=*" & FieldName & "* Required=*FALSE* Mult=*TRUE* List=*Self* ShowField=*" & strListName & "* StaticName=*" & FieldName & "* Name=*" & FieldName & "* />"

110:    ElseIf DataType = "Note" Then
120:        Dim strRichText As String
130:        If Not blnPlainNote Then
140:            strRichText = "RichText=*TRUE* RichTextMode=*FullHtml*"
150:        Else
160:            strRichText = "RichText=*FALSE*"
170:        End If

180:        ReturnValue = ReturnValue & "<Field Type=*Note* " & strNameAndDisplayName & " DisplayName=*" & FieldName & "* " & strRichText & " Required=*FALSE* />"

190:    ElseIf DataType = "User" Or DataType = "UserMulti" Then
200:        ReturnValue = ReturnValue & "<Field Type=*" & DataType & "*" & strNameAndDisplayName & " DisplayName=*" & FieldName & "* AllowDeletion=*TRUE* Sealed=*FALSE* Mult=*TRUE*/>"

210:    Else
220:        ReturnValue = ReturnValue & "<Field Type=*" & DataType & "*" & strNameAndDisplayName & " DisplayName=*" & FieldName & "* AllowDeletion=*TRUE* Sealed=*FALSE* />"
230:    End If

240:    ReturnValue = ReturnValue & "</Method>"
250:    ReturnValue = Replace(ReturnValue, "*", Chr(34))
260:    NewFieldSP = ReturnValue

270:    Exit Function

L0:
280:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePoint.NewField")
    End Function


    ''' <summary>
    ''' Reads a whole file into a byte array, using the length FileInfo reports beforehand.
    ''' PerformSharePointOperation uses it to supply attachment content to AddAttachment.
    ''' </summary>
    Public Function FileToByte(ByVal fname As String) As Byte()
10:     On Error GoTo L0
        Dim bReturn As Byte()
20:     Dim myFile As System.IO.FileInfo = New System.IO.FileInfo(fname)

30:     Dim numBytes As Long = myFile.Length
40:     Dim fsrc_jm As New System.IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
50:     Dim brjm As New System.IO.BinaryReader(fsrc_jm)
60:     bReturn = brjm.ReadBytes(numBytes)

70:     brjm.Close()
80:     fsrc_jm.Close()
90:     Return bReturn
' On any failure the user sees a message box and the function returns Nothing instead of bytes.
L0:
100:    MsgBox("File error: " & Err.Description)
    End Function
    '-- encodes HTML for XML encapsulation
    Public Function fncHTMLEncode(ByVal strToEncode As String) As String
10:     On Error Resume Next
20:     Dim strTemp As String
30:     strTemp = strToEncode
40:     strTemp = Replace(strTemp, "&", "&amp;")
50:     strTemp = Replace(strTemp, "<", "&lt;")
60:     strTemp = Replace(strTemp, ">", "&gt;")

70:     fncHTMLEncode = strTemp
80:     Err.Clear()
    End Function
    ''' <summary>
    ''' Produces one batch Field element whose value is entity-encoded, while the field name is
    ''' inserted raw. For example, ("Title", "A&lt;B") gives &lt;Field Name
    ''' ="Title"&gt;A&amp;lt;B&lt;/Field&gt;. The ampersand is encoded before the angle brackets so
    ''' that the entities produced for them are not encoded a second time.
    ''' </summary>
    Public Function fncAddField(ByVal strFieldName As String, ByVal strValue As String) As String

10:     Dim strField As String

20:     strField = "<Field Name" & " =" & Chr(34) & strFieldName & Chr(34) & ">"

30:     strField = strField & fncHTMLEncode(strValue)
40:     strField = strField & "</Field>"

50:     fncAddField = strField

    End Function

    ''' <summary>
    ''' Copies the site URL, list name and list GUID from objSelectedConfigureList onto a
    ''' connection. It must run before ConnectLists, which each request routine calls right after
    ''' it. If no list is selected, the failure goes to the handler and the connection keeps its
    ''' earlier values.
    ''' </summary>
    Public Sub AssignSharePointPathAndName(ByVal objSharePoint As cSharePointConnection)
10:     On Error GoTo L0

20:     With objSharePoint
30:         .ServerPath = objSelectedConfigureList.ListSiteURL
40:         .ListName = objSelectedConfigureList.ListName
50:         .ListGUID = objSelectedConfigureList.ListGUID

60:     End With

        Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Mappings.AssignSharePointPathAndName")

    End Sub

    ''' <summary>
    ''' Sends an Update batch for one item ID and returns the ows_ID read from the second child of
    ''' the response's first node, or an empty string when none is found. When blnIncludeBodyUpdate
    ''' is False the batch carries only the ID. Otherwise it also carries the body field, with every
    ''' CASE_ID_CID token replaced by strReportID. A Nothing pair returns Nothing, and a failed
    ''' connection returns "".
    ''' </summary>
    Public Function UpdateCaseBodyInSharePoint(strReportID As String, objBodyNamePair As cNameValuePair, blnIncludeBodyUpdate As Boolean) As String
10:     On Error GoTo L0

20:     If objBodyNamePair Is Nothing Then Exit Function

        Dim alistsResponse As XmlNode
        Dim lstSubmittedItem As XmlAttribute

        Dim strListName As String
        Dim strListGUID As String
        Dim strUseListFromSharePoint As String
        Dim blnSuccess As Boolean

50:     Dim varinput As String = ""
60:     Dim strNewID As String = ""

140:    blnSuccess = True
150:    objSharePoint = New cSharePointConnection

160:    Call AssignSharePointPathAndName(objSharePoint)
170:    blnSuccess = objSharePoint.ConnectLists(False)
180:    If blnSuccess = False Then
190:        UpdateCaseBodyInSharePoint = ""
200:        Exit Function
210:    End If

220:    strListName = objSharePoint.ListName
230:    strListGUID = objSharePoint.ListGUID

240:    If strListGUID <> "" Then
250:        strUseListFromSharePoint = strListGUID
260:    Else
270:        strUseListFromSharePoint = strListName
280:    End If

290:    Dim strContents As String = objBodyNamePair.FieldValue

300:    On Error GoTo L0
310:    If Not objSharePoint Is Nothing Then

320:        varinput = Replace("<Method ID='1' Cmd='Update'>", "'", Chr(34))
330:        varinput = varinput & "<Field Name='ID'>" & strReportID & "</Field>"
340:        If blnIncludeBodyUpdate Then
350:            varinput = varinput & fncAddField(objBodyNamePair.FieldName, Replace(objBodyNamePair.FieldValue, CASE_ID_CID, strReportID))
360:        End If
370:        varinput = varinput & "</Method>"
380:        alistsResponse = objSharePoint.UpdateListItems(varinput)
390:        If Not alistsResponse Is Nothing Then
400:            If alistsResponse.HasChildNodes Then
410:                If alistsResponse.FirstChild.HasChildNodes Then
420:                    For Each lstSubmittedItem In alistsResponse.FirstChild.ChildNodes(1).Attributes
430:                        If lstSubmittedItem.Name = "ows_ID" Then
440:                            strNewID = lstSubmittedItem.Value
450:                            Exit For
460:                        End If
470:                    Next lstSubmittedItem
480:                End If
490:            End If
500:        End If
510:        UpdateCaseBodyInSharePoint = strNewID
520:    End If
530:    alistsResponse = Nothing
540:    lstSubmittedItem = Nothing
550:    Exit Function

L0:
560:    subGlobalErrorHandler(Err.Description & vbCrLf & vbCrLf & varinput, Err.Number, Erl(), "modSharePoint.UpdateCaseBodyInSharePoint")

    End Function

    ''' <summary>
    ''' Sends a Delete batch for one item ID and returns True only when the response's error code is
    ''' one of the two accepted codes. Any other code, a missing node or a failed connection gives
    ''' False, as does an error, since blnReturn stays False. strCaseID is passed ByRef but is not
    ''' changed.
    ''' </summary>
    Public Function DeleteItemFromSharePoint(ByRef strCaseID As String) As Boolean

10:     Dim varinput As String = ""
        Dim objResponseNode As XmlNode
        Dim lstSubmittedItem As XmlAttribute

        Dim blnSuccess As Boolean
        Dim blnReturn As Boolean
        Dim strListName As String
        Dim strListGUID As String
        Dim strUseListFromSharePoint As String
80:     blnSuccess = True
90:     blnReturn = False

100:    objSharePoint = New cSharePointConnection

110:    Call AssignSharePointPathAndName(objSharePoint)

120:    blnSuccess = objSharePoint.ConnectLists(False)
130:    If blnSuccess = False Then

140:        DeleteItemFromSharePoint = False
150:        Exit Function
160:    End If

170:    strListName = objSharePoint.ListName
180:    strListGUID = objSharePoint.ListGUID

190:    If strListGUID <> "" Then
200:        strUseListFromSharePoint = strListGUID
210:    Else
220:        strUseListFromSharePoint = strListName
230:    End If

240:    On Error GoTo L0

250:    If Not objSharePoint Is Nothing Then
260:        varinput = Replace("<Method ID='1' Cmd='Delete'>", "'", Chr(34))
270:        varinput = varinput & "<Field Name='ID'>" & strCaseID & "</Field>"
280:        varinput = varinput & "</Method>"
290:        objResponseNode = objSharePoint.UpdateListItems(varinput)
300:        If Not objResponseNode Is Nothing Then
310:            If objResponseNode.HasChildNodes Then
320:                If objResponseNode.FirstChild.HasChildNodes Then
                        ' The first child of the result node holds the error code as text. The two
                        ' codes tested below are both treated as a successful delete.
                        Dim strErrorCode As String
330:                    strErrorCode = objResponseNode.FirstChild.ChildNodes(0).InnerText
340:                    If strErrorCode = "0x00000000" Then
350:                        blnReturn = True
360:                    ElseIf strErrorCode = "0x81020016" Then
370:                        blnReturn = True
380:                    Else
390:                        blnReturn = False

400:                    End If
410:                End If
420:            End If
430:        End If
440:    End If

450:    DeleteItemFromSharePoint = blnReturn
460:    objResponseNode = Nothing
470:    lstSubmittedItem = Nothing
480:    Exit Function

L0:
490:    subGlobalErrorHandler(Err.Description & vbCrLf & vbCrLf & varinput, Err.Number, Erl(), "modSharePoint.DeleteItemFromSharePoint")

    End Function

    ''' <summary>
    ''' Creates, updates or deletes one list item and then syncs attachments for it. The result is
    ''' the item ID for New or Update, "-1" for an accepted Delete, the error code text for a
    ''' rejected Delete, and "" when no ID came back or the connection failed. iOperationMode is
    ''' ByRef: when an Update returns no ID, it is retried once as New and the caller sees "New"
    ''' afterwards. In that case the pre-upload check of existing attachments is skipped.
    ''' </summary>
    Public Function PerformSharePointOperation(ByRef iOperationMode As String, ByVal dicFieldsToUpdate As Dictionary(Of String, cNameValuePair), _
                                               ByRef dictAttachments As Dictionary(Of String, cNameValuePair), Optional strReportID As String = "0") As String


10:     Dim alistsResponse As XmlNode = Nothing
        Dim attachmentsResponse As XmlNode
20:     Dim lstSubmittedItem As XmlAttribute = Nothing

30:     Dim varinput As String = ""
        ' Counts fallback attempts. It starts at 0, so the Update-to-New retry can happen only
        ' once before the loop exits.
        Dim intTry As Integer
40:     Dim strNewID As String = ""
        Dim strFileName As String
        Dim strAttachmentName As String
        Dim blnSuccess As Boolean
130:    blnSuccess = True
140:    Dim strPreviousFullInput As String = ""
        Dim strListName As String
        Dim strListGUID As String
        Dim strUseListFromSharePoint As String
        Dim objNamePair As cNameValuePair


150:    objSharePoint = New cSharePointConnection

160:    Call AssignSharePointPathAndName(objSharePoint)
        'error handler - may be a connection error
170:    blnSuccess = objSharePoint.ConnectLists(False)
180:    If blnSuccess = False Then
190:        PerformSharePointOperation = ""
200:        Exit Function
210:    End If

220:    strListName = objSharePoint.ListName
230:    strListGUID = objSharePoint.ListGUID

240:    If strListGUID <> "" Then
250:        strUseListFromSharePoint = strListGUID
260:    Else
270:        strUseListFromSharePoint = strListName
280:    End If

290:    On Error GoTo L6

300:    If Not objSharePoint Is Nothing Then

            ' The loop runs once for New, Delete or an Update that returns an ID. A second pass
            ' happens only after an Update returns no ID and the mode is switched to New.
            Do Until False = True

310:            If iOperationMode = "New" Then
320:                varinput = Replace("<Method ID='1' Cmd='New'>", "'", Chr(34))
330:            ElseIf iOperationMode = "Update" Then
340:                varinput = Replace("<Method ID='1' Cmd='Update'>", "'", Chr(34))
350:                varinput = varinput & "<Field Name='ID'>" & strReportID & "</Field>"
360:            ElseIf iOperationMode = "Delete" Then
370:                varinput = Replace("<Method ID='1' Cmd='Delete'>", "'", Chr(34))
380:                varinput = varinput & "<Field Name='ID'>" & strReportID & "</Field>"
390:            End If

400:            If Not iOperationMode = "Delete" Then
410:                For Each objNamePair In dicFieldsToUpdate.Values
420:                    varinput = varinput & fncAddField(objNamePair.FieldName, objNamePair.FieldValue)
430:                Next objNamePair
440:            End If

450:            varinput = varinput & "</Method>"

460:            alistsResponse = objSharePoint.UpdateListItems(varinput)

470:            If Not alistsResponse Is Nothing Then
480:                strPreviousFullInput = alistsResponse.InnerXml
490:                If alistsResponse.HasChildNodes Then
500:                    If alistsResponse.FirstChild.HasChildNodes Then
510:                        If iOperationMode = "New" Then

520:                            For Each lstSubmittedItem In alistsResponse.FirstChild.ChildNodes(2).Attributes
530:                                If lstSubmittedItem.Name = "ows_ID" Then
540:                                    strNewID = lstSubmittedItem.Value
550:                                    Exit For
560:                                End If
570:                            Next lstSubmittedItem

580:                        ElseIf iOperationMode = "Update" Then

590:                            For Each lstSubmittedItem In alistsResponse.FirstChild.ChildNodes(1).Attributes
600:                                If lstSubmittedItem.Name = "ows_ID" Then
610:                                    strNewID = lstSubmittedItem.Value
620:                                    Exit For
630:                                End If
640:                            Next lstSubmittedItem

650:                        ElseIf iOperationMode = "Delete" Then
660:                            strNewID = alistsResponse.FirstChild.ChildNodes(0).InnerText

670:                            If strNewID = "0x00000000" Then
680:                                strNewID = "-1"
690:                            ElseIf strNewID = "0x81020016" Then
700:                                strNewID = "-1"
710:                            Else
720:                                Dim strErrorText As String
730:                                strErrorText = alistsResponse.FirstChild.ChildNodes(1).InnerText
740:                                MsgBox(strErrorText & vbCrLf & "(Error Code: " & strNewID & ")", MsgBoxStyle.Information, "Personal Publisher Helper")
750:                            End If
760:                        End If
770:                    End If
780:                End If
790:            End If
800:            If strNewID = "" And iOperationMode = "Update" Then
810:                If intTry < 1 Then
820:                    iOperationMode = "New"
830:                    intTry = intTry + 1
840:                Else
850:                    Exit Do
                    End If
                Else
860:                Exit Do
                End If

            Loop
870:        PerformSharePointOperation = strNewID
880:        On Error GoTo L6
890:        If Not (strNewID = "") Then
900:            If Not iOperationMode = "Delete" Then
910:                If iOperationMode = "Update" Then
                        'Deleting old attachments first
950:                    attachmentsResponse = objSharePoint.objSOAPLists.GetAttachmentCollection(strUseListFromSharePoint, strNewID)

960:                    If attachmentsResponse.HasChildNodes Then
970:                        For Each alistsResponse In attachmentsResponse.ChildNodes
980:                            strAttachmentName = LCase(fncGetFileName(alistsResponse.InnerText))
990:                            If dictAttachments.ContainsKey(strAttachmentName) Then
1000:                               On Error Resume Next
1010:                               objNamePair = dictAttachments.Item(strAttachmentName)
1020:                               Err.Clear()
1030:                               If Not objNamePair Is Nothing Then
1040:                                   On Error Resume Next
1050:                                   My.Computer.FileSystem.DeleteFile(objNamePair.FieldValue)
1060:                                   Err.Clear()
1070:                               End If
1080:                               dictAttachments.Remove(strAttachmentName)
1090:                           End If
                            Next alistsResponse
1100:                   End If
1110:               End If
                    'Adding attachments

                    On Error GoTo L6
1120:               If dictAttachments.Count > 0 Then
1130:                   For Each objNamePair In dictAttachments.Values
1140:                       If My.Computer.FileSystem.FileExists(objNamePair.FieldValue) Then
1150:                           strFileName = My.Computer.FileSystem.GetName(objNamePair.FieldValue)
1160:                           On Error Resume Next
1170:                           objSharePoint.objSOAPLists.AddAttachment(strUseListFromSharePoint, strNewID, strFileName, FileToByte(objNamePair.FieldValue))
                                ' A failed upload is reported but does not stop the loop. The temp
                                ' file is kept, and only files that uploaded without error are
                                ' deleted below.
                                If Err.Number <> 0 Then
                                    subGlobalErrorHandler(Err.Description & vbCrLf & vbCrLf & objNamePair.FieldValue, Err.Number, Erl(), "modSharePoint.PerformSharePointOperation")
                                    Err.Clear()
                                Else
1180:                               On Error Resume Next
1190:                               My.Computer.FileSystem.DeleteFile(objNamePair.FieldValue)
1200:                               Err.Clear()
                                End If
1210:                       End If
1220:                   Next objNamePair
1230:               End If
1240:           End If
1250:       End If
1260:   End If

1270:   alistsResponse = Nothing
1280:   lstSubmittedItem = Nothing
1290:   Exit Function

' The report includes the batch that was sent and the last response's inner XML, captured in
' strPreviousFullInput, to show what the server answered.
L6:
1300:   subGlobalErrorHandler(Err.Description & vbCrLf & vbCrLf & varinput & vbCrLf & vbCrLf & "INNER XML was:" & strPreviousFullInput, _
                              Err.Number, Erl(), "modSharePoint.PerformSharePointOperation")

    End Function

    ''' <summary>
    ''' Returns the text after the last backslash or forward slash. For example, "a/b\c.txt" gives
    ''' "c.txt". When no separator exists, nothing is assigned and the function returns Nothing,
    ''' which LCase in PerformSharePointOperation turns into an empty key.
    ''' </summary>
    Public Function fncGetFileName(ByVal strLocation) As String

10:     On Error Resume Next

20:     Dim intI As Object
30:     For intI = Len(strLocation) To 1 Step -1
40:         If Mid(strLocation, intI, 1) = "\" Or Mid(strLocation, intI, 1) = "/" Then
50:             fncGetFileName = Mid(strLocation, intI + 1)
60:             Exit For
70:         End If
80:     Next intI

90:     Err.Clear()

    End Function


    ''' <summary>
    ''' Saves an Outlook item's attachments into a new temp folder and adds each saved file to
    ''' dictAttachments under its lower-cased name, with path, name and CID filled in. By default
    ''' every attachment is copied. A zero "retain attachments" setting skips it, but an attachment
    ''' with a non-blank CID is governed only by the "retain images" setting. When the MSG setting
    ''' is on, the item itself is saved as OutlookItem.msg and added too. The return value is the
    ''' folder path, or "" if the item or its Attachments cannot be read.
    ''' </summary>
    Public Function CopyAttachmentsToTicket(ByRef ouiSource As Object, ByRef dictAttachments As Dictionary(Of String, cNameValuePair)) As String

        'dictAttachments is indexed by lowercase file name for quick lookup.

        Dim olFile As Object
        Dim objNamePair As cNameValuePair
        Dim blnCopyFile As Boolean
        Dim strFilePath As String

60:     Dim strFileName As String = ""
70:     Dim strCid As String = ""

80:     blnCopyFile = False
90:     On Error Resume Next
100:    If ouiSource Is Nothing Then
110:        CopyAttachmentsToTicket = ""
120:        Exit Function
130:    End If
140:    Dim olAttachments As Object = ouiSource.Attachments
150:    If Err.Number <> 0 Then
160:        Err.Clear()
170:        CopyAttachmentsToTicket = ""
180:        Exit Function
190:    End If


        ' The folder is the system temp path plus "TPOS_" and a number from GetRandom. Any
        ' existing folder with that name is deleted with its contents first, so no stale files
        ' from earlier runs can be picked up.
        Dim strTempDirectory As String

200:    strTempDirectory = mCommonCodes.fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) & "\TPOS_" & GetRandom(999999, 111111)
210:    On Error Resume Next
220:    If My.Computer.FileSystem.DirectoryExists(strTempDirectory) Then My.Computer.FileSystem.DeleteDirectory(strTempDirectory, DeleteDirectoryOption.DeleteAllContents)
230:    My.Computer.FileSystem.CreateDirectory(strTempDirectory)
240:    Err.Clear()
250:    On Error GoTo L2
260:    If olAttachments.Count > 0 Then
270:        For Each olFile In olAttachments
280:            blnCopyFile = True
290:            strCid = ""
300:            strCid = Trim(olFile.Fields(&H3712001E))
310:            If mAddin.objRegistrySettings.intRetainAttachmentsInSharePoint = 0 Then
320:                blnCopyFile = False
330:            End If
340:            If strCid <> "" Then
350:                If mAddin.objRegistrySettings.intRetainImagesInSharePoint = 0 Then
360:                    blnCopyFile = False
370:                Else
380:                    blnCopyFile = True
390:                End If

400:            End If
410:            If blnCopyFile Then
420:                objNamePair = New cNameValuePair

430:                On Error Resume Next
440:                strFileName = getSharePointFriendlyFileName(olFile.FileName)
450:                strFilePath = strTempDirectory & "\" & strFileName
460:                If Not My.Computer.FileSystem.FileExists(strFilePath) Then olFile.SaveAsFile(strFilePath)
480:                Err.Clear()
490:                On Error GoTo L2
500:                If My.Computer.FileSystem.FileExists(strFilePath) Then
510:                    With objNamePair
520:                        .FieldValue = strFilePath
530:                        .FieldName = strFileName
540:                        .CID = strCid

550:                    End With
                        ' Two attachments whose cleaned names match map to the same file path. The
                        ' second is neither saved again nor added, so the first one wins.
                        On Error Resume Next
560:                    If Not dictAttachments.ContainsKey(LCase(objNamePair.FieldName)) Then

570:                        dictAttachments.Add(LCase(objNamePair.FieldName), objNamePair)
580:                    End If
590:                    Err.Clear()
600:                End If


610:            End If
620:        Next olFile
630:    End If
640:    If mAddin.objRegistrySettings.intUploadOutlookItemAsMSG <> 0 Then
650:        On Error Resume Next
660:        ouiSource.SaveAs(mCommonCodes.fncClearEndSlash(strTempDirectory) & "\OutlookItem.msg", Outlook.OlSaveAsType.olMSG)
670:        Err.Clear()
680:        On Error Resume Next

690:        objNamePair = New cNameValuePair
700:        With objNamePair
710:            .FieldValue = mCommonCodes.fncClearEndSlash(strTempDirectory) & "\OutlookItem.msg"
720:            .FieldName = "OutlookItem.msg"


730:        End With
            ' Added under Resume Next: if the key already exists, Add fails silently and the
            ' earlier entry stays. If SaveAs failed, the entry points to a missing file, which
            ' PerformSharePointOperation skips through its FileExists check.
            dictAttachments.Add(LCase(objNamePair.FieldName), objNamePair)


740:    End If

750:    Err.Clear()
        ' The folder path is returned even when no file was copied into it.
        CopyAttachmentsToTicket = strTempDirectory

760:    olFile = Nothing
770:    olAttachments = Nothing

780:    Exit Function
' Unexpected errors in attachment handling are reported here, and the function ends without a
' return value.
L2:

790:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "CopyAttachmentsToTicket")


    End Function

    ''' <summary>
    ''' Replaces or removes characters in an attachment name before it is saved and uploaded: &amp;
    ''' and : become -, braces become parentheses, a double quote becomes a single quote, and ~ # %
    ''' * | \ &lt; &gt; ? / are removed. For example, "a&amp;b:c?.txt" becomes "a-b-c.txt".
    ''' </summary>
    Public Function getSharePointFriendlyFileName(ByVal strRawFileName As String) As String
10:     Dim strResult As String = strRawFileName
        ''''''''' http://office.microsoft.com/en-us/sharepointdesigner/HP051017891033.aspx?pid=CT101915691033

        'Invalid characters might not all be here.
        'may be better to just replace this with the complete logic of the tool required.


20:     strResult = Replace(strResult, "~", "")
30:     strResult = Replace(strResult, "#", "")
40:     strResult = Replace(strResult, "%", "")
50:     strResult = Replace(strResult, "&", "-")
60:     strResult = Replace(strResult, "*", "")
70:     strResult = Replace(strResult, "{", "(")
80:     strResult = Replace(strResult, "}", ")")
90:     strResult = Replace(strResult, "|", "")
100:    strResult = Replace(strResult, "\", "")
110:    strResult = Replace(strResult, ":", "-")
120:    strResult = Replace(strResult, Chr(34), "'")
130:    strResult = Replace(strResult, "<", "")
140:    strResult = Replace(strResult, ">", "")
150:    strResult = Replace(strResult, "?", "")
160:    strResult = Replace(strResult, "/", "")

170:    getSharePointFriendlyFileName = strResult

    End Function
    ''' <summary>
    ''' Thin wrapper over GetValidWindowsFileName that sends any error to the global handler, in
    ''' which case it returns Nothing.
    ''' </summary>
    Public Function TransformToValidFileName(ByVal strRawName As String) As String
10:     On Error GoTo L0

20:     Dim strResult As String = GetValidWindowsFileName(strRawName)

30:     Return strResult

L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "TransformToValidFileName")
    End Function
    ''' <summary>
    ''' Replaces a colon with - and removes ? / \ * &lt; &gt; | and double quotes. For example, "Re:
    ''' A/B?" becomes "Re- AB". If nothing is left, a random number from GetRandom is used so the
    ''' name is never empty.
    ''' </summary>
    Public Function GetValidWindowsFileName(ByVal strRawFileName As String) As String
        'works for existing file names, not for new, because new file names have no extension .msg yet.

10:     Dim strResult As String

20:     strResult = Replace(strRawFileName, ":", "-")
30:     strResult = Replace(strResult, "?", "")
40:     strResult = Replace(strResult, "/", "")
50:     strResult = Replace(strResult, "\", "")
60:     strResult = Replace(strResult, "*", "")
70:     strResult = Replace(strResult, "<", "")
80:     strResult = Replace(strResult, ">", "")
90:     strResult = Replace(strResult, "|", "")
100:    strResult = Replace(strResult, Chr(34), "")
110:    strResult = Replace(strResult, """", "")

120:    If strResult = "" Then strResult = GetRandom(100000, 999999)

130:    GetValidWindowsFileName = strResult
    End Function
    ''' <summary>
    ''' Returns True as soon as any attachment entry has a non-empty CID, which
    ''' CopyAttachmentsToTicket sets from each attachment's content ID field. An empty dictionary
    ''' returns False.
    ''' </summary>
    Public Function ContainsEmbeddedImage(ByVal dicAttachments As Dictionary(Of String, cNameValuePair)) As Boolean
10:     On Error GoTo L0

20:     Dim blnResult As Boolean

        Dim objNamePair As cNameValuePair
30:     For Each objNamePair In dicAttachments.Values
40:         If objNamePair.CID <> "" Then
50:             blnResult = True
60:             Exit For
70:         End If
80:     Next objNamePair

90:     Return blnResult

L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "CaseData.ContainsEmbeddedImage")

    End Function

    ''' <summary>
    ''' Wraps a column name in a FieldRef element, such as "Title" giving &lt;FieldRef
    ''' Name="Title"/&gt;, for use in view or query field lists.
    ''' </summary>
    Public Function GetSharePointFieldXML(ByVal strField As String) As String
10:     GetSharePointFieldXML = Replace("<FieldRef Name=*" & strField & "*/>", "*", Chr(34))
    End Function

    ''' <summary>
    ''' Returns the value of the node's ID attribute, read as the list GUID. A Nothing node, or a
    ''' node without that attribute, leaves strGUID unassigned, so the result is Nothing.
    ''' </summary>
    Public Function GetListGUID(ByVal objResponse As XmlNode) As String

10:     On Error GoTo L0

20:     Dim strGUID As String
30:     On Error GoTo L0
        Dim attribResult As XmlAttribute
40:     If Not objResponse Is Nothing Then
50:         For Each attribResult In objResponse.Attributes
60:             If attribResult.Name = "ID" Then
70:                 strGUID = attribResult.Value
80:                 Exit For
90:             End If
100:        Next attribResult
110:    End If

120:    attribResult = Nothing
130:    GetListGUID = strGUID
        Exit Function
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "TeamSettings.GetListGUID")

    End Function

    Public Function GetSharePointUserNameFromDisplayFormat(ByVal strDisplayFormatUser As String) As String
        'e.g. just returns "sysadmin" from the user id format:  "DOMAIN\sysadmin #2.10"
10:     On Error GoTo L0

        Dim intPos As Integer
20:     Dim strResult As String = ""
30:     intPos = 0

40:     intPos = InStr(strDisplayFormatUser, "\")
50:     If intPos > 0 Then
60:         strResult = Right(strDisplayFormatUser, Len(strDisplayFormatUser) - intPos)

70:     Else
80:         intPos = InStr(strDisplayFormatUser, "#")
90:         If intPos > 0 Then
100:            strResult = Right(strDisplayFormatUser, Len(strDisplayFormatUser) - intPos)

110:        Else
120:            strResult = strDisplayFormatUser

130:        End If

140:    End If

150:    If strResult = "" Then strResult = strDisplayFormatUser

160:    GetSharePointUserNameFromDisplayFormat = strResult
170:    Exit Function

L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "GetSharePointUserNameFromDisplayFormat")

    End Function
    ''' <summary>
    ''' Works on the written text, not on actual characters. It removes substrings that start with
    ''' the literal "#x" and match the pattern below, ignoring case, and leaves all other text
    ''' unchanged.
    ''' </summary>
    Public Function StripIllegalXMLChars(ByVal Content As String) As String
        '-- strips illegal XML characters by creating an invalid regular expression match

        Dim sContent As String
        Dim sIllegalMatch As String
        Dim reIllegal As Regex

        sIllegalMatch = String.Empty

        sContent = Content

        ' Only sequences written out as text are matched, so control characters actually present
        ' in the string are not touched here; RemoveIllegalXMLCharacters handles those.
        sIllegalMatch = "#x((10?|[2-F])FFF[EF]|FDD[0-9A-F]|7F|8[0-46-9A-F]9[0-9A-F])"

        reIllegal = New Regex(sIllegalMatch, RegexOptions.IgnoreCase)

        If reIllegal.IsMatch(sContent) Then
            sContent = reIllegal.Replace(sContent, String.Empty)
        End If

        Return sContent

    End Function
    ''' <summary>
    ''' Rebuilds the string keeping only tab, line feed, carriage return, space through U+D7FF, and
    ''' U+E000 through U+FFFD. Every other UTF-16 code unit is dropped, including C0 control
    ''' characters, surrogate halves and U+FFFE/U+FFFF. Nothing or an empty string returns an empty
    ''' string.
    ''' </summary>
    Public Function RemoveIllegalXMLCharacters(ByVal Content As String) As String

10:     On Error GoTo L0
        Dim c As Char
        Dim sb As StringBuilder = New StringBuilder()

20:     If Content Is Nothing OrElse Content = String.Empty Then
30:         Return String.Empty
40:     End If

50:     For i As Integer = 0 To Content.Length - 1
60:         c = Content.Chars(i)
70:         If (c = ControlChars.Tab) OrElse _
               (c = ControlChars.Lf) OrElse _
               (c = ControlChars.Cr) OrElse _
               ((c >= " "c) AndAlso (c <= ChrW(&HD7FF))) OrElse _
               ((c >= ChrW(&HE000)) AndAlso (c <= ChrW(&HFFFD))) OrElse _
               ((AscW(c) >= &H10000) AndAlso (AscW(c) <= &H10FFFF)) Then

80:             sb.Append(c)
90:         End If
100:    Next

110:    Return sb.ToString()
' On error the partial builder content is lost and the function returns Nothing after reporting.
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "CaseData.RemoveIllegalXMLCharacters")

    End Function


End Module
