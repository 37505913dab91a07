' Column descriptions are read from XML attributes into cSharePointField objects and kept in
' cSharePointFields, a dictionary keyed by each field's Name. The collection can be saved and
' restored as a three-column array (caption, type, name) or as a string of "name;caption;type"
' pieces joined by colons. It can also look up a field by name or caption. ToListBox and
' ToDropDownList list the captions whose type matches the one GetEquivalentSharePointDataType
' returns for the given data type. Most methods send errors to subGlobalErrorHandler with a label
' and the failing line number from Erl.
Option Strict Off
Option Explicit On
Public Class cSharePointField

''' <summary>
''' Used as the dictionary key in cSharePointFields and filled from the NAME attribute.
''' </summary>
Public Name As String
Public Caption As String
Public bReadOnly As Boolean
Public FieldType As String
''' <summary>
''' Taken from the ID attribute, not from NAME.
''' </summary>
Public ColName As String
Public Merge As Boolean
Public Alternatives
Public Hidden As Boolean
Public [Sealed] As Boolean

''' <summary>
''' Each attribute is matched case-insensitively and copied into the field it names; unknown
''' attributes are ignored. Boolean fields rely on implicit string conversion under Option Strict
''' Off, so "TRUE" or "False" convert. A value that cannot convert jumps to the empty handler, which
''' ends the sub silently: fields set so far keep their values and later attributes go unread.
''' </summary>
Public Sub FromXML(ByVal objXML As System.Xml.XmlNode)
10:
20:
30:
40:     On Error GoTo ErrorHandler
        Dim objAttr As System.Xml.XmlAttribute
50:     For Each objAttr In objXML.Attributes
60:         Select Case UCase$(objAttr.Name)
            Case "READONLY"
70:             Me.bReadOnly = objAttr.Value
80:         Case "DISPLAYNAME"
90:             Me.Caption = objAttr.Value
100:        Case "TYPE"
110:            Me.FieldType = objAttr.Value
120:        Case "ID"
130:            Me.ColName = objAttr.Value
140:        Case "NAME"
150:            Me.Name = objAttr.Value
160:        Case "HIDDEN"
170:            Me.Hidden = objAttr.Value
180:        Case "SEALED"
190:            Me.Sealed = objAttr.Value
200:        Case Else
210:
220:        End Select
230:    Next objAttr
240:    Exit Sub
ErrorHandler:
End Sub

End Class
Public Class cSharePointFields

''' <summary>
''' FromArray and FromString both skip duplicate names, so the first field seen for a name wins.
''' </summary>
Public dicList As New Dictionary(Of String, cSharePointField)

''' <summary>
''' Returns an Object array with Count rows and three columns: caption, type, name. This is the
''' layout FromArray reads, so the two form a round trip. Nothing entries are skipped, leaving their
''' rows empty at the end.
''' </summary>
Public Function ToArray()
10:
20:
30:
40:     On Error GoTo ErrorHandler
        Dim objField As cSharePointField
        Dim varTemp
        ' Starts at 0 and moves down only when a row is written, so rows are packed from the top.
        Dim l As Integer
50:     varTemp = New Object(dicList.Count - 1, 2) {}
60:     For Each objField In dicList.Values()
70:         If Not objField Is Nothing Then
80:             varTemp(l, 0) = objField.Caption
90:             varTemp(l, 1) = objField.FieldType
100:            varTemp(l, 2) = objField.Name
110:            l = l + 1
120:        End If
130:    Next
140:    ToArray = varTemp
150:    Exit Function
ErrorHandler:
160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSPFields.ToArray")
End Function

