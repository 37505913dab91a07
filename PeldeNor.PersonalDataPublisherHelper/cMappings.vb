''' <summary>
''' Keeps Outlook-to-SharePoint field pairings keyed by Outlook field name and converts them to and
''' from flat text. FromString rebuilds the dictionary from text such as "Subject;Title:Body;Notes",
''' and ToStringText writes the same form back, so both must keep the same separators.
''' GetSharePointField looks a pairing up by key, while GetOutlookField scans the values to go the
''' other way. Each method sends errors to subGlobalErrorHandler along with its VB line number.
''' </summary>
Public Class cMappings
    ''' <summary>
    ''' FromString replaces this instance rather than clearing it, so any outside reference to the
    ''' old dictionary no longer reflects new loads.
    ''' </summary>
    Public dicList As New Dictionary(Of String, cMapping)

    ''' <summary>
    ''' Returns "" for an unmapped field, so callers cannot tell it apart from a field mapped to an
    ''' empty name.
    ''' </summary>
    Public Function GetSharePointField(ByVal strOutlookField As String) As String
        Dim objMapping As cMapping


20:     On Error GoTo L0
30:     If dicList.ContainsKey(key:=strOutlookField) Then
40:         objMapping = dicList.Item(key:=strOutlookField)
50:         GetSharePointField = objMapping.SharePointField
60:     Else
70:         GetSharePointField = ""
80:     End If

90:     Exit Function
L0:
100:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cMappings.GetSharePointField")
End Function

''' <summary>
''' This is a linear scan, so when SharePoint names repeat, the first match in dictionary order
''' wins. The "ID" and "Created" answers are given from inside the loop, so they need at least one
''' mapping to be present; with none, the result stays Nothing.
''' </summary>
Public Function GetOutlookField(ByVal strSharePointField As String) As String
        Dim objMapping As cMapping

20:     On Error GoTo L0
30:     For Each objMapping In dicList.Values()
40:         If objMapping.SharePointField = strSharePointField Then
50:             GetOutlookField = objMapping.OutlookField
60:             Exit For
70:         ElseIf strSharePointField = "ID" Then
                'this is always the ID
80:             GetOutlookField = "ID"
90:             Exit For
100:        ElseIf strSharePointField = "Created" Then
                'this is always the Created date
110:            GetOutlookField = "Created"
120:            Exit For
130:        End If
140:    Next
150:    Exit Function
L0:
160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cMappings.GetOutlookField")
End Function


''' <summary>
''' Two pairs give "Subject;Title:Body;Notes"; an empty dictionary gives "".
''' </summary>
Public Function ToStringText() As String
        Dim objField As cMapping
        Dim strTemp As String = ""
        Dim strTemp2 As String = ""

50:     On Error GoTo L0

60:     If dicList.Count > 0 Then
70:         For Each objField In dicList.Values()
80:             If Not objField Is Nothing Then
90:                 With objField
100:                    strTemp = .OutlookField & ";"
110:                    strTemp &= .SharePointField
                    End With
120:                If strTemp2 <> "" Then
130:                    strTemp2 &= ":" & strTemp
140:                Else
150:                    strTemp2 = strTemp
160:                End If
170:            End If
180:        Next
190:    End If

200:    ToStringText = strTemp2
210:    objField = Nothing
220:    Exit Function
L0:
230:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cMappings.ToStringText")
End Function

''' <summary>
''' Each ':' part needs a ';'. A part without one raises an error at arrMapping(1), which ends the
''' load and keeps only the pairs added before it. When Outlook names repeat, the first pairing is
''' kept.
''' </summary>
Public Sub FromString(ByVal strFieldMappings As String)
        'OutlookField1;SPField1[:OF2;SF2...]
        Dim arrMappings As Object
        Dim arrMapping As Object
        Dim objField As cMapping
        Dim lngCount As Long


50:     On Error GoTo L0
60:     dicList = New Dictionary(Of String, cMapping)
70:     If Trim(strFieldMappings) = "" Then Exit Sub
90:     arrMappings = Split(strFieldMappings, ":")

100:    lngCount = 0
110:    For Each arrMapping In arrMappings
120:        lngCount += 1
130:        arrMapping = Split(arrMapping, ";")
140:        objField = New cMapping
150:        With objField
160:            .OutlookField = arrMapping(0)
170:            .SharePointField = arrMapping(1)
            End With
180:        If Not dicList.ContainsKey(key:=objField.OutlookField) Then
190:            Call dicList.Add(key:=objField.OutlookField, value:=objField)
200:        End If
210:    Next
220:    objField = Nothing

230:    Exit Sub
L0:
240:    Call subGlobalErrorHandler(Err.Description & vbCrLf & "Count=" & strFieldMappings, Err.Number, Erl, "cMappings.FromString")
End Sub

End Class
