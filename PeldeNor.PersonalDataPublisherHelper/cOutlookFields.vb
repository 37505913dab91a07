''' <summary>
''' Keeps Outlook field descriptions keyed by field name and converts them to a grid-ready array and
''' to and from ':'-separated text. FromString accepts up to four ';' parts per entry, but
''' ToStringValues writes only name, type and flag, so the SharePoint field is not carried through
''' that text form. Errors go to subGlobalErrorHandler.
''' </summary>
Public Class cOutlookFields
    Public dicList As New Dictionary(Of String, cOutlookField)

    ''' <summary>
    ''' Builds a rows-by-4 array holding name, type text from GetDataType, SharePoint field, and
    ''' flag text from GetBoolean (given -1 or 0). Rows fill in dictionary order, and Nothing
    ''' entries leave unused rows at the end.
    ''' </summary>
    Public Function ToArray() As Object
        Dim intIndex As Integer
        Dim objField As cOutlookField
        Dim arrFields As Object

50:     On Error GoTo L0
60:     ReDim arrFields(dicList.Count - 1, 3)
70:     For Each objField In dicList.Values()
80:         If Not objField Is Nothing Then
90:             arrFields(intIndex, 0) = objField.FieldName
100:            arrFields(intIndex, 1) = GetDataType(objField.FieldType)
110:            arrFields(intIndex, 2) = objField.SharePointField
120:            arrFields(intIndex, 3) = GetBoolean(CInt(objField.UserDefined))
130:            intIndex += 1
140:        End If
150:    Next
160:    ToArray = arrFields
170:    Exit Function
L0:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cSPFields.ToArray")
End Function

''' <summary>
''' After the name is read, Resume Next stays active for the rest of the method, so missing parts
''' keep their defaults. For example, "Subject;8" gives type 8, no SharePoint field and UserDefined
''' False. Part 2 is the flag and part 3 the SharePoint field. When names repeat, the first entry is
''' kept.
''' </summary>
Public Sub FromString(ByVal StringToParse As String)
        'StringToParse holds entries Name;Type;UserDefined;SharePointField separated by ":"
        Dim arrInfo As Object
        Dim objField As cOutlookField
        Dim strInfo As Object


40:     On Error GoTo L0
60:     arrInfo = Split(StringToParse, ":")
70:     For Each strInfo In arrInfo
80:         strInfo = Split(strInfo, ";")
90:         objField = New cOutlookField
100:        With objField
110:            .FieldName = strInfo(0)
120:            On Error Resume Next
130:            .FieldType = strInfo(1)

140:            .SharePointField = strInfo(3)
150:            .UserDefined = CBool(CInt(strInfo(2)))
160:            Call Err.Clear()
            End With
170:        If Not dicList.ContainsKey(key:=objField.FieldName) Then
180:            Call dicList.Add(key:=objField.FieldName, value:=objField)
190:        End If
200:    Next
210:    objField = Nothing
220:    Exit Sub
L0:
230:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookFields.SetString")
End Sub

''' <summary>
''' Writes "Name;Type;Flag" entries joined by ':', with the flag as -1 or 0, for example
''' "Subject;8;0".
''' </summary>
Public Function ToStringValues() As String
10:     Dim objField As cOutlookField
20:     Dim strTemp As String
40:     Dim strTemp2 As String = ""

50:     On Error GoTo L0
60:     If dicList.Count > 0 Then
70:         For Each objField In dicList.Values()
80:             If Not objField Is Nothing Then
90:                 With objField
100:                    strTemp = .FieldName & ";"
110:                    strTemp &= .FieldType & ";"
120:                    strTemp &= CInt(.UserDefined)
                    End With
130:                If strTemp2 <> "" Then
140:                    strTemp2 &= ":" & strTemp
150:                Else
160:                    strTemp2 = strTemp
170:                End If
180:            End If
190:        Next
200:    End If

210:    ToStringValues = strTemp2
220:    objField = Nothing
230:    Exit Function
L0:
240:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "cOutlookFields.ToString")
End Function

''' <summary>
''' Matches "body" or "htmlbody" without regard to case; any other name returns False.
''' </summary>
Private Function IsBodyField(ByVal strFieldName As String) As Boolean
        If LCase(strFieldName) = "body" Or LCase(strFieldName) = "htmlbody" Then
            IsBodyField = True
        End If
End Function

Public Sub LoadHelpdeskFields()
10:     On Error GoTo L0

20:     Exit Sub

L0:
30:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "OutlookFields.LoadTaskFields")
End Sub
End Class