''' <summary>
''' Replaces the dictionary instead of adding to it, so any earlier contents are lost. Rows whose
''' name column is empty are skipped. For rows ("Title","Text","Title") and ("Notes","Note","Body"),
''' two entries result, keyed Title and Body.
''' </summary>
Public Sub FromArray(ByVal varArray As Object)
10:
20:
30:
40:     On Error GoTo ErrorHandler
50:     Dim l As Integer
        ' A Nothing cell compares equal to "" in VB string comparison, so such rows are skipped
        ' too.
        Dim varValue As String
        Dim objField As cSharePointField
60:     dicList = New Dictionary(Of String, cSharePointField)
70:     For l = 0 To UBound(varArray)
80:         varValue = varArray(l, 2)
90:         If varValue <> "" Then
100:            If Not Me.dicList.ContainsKey(varValue) Then
110:                objField = New cSharePointField
120:                With objField
130:                    .Name = varValue
140:                    .Caption = varArray(l, 0)
150:                    .FieldType = varArray(l, 1)
160:                    If Not dicList.ContainsKey(varValue) Then
170:                        dicList.Add(varValue, objField)
180:                    End If
190:                End With
200:            End If
210:        End If
        Next l
220:    objField = Nothing
230:    Exit Sub
ErrorHandler:
240:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSPFields.SetArray")
End Sub

''' <summary>
''' Produces the format FromString reads, for example "Title;Title;Text:Body;Notes;Note" for two
''' fields. The round trip holds only when no name, caption or type contains ':' or ';'. An empty
''' dictionary gives "".
''' </summary>
Public Function ToStringText() As String
10:     Dim objField As cSharePointField
20:     Dim varTemp As String
30:     Dim strTemp As String = ""
40:     On Error GoTo ErrorHandler
50:     If dicList.Count > 0 Then
60:         For Each objField In dicList.Values
70:             If Not objField Is Nothing Then
80:                 With objField
90:                     varTemp = .Name & ";"
100:                    varTemp = varTemp & .Caption & ";"
110:                    varTemp = varTemp & .FieldType
120:                End With
                ' Only pieces after the first get a leading colon.
                If strTemp <> "" Then
130:                    strTemp = strTemp & ":" & varTemp
140:                Else
150:                    strTemp = varTemp
160:                End If
170:            End If
180:        Next
190:    End If
200:    ToStringText = strTemp
210:    objField = Nothing
220:    Exit Function
ErrorHandler:
230:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSPFields.ToStringText")
End Function

''' <summary>
''' Compares the argument with Name, not Caption. Returns True only for a matching field whose type
''' is "Note" in any letter case; no match or an empty dictionary leaves the default False.
''' </summary>
Public Function GetDataType(ByVal strFieldCaption) As Boolean
10:
20:     Dim objField As cSharePointField
30:     Dim strTemp As String = ""
40:     On Error GoTo ErrorHandler
50:     If dicList.Count > 0 Then
60:         For Each objField In dicList.Values()
70:             On Error GoTo ErrorHandler
80:             If Not objField Is Nothing Then
90:                 If objField.Name = strFieldCaption Then
100:                    If UCase(objField.FieldType) = "NOTE" Then
110:                        GetDataType = True
120:                    Else
130:                        GetDataType = False
140:                    End If
150:                    Exit For
160:                End If
170:            End If
180:        Next
190:    End If
200:    objField = Nothing
210:    Exit Function
ErrorHandler:
220:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSPFields.GetDataType")
End Function

''' <summary>
''' Matches on Caption and returns the first match in dictionary order. With no match the result is
''' never assigned and comes back as Nothing.
''' </summary>
Public Function GetSharePointFieldName(ByVal strCaption As String) As String
10:
20:     Dim objField As cSharePointField
30:     Dim strTemp As String = ""
40:     On Error GoTo ErrorHandler
50:     If dicList.Count > 0 Then
60:         For Each objField In dicList.Values()
70:             On Error GoTo ErrorHandler
80:             If Not objField Is Nothing Then
90:                 If objField.Caption = strCaption Then
100:                    GetSharePointFieldName = objField.Name
110:                    Exit For
120:                End If
130:            End If
140:        Next
150:    End If
160:    objField = Nothing
170:    Exit Function
ErrorHandler:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSPFields.GetSharePointFieldName")
End Function

''' <summary>
''' Both sides are trimmed, so "Title " matches a field named "Title". The result is "" when nothing
''' matches.
''' </summary>
Public Function GetSPFieldDataType(ByVal strFieldCaption) As String
10:     Dim objField As cSharePointField
20:     On Error GoTo ErrorHandler
30:     GetSPFieldDataType = ""
40:     If dicList.Count > 0 Then
50:         For Each objField In dicList.Values()
60:             On Error GoTo ErrorHandler
70:             If Not objField Is Nothing Then
80:                 If Trim(objField.Name) = Trim(strFieldCaption) Then
90:                     GetSPFieldDataType = objField.FieldType
100:                    Exit For
110:                End If
120:            End If
130:        Next
140:    End If
150:    objField = Nothing
160:    Exit Function
ErrorHandler:
170:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSPFields.GetSPFieldDataType")
End Function

