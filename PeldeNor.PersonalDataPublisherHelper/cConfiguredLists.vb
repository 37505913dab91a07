' Keeps configured lists in a dictionary and converts them to and from one string: records are
' separated by "#SEP#", and each record has nine "|"-separated fields. ToStringValues writes the
' fields in the same order FromString reads them, refreshing each strFields from its Mappings
' first. ToListView fills a ListView and stores each item's dictionary key in its Tag. Errors in
' any method go to subGlobalErrorHandler with the label number from Erl.
Imports System.Windows.Forms

''' <summary>
''' Contains the configured lists related to the selected Outlook folder
''' </summary>
Public Class cConfiguredLists

    ''' <summary>
    ''' Keyed by GetKeyNameFolder(EntryID, ListSiteURL, ListName) for folder-specific lists and by
    ''' GetKeyName(ListSiteURL, ListName) otherwise.
    ''' </summary>
    Public DicList As New Generic.Dictionary(Of String, cConfiguredList)
    ''' <summary>
    ''' Compared in ToListView against RootFolderEntryID, with both sides trimmed.
    ''' </summary>
    Public blnFolderOnlyMode As Boolean = False ' TRUE if only lists related to the specific folder must be loaded from the configured lists.

    ''' <summary>
    ''' The list is cleared first, so an empty dictionary gives an empty ListView. In folder-only
    ''' mode, lists with an empty EntryID are skipped too unless RootFolderEntryID is also blank.
    ''' The Tag gets the same key FromString used, so a selected item can be found in DicList.
    ''' </summary>
    Public Sub ToListView(ByRef lv As ListView)

        'Input Param: ListView handler

        'This function loads the ListView passed in inputwith the Configured Lists
        'No output

10:     On Error GoTo err_
20:     Dim Lstx As cConfiguredList
30:     Dim Lvitm As ListViewItem
40:     Dim blnProcessed As Boolean = True
50:     lv.Items.Clear()
60:     If DicList.Count = 0 Then Exit Sub
70:     For Each Lstx In DicList.Values
80:         blnProcessed = True
90:         If blnFolderOnlyMode Then
100:            If Trim(Lstx.EntryID) <> Trim(RootFolderEntryID) Then
110:                blnProcessed = False
120:            End If
130:        End If
140:        If blnProcessed Then
150:            Lvitm = lv.Items.Add(Lstx.ListName, "web")
160:            Lvitm.SubItems.Add(Lstx.ListSiteURL)
170:            If Not Lstx.blnFolderSpecific Then
180:                Lvitm.Tag = GetKeyName(Lstx.ListSiteURL, Lstx.ListName)
190:            Else
200:                Lvitm.Tag = GetKeyNameFolder(Lstx.EntryID, Lstx.ListSiteURL, Lstx.ListName)
210:            End If
220:        End If
230:    Next
240:    Exit Sub

' An error stops the loop, and items already added stay in the ListView. Erl gives the label, for
' example 150 if adding an item failed.
err_:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ConfiguredLists.ToListView")
    End Sub
    ''' <summary>
    ''' Field order is EntryID, folder path, message class, mail/post type, form type, site URL,
    ''' list name, list GUID, fields. Empty mail/post and form types become "0". A record with fewer
    ''' than nine parts, including the single empty record from an empty input, raises an error that
    ''' ends parsing. Records added before it stay.
    ''' </summary>
    Public Sub FromString(ByVal StringToParse As String)

        'Input Param: String containing the configured lists. 

        'This method sets the object variables starting from the parameters passed in input

        'No output

10:     Dim lstTmp As cConfiguredList
20:     Dim strTagCustomMessages As String
30:     Dim arrToSet
40:     Dim arrToSetConfig
50:     On Error GoTo err_
60:
70:     arrToSetConfig = Split(StringToParse, "#SEP#")

        ' One item for each configured list
80:     For Each arrToSetConfig In arrToSetConfig
90:         arrToSet = Split(arrToSetConfig, "|")
100:        lstTmp = New cConfiguredList
110:        With lstTmp
120:            .blnFolderSpecific = False
130:            .EntryID = arrToSet(0)
140:            .strFolderPath = arrToSet(1)
150:            .strMessageClass = arrToSet(2)
160:            .strMailPostType = arrToSet(3)
170:            .strFormType = arrToSet(4)
180:            .ListSiteURL = arrToSet(5)
190:            .ListName = arrToSet(6)
200:            .ListGUID = arrToSet(7)
210:            .strFields = arrToSet(8)
220:            If .strMailPostType = "" Then .strMailPostType = "0"
230:            If .strFormType = "" Then .strFormType = "0"
240:            If .EntryID <> "" Then
250:                .blnFolderSpecific = True
260:            End If
270:            If .blnFolderSpecific Then
280:                strTagCustomMessages = GetKeyNameFolder(.EntryID, .ListSiteURL, .ListName)
290:            Else
300:                strTagCustomMessages = GetKeyName(.ListSiteURL, .ListName)
310:            End If
320:            .Mappings = New cMappings
330:            .Mappings.FromString(.strFields)
340:        End With
            ' On a duplicate key the first record is kept and later ones are dropped without
            ' notice.
            If Not DicList.ContainsKey(strTagCustomMessages) Then
350:            DicList.Add(strTagCustomMessages, lstTmp)
360:        End If
370:    Next
380:    lstTmp = Nothing
390:    Exit Sub

' Reached on a short record or any failure while building a record, so DicList holds only the
' records before it.
err_:
400:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ConfiguredLists.SetString")
    
    End Sub
    ''' <summary>
    ''' Dictionary entries that are Nothing are skipped, and an empty dictionary returns "". Two
    ''' lists A and B give "A#SEP#B", where each part is nine fields joined by "|".
    ''' </summary>
    Public Function ToStringValues() As String

        'No input Params

        'This method returns a string containing the configured lists
10:     Dim lstx As cConfiguredList
20:
30:     Dim strtemp As String = ""
40:     Dim strTempConfiguredLists As String = ""
50:     On Error GoTo err_
60:     If DicList.Count > 0 Then
70:         For Each lstx In DicList.Values
80:             If Not lstx Is Nothing Then
90:                 With lstx
100:                    .strFields = .Mappings.ToStringText
110:                    strtemp = .EntryID & "|"
120:                    strtemp = strtemp & .strFolderPath & "|"
130:                    strtemp = strtemp & .strMessageClass & "|"
140:                    strtemp = strtemp & .strMailPostType & "|"
150:                    strtemp = strtemp & .strFormType & "|"
160:                    strtemp = strtemp & .ListSiteURL & "|"
170:                    strtemp = strtemp & .ListName & "|"
180:                    strtemp = strtemp & .ListGUID & "|"
190:                    strtemp = strtemp & .strFields
200:                End With
                    ' Only records after the first get a leading "#SEP#", so the result never
                    ' starts or ends with a separator.
                    If strTempConfiguredLists <> "" Then
210:                    strTempConfiguredLists = strTempConfiguredLists & "#SEP#" & strtemp
220:                Else
230:                    strTempConfiguredLists = strtemp
240:                End If
250:            End If
260:        Next
270:    End If
280:    ToStringValues = strTempConfiguredLists
290:    lstx = Nothing
300:    Exit Function

' On an error the function returns Nothing, since its result is only assigned after the loop
' finishes.
err_:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ConfiguredLists.ToString")
    
    End Function
End Class
