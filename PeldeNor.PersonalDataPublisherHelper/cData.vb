''' <summary>
''' Uploads one Outlook item to the list of objSelectedConfigureList: every mapped Outlook field
''' goes to its SharePoint column, the body and attachments as the settings say.
''' </summary>
Public Class cData
    Private objItem As Object

    ''' <summary>
    ''' Takes the item to publish and returns its SharePoint item ID, "" when never published.
    ''' </summary>
    Public Function FromItem(ByVal ouiItem As Object) As String
10:     On Error GoTo L0
20:     objItem = ouiItem
30:     Return GetFieldValueFromItem(objItem, PUBLISHED_ID, VariantType.String, False)
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "CaseData.FromItem")
        Return ""
    End Function

    ''' <summary>
    ''' Creates ("New") or updates ("Update") the SharePoint item and returns its ID, "" on failure.
    ''' A body that shows embedded images is written once more after a new item has its ID, so
    ''' that its image links point at the item's attachments.
    ''' </summary>
    Public Function ToSharePoint(ByVal strMode As String, ByVal strID As String, ByVal blnIsEmail As Boolean) As String
        Dim dicFields As New Dictionary(Of String, cNameValuePair)
        Dim dicAttachments As New Dictionary(Of String, cNameValuePair)
        Dim objBodyPair As cNameValuePair = Nothing
        Dim objMapping As cMapping
        Dim objPair As cNameValuePair
        Dim objSafeItem As Object
        Dim strNewID As String

10:     On Error GoTo L0
20:     objSafeItem = GetSafeObject(objItem)
30:     For Each objMapping In objSelectedConfigureList.Mappings.dicList.Values
40:         If Trim(objMapping.SharePointField) <> "" Then
50:             objPair = New cNameValuePair
60:             objPair.FieldName = objMapping.SharePointField
70:             If objMapping.OutlookField = "HTMLBody" Then
80:                 objPair.FieldValue = GetCaseBodyOptimizedForSharePoint(objSafeItem, IIf(strMode = "New", "", strID))
90:                 objBodyPair = objPair
100:            Else
110:                objPair.FieldValue = GetFieldText(objMapping.OutlookField, objSafeItem)
120:            End If
130:            dicFields(objPair.FieldName) = objPair
140:        End If
150:    Next

160:    CopyAttachmentsToTicket(objSafeItem, dicAttachments)
170:    strNewID = PerformSharePointOperation(strMode, dicFields, dicAttachments, IIf(strID = "", "0", strID))

180:    If strNewID <> "" And strMode = "New" And Not objBodyPair Is Nothing Then
190:        If ContainsEmbeddedImage(dicAttachments) Then UpdateCaseBodyInSharePoint(strNewID, objBodyPair, True)
200:    End If
210:    Return strNewID
L0:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "CaseData.ToSharePoint")
        Return ""
    End Function

    ''' <summary>
    ''' The text SharePoint takes for one Outlook field: dates in SharePoint's format (no date gives
    ''' ""), yes/no as 1 or 0, choice fields as their choice text, recipients by name or address.
    ''' </summary>
    Private Function GetFieldText(ByVal strOutlookField As String, ByVal objSafeItem As Object) As String
        Dim varValue As Object
        Dim objRecipient As Object
        Dim strText As String = ""
        Select Case strOutlookField
            Case "Body"
                Return objSafeItem.Body
            Case "Recipients", "ToEmailAddress"
                For Each objRecipient In objItem.Recipients
                    If strText <> "" Then strText = strText & ";"
                    strText = strText & IIf(strOutlookField = "Recipients", objRecipient.Name, objRecipient.Address)
                Next
                Return strText
        End Select
        varValue = objItem.ItemProperties.Item(strOutlookField).Value
        If TypeOf varValue Is Date Then
            If Year(varValue) = 1 Or Year(varValue) = 4501 Then Return ""
            Return GetSharePointDate(varValue)
        ElseIf TypeOf varValue Is Boolean Then
            Return IIf(varValue, "1", "0")
        End If
        Dim arrChoices As Object = GetChoiceList(strOutlookField)
        If UBound(arrChoices) >= 0 And IsNumeric(varValue) Then
            If varValue >= 0 And varValue <= UBound(arrChoices) Then Return arrChoices(varValue)
        End If
        Return fNZ(varValue)
    End Function
End Class
