''' <summary>
''' Holds the monitored folders keyed by folder path and moves them between three forms: a
''' CRLF-separated text block, the dictionary, and the rows of a FarPoint spread grid. FromText and
''' FromFPS each replace the dictionary and skip any path already present, so the first row for a
''' path wins. Both attach each folder's configured list the same way, with the folder-specific
''' registry entry first and the common entry as fallback; FromText does this through
''' ReadFromString, and FromFPS does it inline. ToText joins each entry's own text, so its output is
''' exactly what FromText reads back.
''' </summary>
Public Class cMonitoredFolderDataList

    Public dicList As New Dictionary(Of String, cMonitoredFolderData)

    ''' <summary>
    ''' Two folders give "A|L1|1" &amp; vbCrLf &amp; "B|L2|0". With no entries, the single empty
    ''' slot makes Join return "". Trim strips only spaces at the ends.
    ''' </summary>
    Public Function ToText() As String
        Dim i As Integer
        Dim objData As cMonitoredFolderData
        Dim arrTexts As Object
        Dim strJoinedList As String

50:     On Error GoTo L0

60:     If dicList.Count > 0 Then
70:         ReDim arrTexts(dicList.Count - 1)
80:     Else
90:         ReDim arrTexts(0)
100:    End If
110:    For Each objData In dicList.Values()
120:        arrTexts(i) = objData.ToText()
130:        i += 1
140:    Next
150:    strJoinedList = Join(arrTexts, vbCrLf)

160:    ToText = Trim(strJoinedList)
170:    Exit Function

L0:
180:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MonitoredFolderDataList.ToText")

End Function

''' <summary>
''' Empty lines, such as the one a trailing CRLF produces, are skipped.
''' </summary>
Public Sub FromText(ByVal JoinedList As String)
        Dim arrTexts As Object
        Dim strText As String
        Dim objData As cMonitoredFolderData

50:     On Error GoTo L0

60:     dicList = New Dictionary(Of String, cMonitoredFolderData)

70:     If JoinedList <> "" Then
80:         arrTexts = Split(JoinedList, vbCrLf)
90:         For Each strText In arrTexts
100:            If strText <> "" Then
110:                objData = New cMonitoredFolderData
120:                objData.ReadFromString(strData:=strText)
130:                If Not dicList.ContainsKey(key:=objData.FolderPath) Then
140:                    Call dicList.Add(key:=objData.FolderPath, value:=objData)
150:                End If
160:            End If
170:        Next
180:    End If

190:    Exit Sub

L0:
200:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MonitoredFolderData.FromText")

End Sub

''' <summary>
''' Reads rows 0 to NonEmptyRowCount-1, with columns for folder, list and active. CBool of the third
''' cell, stored in the Integer Active, gives -1 for true, so ToText later writes "-1" rather than
''' "1". Cell text that CBool cannot convert raises an error that ends the load.
''' </summary>
Public Sub FromFPS(ByVal FPS As FarPoint.Win.Spread.FpSpread)
        Dim i As Integer
        Dim objData As cMonitoredFolderData
        Dim strKey As String

30:     On Error GoTo L0
40:     dicList = New Dictionary(Of String, cMonitoredFolderData)
50:     For i = 0 To FPS.ActiveSheet.NonEmptyRowCount - 1
60:         objData = New cMonitoredFolderData
70:         With objData
80:             .FolderPath = FPS.ActiveSheet.GetText(i, 0)
90:             .SharePointList = FPS.ActiveSheet.GetText(i, 1)
100:            .Active = CBool(FPS.ActiveSheet.GetText(i, 2))
            End With
110:        If Not dicList.ContainsKey(key:=objData.FolderPath) Then
                'get config details
130:            strKey = GetKeyForSelectedList(objData.FolderPath, objData.SharePointList)
140:            If strKey <> "" Then
                    'get its configured list
150:                On Error Resume Next
160:                objData.objConfiguredList = objRegistrySettings.GetFolderConfigureListFromKey(strKey)
170:                Call Err.Clear()
180:                If objData.objConfiguredList Is Nothing Then
                        'Not shown in config dialog or have not been configured yet
190:                    On Error Resume Next
200:                    objData.objConfiguredList = objRegistrySettings.GetCommonConfigureListFromKey2(objData.FolderPath, strKey)
210:                    Call Err.Clear()
220:                End If
230:            End If
240:            Call dicList.Add(key:=objData.FolderPath, value:=objData)
250:        End If
260:    Next
270:    objData = Nothing
280:    Exit Sub

L0:
290:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MonitoredFolderData.FromFPS")
End Sub
End Class