''' <summary>
''' When the dictionary is not empty, the list gets "[NEW LIST FIELD]", then the compatible
''' captions, then a blank item. Items are appended to whatever LB already holds. And binds tighter
''' than Or, so a field is compatible if its type equals the equivalent type (ignoring case), or if
''' the argument is "Text" and the field is "Text" or "Note".
''' </summary>
Public Function ToListBox(ByRef LB As ListBox, ByVal strOutlookDataType As String, Optional ByVal strTimeSheetField As String = "") As String
10:     Dim objField As cSharePointField
        ' Set inside the loop; when it comes back empty, only the Text/Note rule can match.
        Dim strEquivalentDataType As String
20:     Dim strTemp As String = ""
30:     strEquivalentDataType = ""
40:     Dim bMatchField As Boolean = False
50:     On Error GoTo ErrorHandler
60:     If dicList.Count > 0 Then
70:         LB.Items.Add("[NEW LIST FIELD]")
80:         For Each objField In dicList.Values()
90:             If Not objField Is Nothing Then
100:                strEquivalentDataType = GetEquivalentSharePointDataType(strOutlookDataType)
110:                If (strEquivalentDataType <> "" And UCase(strEquivalentDataType) = UCase(objField.FieldType) Or (strOutlookDataType = "Text" And (objField.FieldType = "Text" Or objField.FieldType = "Note"))) Then
120:                    With objField
130:                        LB.Items.Add(.Caption)
140:                    End With
                End If
150:            End If
160:        Next
170:        LB.Items.Add(" ")
180:    End If
190:    objField = Nothing
200:    Exit Function
ErrorHandler:
210:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSPFields.ToListBox")
End Function
''' <summary>
''' Uses the same filter as ToListBox but returns a tab-separated string. For "Text" with captions
''' Title (Text) and Notes (Note), the result is "[NEW LIST FIELD]", Title, Notes and " " joined by
''' tabs. If nothing matches, an empty entry sits between the marker and the blank. An empty
''' dictionary returns "".
''' </summary>
Public Function ToDropDownList(ByVal strOutlookDataType As String, Optional ByVal strTimeSheetField As String = "") As String
10:     Dim objField As cSharePointField
        Dim strEquivalentDataType As String
20:     Dim strTemp As String = ""
30:     strEquivalentDataType = ""
40:     Dim bMatchField As Boolean = False
50:     On Error GoTo ErrorHandler
60:     If dicList.Count > 0 Then
70:         For Each objField In dicList.Values()
80:             If Not objField Is Nothing Then
90:                 strEquivalentDataType = GetEquivalentSharePointDataType(strOutlookDataType)
100:                If (strEquivalentDataType <> "" And UCase(strEquivalentDataType) = UCase(objField.FieldType) Or (strOutlookDataType = "Text" And (objField.FieldType = "Text" Or objField.FieldType = "Note"))) Then
110:                    With objField
120:                        If strTemp = "" Then
130:                            strTemp = .Caption
140:                        Else
150:                            strTemp = strTemp & vbTab & .Caption
160:                        End If
170:                    End With
180:                End If
190:            End If
200:        Next
210:        strTemp = "[NEW LIST FIELD]" & vbTab & strTemp & vbTab & " "
220:    End If
230:    ToDropDownList = strTemp
240:    objField = Nothing
250:    Exit Function
ErrorHandler:
260:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSPFields.ToDropDownList")
End Function
''' <summary>
''' Adds to the existing dictionary, unlike FromArray. A piece with fewer than three ';' parts
''' raises an index error and stops the parse; fields added before it stay.
''' </summary>
Public Sub FromString(ByVal StringToParse As String)
10:
20:
30:
40:     On Error GoTo ErrorHandler
50:     Dim aryDic As Object
        Dim aryItem As Object
        Dim varValue As Object
        Dim objField As cSharePointField
        If StringToParse = "" Then Exit Sub
60:     aryDic = Split(StringToParse, ":")
70:     For Each varValue In aryDic
80:         aryItem = Split(varValue, ";")
90:         objField = New cSharePointField
100:        With objField
110:            .Name = aryItem(0)
120:            .Caption = aryItem(1)
130:            .FieldType = aryItem(2)
140:        End With
        ' Names already present, including ones from earlier calls, keep their first field.
        If Not dicList.ContainsKey(objField.Name) Then
150:            Me.dicList.Add(objField.Name, objField)
160:        End If
170:    Next
180:    objField = Nothing
190:    Exit Sub
' Reports under the label "cSPFields.SetString" and leaves the dictionary as far as it was filled.
ErrorHandler:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cSPFields.SetString")
End Sub

End Class
