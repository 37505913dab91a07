' Describes one monitored Outlook folder and the SharePoint list it publishes to, stored as
' "FolderPath|SharePointList|Active". ReadFromString parses that form and then attaches the
' folder's configured list, trying the folder-specific registry entry before the common one.
' ToText writes the same form back, and GetOutlookFolder resolves the path to a live folder.
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class cMonitoredFolderData
    Public FolderPath As String
    Public SharePointList As String
    Public Active As Integer
    Public objConfiguredList As cConfiguredList

    Public Function ToText() As String

10:     On Error GoTo L0
20:     ToText = FolderPath & "|" & SharePointList & "|" & Active

30:     Exit Function
L0:
40:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MonitoredFolderData.ToText")
End Function

''' <summary>
''' Errors from both registry lookups are cleared, so a missing configuration just leaves
''' objConfiguredList as Nothing. The key lookup runs even when strData is blank, using whatever
''' FolderPath already holds.
''' </summary>
Public Sub ReadFromString(ByVal strData As String)
        Dim arrData As Object
        Dim strKey As String

20:     On Error GoTo L0

30:     If Trim(strData) <> "" Then
40:         arrData = Split(strData, "|")
50:         FolderPath = arrData(0)
60:         SharePointList = arrData(1)
70:         Active = arrData(2)
80:     End If

        'get config details
100:    strKey = GetKeyForSelectedList(FolderPath, SharePointList)
110:    If strKey <> "" Then
            'get its configured list
120:        On Error Resume Next
130:        objConfiguredList = objRegistrySettings.GetFolderConfigureListFromKey(strKey)
140:        Call Err.Clear()
150:        If objConfiguredList Is Nothing Then
                'Not shown in config dialog or have not been configured yet
160:            On Error Resume Next
170:            objConfiguredList = objRegistrySettings.GetCommonConfigureListFromKey2(FolderPath, strKey)
180:            Call Err.Clear()
190:        End If
200:    End If
210:    Exit Sub

L0:
220:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MonitoredFolderData.ReadFromString")
End Sub

''' <summary>
''' Returns Nothing when the path is empty or funcFolderFromPath fails; the lookup error is cleared
''' instead of being reported.
''' </summary>
Public Function GetOutlookFolder() As Outlook.MAPIFolder
        Dim outlookFldr As Outlook.MAPIFolder


30:     On Error GoTo L0
40:     If FolderPath = "" Then Exit Function
50:     On Error Resume Next
60:     outlookFldr = funcFolderFromPath(FolderPath, False)
70:     Call Err.Clear()
80:     If Not outlookFldr Is Nothing Then
90:         GetOutlookFolder = outlookFldr
100:    End If
110:    outlookFldr = Nothing

120:    Exit Function
L0:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "MonitoredFolderData.GetOutlookFolder")
End Function
End Class
