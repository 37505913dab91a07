' Lets the user maintain the Outlook folders that are monitored for publishing, shown in a
' three-column Spread grid: folder path, SharePoint list dropdown and an active checkbox. On load,
' subSetCaptions shapes the grid, and subGetSettings parses the saved folder list from the
' registry and adds one row per folder through AddToView. The pick, add, remove and activate
' buttons edit only the grid. Each row's dropdown is filled by GetLists, first with the folder's
' own configured lists and then with the common ones. SaveGlobalSettings reads the grid back,
' saves it through objRegistrySettings, and offers to process existing items in folders that are
' newly added and active.
Imports PeldeNor.PersonalDataPublisherHelper
Imports FarPoint.Win.Spread.Model.CellRange

Public Class frmAuto
    ''' <summary>
    ''' Set to True when rows are added or a removal is confirmed; cmdRemoveFolder_Click clears it
    ''' before asking, so it records only that the last removal went ahead.
    ''' </summary>
    Private blnChanged As Boolean

    ''' <summary>
    ''' Created and filled from the registry in subGetSettings and refilled from the grid in
    ''' SaveGlobalSettings, so saving needs subGetSettings to have run first; if it has not, FromFPS
    ''' fails and the save returns False.
    ''' </summary>
    Private objMonitoredFolderSettingsList As cMonitoredFolderDataList
    ''' <summary>
    ''' True only while frmAuto_Load runs subSetCaptions and subGetSettings, so code reached during
    ''' setup can tell loading apart from user edits.
    ''' </summary>
    Private blnJustLoaded As Boolean

    ''' <summary>
    ''' Fixed pixel widths for the folder, list and active columns; it is called again after loading
    ''' because the grid is rebuilt in subSetCaptions.
    ''' </summary>
    Sub subResizeSpreadSheets()
        With FPS.ActiveSheet
            .Columns(0).Width = 330
            .Columns(1).Width = 350
            .Columns(2).Width = 70
        End With
    End Sub

#Region "FPS: Folder List"

    ''' <summary>
    ''' The column bounds come first and the row bounds second, so the calls LockCells(0, 0, 0,
    ''' RowCount - 1, True) lock column 0 in every row. This keeps folder paths read-only while the
    ''' list and active cells stay editable, and the beige back colour marks which cells are locked.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
10:     On Error GoTo toError:

20:     FPS.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
30:     FPS.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.Beige

40:     Exit Sub
toError:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "LockCells")
    End Sub


    ''' <summary>
    ''' KeyCode 46 is the Delete key code, and cmdRemoveFolder_Click passes it directly, so the
    ''' button and the key share this path. Any other code does nothing.
    ''' </summary>
    Private Sub DeleteRows(ByVal KeyCode As Integer)
        '' This procedure has been written to handle systems that does not support the spread rowmode selection
        '' Firstly, the active of the control has to be determined by the rownumber of the selection
10:     On Error GoTo toError:

40:     If (KeyCode = 46) Then

            Dim intRange As Integer
            Dim varAns As MsgBoxResult
            ' Only the first selection range is read. GetSelection runs under Resume Next, so a
            ' grid with no selection leaves objRange as Nothing and the sub returns quietly. The
            ' rows removed start at objRange.Row and run for RowCount rows, so selecting rows 2 to
            ' 4 removes three rows starting at index 2.
            Dim objRange As FarPoint.Win.Spread.Model.CellRange

60:         On Error Resume Next
70:         objRange = FPS.ActiveSheet.GetSelection(0)

80:         If objRange Is Nothing Then Exit Sub

90:         On Error GoTo toError:
100:        intRange = objRange.RowCount
110:        If intRange > 0 Then
120:            varAns = MsgBox("Are you sure you want to remove the selected folders from the list?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Personal DataPublisher Addin")
130:            If varAns = MsgBoxResult.Yes Then
140:                FPS.ActiveSheet.RemoveRows(objRange.Row, intRange)
150:                blnChanged = True
160:
                End If
170:
            End If
180:
        End If
190:    Exit Sub

toError:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fEmailMonitoring.DeleteRows")
    End Sub

    ''' <summary>
    ''' Scans column 0 of every row and returns True on the first path that matches strNewFolder
    ''' ignoring case. On an empty grid, or if an error reaches the handler, the result stays at its
    ''' default of False.
    ''' </summary>
    Private Function DoesFolderExists(ByVal strNewFolder As String) As Boolean
10:     On Error GoTo toError:
        Dim R As Long
        Dim strFolder As String
        Dim strFolderName As String = ""
        Dim objSheetView As FarPoint.Win.Spread.SheetView

50:     objSheetView = FPS.ActiveSheet
        With objSheetView
60:         If .RowCount > 0 Then
70:             For R = 0 To .RowCount - 1
80:                 strFolderName = .GetText(R, 0)
90:                 strFolder = strFolderName
100:                Select Case UCase(strFolder)
                        ' Both sides go through UCase, so "Inbox\Sales" matches "INBOX\SALES" and
                        ' the add is rejected as a duplicate.
                        Case UCase(strNewFolder)
110:                        DoesFolderExists = True
120:                        Exit For
                    End Select
140:
                Next R
150:
            End If
        End With
160:    objSheetView = Nothing
        Exit Function

toError:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailMonitoring.DoesFolderExists")
        Exit Function
    End Function

    ''' <summary>
    ''' Appends one row for a saved folder. Column 0 holds the path, column 1 a combo cell whose
    ''' list box holds the folder's configured lists and whose text is set to the saved list, and
    ''' column 2 a centred checkbox. The checkbox text is Math.Abs(objData.Active), so a stored -1
    ''' shows as 1 (checked).
    ''' </summary>
    Public Sub AddToView(ByVal objData As cMonitoredFolderData)
        '' This procedure receives a monitored folder data object and adds the
        '' information associated with it
        '' to the Spread object
10:     On Error GoTo toError:

        Dim lngLastRow As Long
        Dim strItem As String = ""
        Dim cellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType
        Dim ddl As FarPoint.Win.Spread.CellType.ComboBoxCellType
        Dim listBox1 As ListBox
40:     With FPS.ActiveSheet
50:         .RowCount = .RowCount + 1
60:         lngLastRow = .RowCount - 1
70:         strItem = objData.FolderPath
80:         .SetText(lngLastRow, 0, strItem)

90:         ddl = New FarPoint.Win.Spread.CellType.ComboBoxCellType
100:        .Cells(lngLastRow, 1).CellType = ddl
110:        listBox1 = New ListBox
120:        GetSharePointListsDropDownFromFolderPath(objData.FolderPath, listBox1)
130:        listBox1.BackColor = Color.Beige
140:        listBox1.BorderStyle = BorderStyle.Fixed3D
150:        listBox1.ForeColor = Color.Red
160:        listBox1.ItemHeight = 30
170:        ddl.ListControl = listBox1
180:        strItem = objData.SharePointList
190:        .SetText(lngLastRow, 1, strItem)

200:        cellType1 = New FarPoint.Win.Spread.CellType.CheckBoxCellType
210:        .Cells(lngLastRow, 2).CellType = cellType1
220:        .Cells(lngLastRow, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
230:        .Cells(lngLastRow, 2).Text = Math.Abs(objData.Active)
240:
        End With
250:    Exit Sub

toError:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fEmailMonitoring.AddToView")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Resolving the path runs under Resume Next and the error is cleared afterwards, so a folder
    ''' that no longer exists just leaves the list box empty instead of calling the error handler.
    ''' </summary>
    Private Sub GetSharePointListsDropDownFromFolderPath(ByVal strFolderPath As String, ByVal objListBox As ListBox)
        '' This procedure fills the list box with the SharePoint lists configured for the folder.
        Dim ouf As Microsoft.Office.Interop.Outlook.MAPIFolder

20:     On Error Resume Next
30:     ouf = funcFolderFromPath(strFolderPath, False)
40:     Err.Clear()

50:     On Error GoTo toError:

        ' Fill the list box with the lists configured for the selected folder
60:     If (ouf Is Nothing) = False Then
70:         GetLists(ouf, objListBox)
80:
        End If

90:     Exit Sub

toError:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAuto.GetSharePointListsDropDownFromFolderPath")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Entries read "ListName (ListSiteURL)". The folder's own lists are added first, then the
    ''' common lists prefixed with "Common List - ", so the dropdown text saved for a row must match
    ''' one of these strings to map back to a list.
    ''' </summary>
    Private Sub GetLists(ByVal oufCurrentFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByVal objListBox As ListBox)
70:     On Error GoTo toError:

        Dim lngCount As Integer
        Dim objCommonConfiguredLists As cConfiguredLists
        Dim intCommonCount As Integer
        Dim objConfiguredList As cConfiguredList

80:     objCommonConfiguredLists = GetCommonConfiguredListsForThisOutlook(oufCurrentFolder)
90:     If (objCommonConfiguredLists Is Nothing) = False Then
100:        intCommonCount = objCommonConfiguredLists.DicList.Count
110:
        End If


        ' A Nothing result is replaced with an empty collection, so the count below is 0 and the
        ' loop is skipped. The common lists are guarded by intCommonCount instead, which stays 0
        ' when they are Nothing.
        Dim objConfiguredLists As cConfiguredLists
120:    objConfiguredLists = objRegistrySettings.GetConfiguredListsForFolder(oufCurrentFolder)
130:    If objConfiguredLists Is Nothing Then objConfiguredLists = New cConfiguredLists
160:    lngCount = objConfiguredLists.DicList.Count

180:    If lngCount > 0 Then
190:        For Each objConfiguredList In objConfiguredLists.DicList.Values
                '
                'For each ConfiguredList in ConfiguredLists
                '
200:            If (objConfiguredList Is Nothing) = False Then
                    '
                    'does exist
                    '
210:                objListBox.Items.Add(objConfiguredList.ListName & " (" & objConfiguredList.ListSiteURL & ")")
220:
                End If
230:
            Next
240:
        End If

250:    If intCommonCount > 0 Then
270:        For Each objConfiguredList In objCommonConfiguredLists.DicList.Values
                '
                'For each ConfiguredList in CommonConfiguredLists
                '
280:            If (objConfiguredList Is Nothing) = False Then
                    '
                    'does exists
                    '
290:                objListBox.Items.Add("Common List - " & objConfiguredList.ListName & " (" & objConfiguredList.ListSiteURL & ")")
300:
                End If
310:
            Next
320:
        End If
330:    objConfiguredLists = Nothing
340:    objCommonConfiguredLists = Nothing
350:    objConfiguredList = Nothing

360:    Exit Sub
toError:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Auto.GetLists")
        Exit Sub
    End Sub
#End Region '=========================================================

    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo toError:
20:     SaveGlobalSettings = True

30:     objMonitoredFolderSettingsList.FromFPS(FPS)

        ' objAllItemsMonitoredFolderSettingsList is keyed by FolderPath, like the registry list it
        ' is checked against.
        Dim objData As cMonitoredFolderData
        Dim objAllItemsMonitoredFolderSettingsList As cMonitoredFolderDataList
50:     objAllItemsMonitoredFolderSettingsList = New cMonitoredFolderDataList
60:     For Each objData In objMonitoredFolderSettingsList.DicList.Values
70:         If objRegistrySettings.objMonitoredFolderSettingsList.DicList.ContainsKey(objData.FolderPath) = False Then
80:             If objData.Active <> 0 Then
90:                 objAllItemsMonitoredFolderSettingsList.DicList.Add(objData.FolderPath, objData)
100:
                End If
110:
            End If
120:
        Next

130:    objRegistrySettings.objMonitoredFolderSettingsList = objMonitoredFolderSettingsList
140:    objRegistrySettings.intPublishUnprocessedItemsAtStartup = chkPublishUnprocessedItemsAtStartup.Checked
150:    objRegistrySettings.SaveMonitoredFolderListToRegistry()
160:    Me.Hide()

170:    If objAllItemsMonitoredFolderSettingsList.DicList.Count > 0 Then
            ' The dialog is shown only when PromptToProcess returns True.
            ' RefreshMonitorMailFolders is called only on the branch where no folders are new, so
            ' a refresh after processing is not done here.
            Dim frmProcessAllItems As frmProcessAllItems
180:        frmProcessAllItems = New frmProcessAllItems
190:        frmProcessAllItems.objNewFoldersList = objAllItemsMonitoredFolderSettingsList
200:        If frmProcessAllItems.PromptToProcess Then
210:            frmProcessAllItems.ShowDialog()
220:
            Else
230:            frmProcessAllItems = Nothing
240:
            End If
250:
        Else
260:        RefreshMonitorMailFolders() 'no new folders setup to publish previous items so just refresh the folder list
270:
        End If

280:    objData = Nothing
290:    objAllItemsMonitoredFolderSettingsList = Nothing

300:    Me.Close()


310:    Exit Function
toError:
320:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ucFolderMonitoring.SaveGlobalSettings")
        SaveGlobalSettings = False
        Exit Function
    End Function

    ''' <summary>
    ''' A cancelled pick (Nothing) clears the text box and disables the add button. A chosen folder
    ''' fills txtFolder with its full path and enables the add button, so cmdAddFolder_Click only
    ''' runs on a picked path.
    ''' </summary>
    Private Sub cmdPickFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPickFolder.Click
10:     On Error GoTo toError:

        Dim ouf As Microsoft.Office.Interop.Outlook.MAPIFolder

30:     ouf = funcPickOutlookFolder(Me)
40:     If (ouf Is Nothing) Then
50:         txtFolder.Text = ""
60:         lblStatus.Text = ""
70:         lblStatus.Visible = False
80:         cmdAddFolder.Enabled = False
90:
        Else
100:        txtFolder.Text = funcGetFullFolderPath(ouf, ounCurrNameSpace)
110:        lblStatus.Text = "Click the plus (+) button to add the selected folder"
120:        cmdAddFolder.Enabled = True
130:        lblStatus.Visible = True
140:
        End If

150:    ouf = Nothing
160:    Exit Sub
toError:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ucFolderMonitoring.cmdPickFolder.Click")
        Exit Sub
    End Sub

    ''' <summary>
    ''' The duplicate check uses the trimmed text, and blank or spaces-only text does nothing. After
    ''' a successful add, the text box and status are reset and the add button is disabled until
    ''' another folder is picked.
    ''' </summary>
    Private Sub cmdAddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddFolder.Click
10:     On Error GoTo toError:

20:     If Trim(txtFolder.Text) <> "" Then
30:         If DoesFolderExists(Trim(txtFolder.Text)) = False Then
40:             blnChanged = True
50:             AddNewMonitordFolder(txtFolder.Text)
60:             txtFolder.Text = ""
70:             txtFolder.Tag = ""
80:             cmdAddFolder.Enabled = False
90:             lblStatus.Visible = False
100:
            Else
110:            MsgBox("The Folder '" & txtFolder.Text & "' is already monitored!", MsgBoxStyle.Critical, "Personal DataPublisher Addin")
120:
            End If
130:
        End If
140:    Exit Sub
toError:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ucFolderMonitoring.cmdAddFolder.Click")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Builds the same three cells as AddToView, but a new folder starts active with the checkbox
    ''' text "1" and no SharePoint list chosen. It then relocks column 0 across all rows so the new
    ''' path cannot be edited.
    ''' </summary>
    Private Sub AddNewMonitordFolder(ByVal strFolder As String)
10:     On Error GoTo toError:

        Dim lngLastRow As Long
        Dim cellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType
        Dim ddl As FarPoint.Win.Spread.CellType.ComboBoxCellType
        Dim listBox1 As ListBox
30:     With FPS.ActiveSheet
40:         .RowCount = .RowCount + 1
50:         lngLastRow = Math.Round(.RowCount - 1)
60:         .SetText(lngLastRow, 0, strFolder)
70:         ddl = New FarPoint.Win.Spread.CellType.ComboBoxCellType
80:         .Cells(lngLastRow, 1).CellType = ddl
90:         listBox1 = New ListBox
100:        GetSharePointListsDropDownFromFolderPath(listBox1, strFolder)
110:        listBox1.BackColor = Color.Beige
120:        listBox1.BorderStyle = BorderStyle.Fixed3D
130:        listBox1.ForeColor = Color.Red
140:        listBox1.ItemHeight = 30
150:        ddl.ListControl = listBox1

160:        cellType1 = New FarPoint.Win.Spread.CellType.CheckBoxCellType
170:        FPS.ActiveSheet.Cells(lngLastRow, 2).CellType = cellType1
180:        FPS.ActiveSheet.Cells(lngLastRow, 2).Text = "1"
190:        FPS.ActiveSheet.Cells(lngLastRow, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
200:
        End With

210:    If FPS.ActiveSheet.RowCount > 0 Then
220:        LockCells(0, 0, 0, FPS.ActiveSheet.RowCount - 1, True)
230:
        End If

240:    Exit Sub
toError:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmEmailMonitoring.AddNewMonitordFolder")
        Exit Sub
    End Sub

    ''' <summary>
    ''' This overload takes the list box first and is the one AddNewMonitordFolder calls; it works
    ''' the same as the folder-first version above.
    ''' </summary>
    Private Sub GetSharePointListsDropDownFromFolderPath(ByRef listBox1 As ListBox, ByVal strFolderPath As String)
        ' This procedure fills the list box with the SharePoint lists configured for the folder.
        Dim ouf As Microsoft.Office.Interop.Outlook.MAPIFolder

20:     On Error Resume Next
30:     ouf = funcFolderFromPath(strFolderPath, False)
40:     Err.Clear()

50:     On Error GoTo toError:

        ' Fill the list box with the lists configured for the selected folder
60:     If (ouf Is Nothing) = False Then
70:         GetLists(listBox1, ouf)
80:
        End If

90:     Exit Sub

toError:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAuto.GetSharePointListsDropDownFromFolderPath")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Same as the other GetLists, with the parameters in reverse order; the two should stay in
    ''' step so saved and newly added rows offer identical dropdown text.
    ''' </summary>
    Private Sub GetLists(ByRef listBox1 As ListBox, ByVal oufCurrentFolder As Microsoft.Office.Interop.Outlook.MAPIFolder)
70:     On Error GoTo toError:

        Dim lngCount As Integer
        Dim objCommonConfiguredLists As cConfiguredLists
        Dim intCommonCount As Integer
        Dim objConfiguredList As cConfiguredList

80:     objCommonConfiguredLists = GetCommonConfiguredListsForThisOutlook(oufCurrentFolder)
90:     If (objCommonConfiguredLists Is Nothing) = False Then
100:        intCommonCount = objCommonConfiguredLists.DicList.Count
110:
        End If


        Dim objConfiguredLists As cConfiguredLists
120:    objConfiguredLists = objRegistrySettings.GetConfiguredListsForFolder(oufCurrentFolder)
130:    If objConfiguredLists Is Nothing Then objConfiguredLists = New cConfiguredLists
160:    lngCount = objConfiguredLists.DicList.Count

180:    If lngCount > 0 Then
190:        For Each objConfiguredList In objConfiguredLists.DicList.Values
                '
                'For each ConfiguredList in ConfiguredLists
                '
200:            If (objConfiguredList Is Nothing) = False Then
                    '
                    'does exist
                    '
210:                listBox1.Items.Add(objConfiguredList.ListName & " (" & objConfiguredList.ListSiteURL & ")")
220:
                End If
230:
            Next
240:
        End If

250:    If intCommonCount > 0 Then
270:        For Each objConfiguredList In objCommonConfiguredLists.DicList.Values
                '
                'For each ConfiguredList in CommonConfiguredLists
                '
280:            If (objConfiguredList Is Nothing) = False Then
                    '
                    'does exists
                    '
290:                listBox1.Items.Add("Common List - " & objConfiguredList.ListName & " (" & objConfiguredList.ListSiteURL & ")")
300:
                End If
310:
            Next
320:
        End If
330:    objConfiguredLists = Nothing
340:    objCommonConfiguredLists = Nothing
350:    objConfiguredList = Nothing

360:    Exit Sub
toError:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Auto.GetLists")
        Exit Sub
    End Sub


    ''' <summary>
    ''' SaveGlobalSettings already closes the form on success, so this Close only matters if the
    ''' form is still open. On failure the form stays open.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        If SaveGlobalSettings() Then Close()
    End Sub

    ''' <summary>
    ''' subSetCaptions must run before subGetSettings because it sets three columns and clears the
    ''' rows, and AddToView writes into columns 0 to 2 of new rows.
    ''' </summary>
    Private Sub frmAuto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo toError:

20:     blnJustLoaded = True

30:     subSetCaptions()
40:     subGetSettings()

50:     blnJustLoaded = False
60:     Exit Sub
toError:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "frmAuto.Form_Load")
    End Sub

    ''' <summary>
    ''' Setting RowCount to 0 empties the grid, so calling this again after loading discards all
    ''' rows. An error is passed to the handler and then jumps to toExit.
    ''' </summary>
    Public Sub subSetCaptions()
10:     On Error GoTo toError

20:     With FPS.ActiveSheet

30:         .ColumnCount = 3
40:         .ColumnHeader.Cells(0, 0).Text = "Folder"
50:         .ColumnHeader.Cells(0, 1).Text = "SharePoint List"
60:         .ColumnHeader.Cells(0, 2).Text = "Active"
70:         .ColumnHeader.Cells(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
80:         .RowHeader.Visible = False
90:         .RowCount = 0
100:
        End With

110:    subResizeSpreadSheets()

toExit:
120:    Exit Sub

toError:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fEmailMonitoring.Initialize")
140:    Resume toExit
    End Sub

    ''' <summary>
    ''' The folder list is stored as one text value named "PersonalMonitoredFoldersList" and parsed
    ''' by FromText. A new list object is created on each call, so earlier grid edits are not kept
    ''' in it. After the rows are added, column 0 is locked for every row.
    ''' </summary>
    Public Sub subGetSettings()
        '' This procedure reads all the additional settings from the registry and populates the forms controls
10:     On Error GoTo toError
        Dim objData As cMonitoredFolderData
40:     objMonitoredFolderSettingsList = New cMonitoredFolderDataList

        ' If the registry value is absent, the default empty string is parsed and no rows are
        ' added, since the loop runs only when the count is at least 1.
        Dim strMonitoredFolder As String
50:     strMonitoredFolder = ReadSettingFromRegistry("", "PersonalMonitoredFoldersList", "")
60:     objMonitoredFolderSettingsList.FromText(strMonitoredFolder)

70:     Me.chkPublishUnprocessedItemsAtStartup.Checked = CBool(objRegistrySettings.intPublishUnprocessedItemsAtStartup)

80:     If objMonitoredFolderSettingsList.DicList.Count >= 1 Then
90:         For Each objData In objMonitoredFolderSettingsList.DicList.Values
100:            AddToView(objData)
110:
            Next
120:
        End If

130:    subResizeSpreadSheets()

140:    If FPS.ActiveSheet.RowCount > 0 Then
150:        LockCells(0, 0, 0, FPS.ActiveSheet.RowCount - 1, True)
160:
        End If

170:    objData = Nothing
180:    Exit Sub

toError:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "subGetSettings")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Sets the checkbox text in column 2 to 1 for every row. The change exists only in the grid
    ''' until SaveGlobalSettings reads it back.
    ''' </summary>
    Private Sub cmdActivateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivateAll.Click
10:     On Error GoTo toError:
        Dim lngRow As Long
30:     If FPS.ActiveSheet.RowCount > 0 Then
40:         For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
50:             FPS.ActiveSheet.SetText(lngRow, 2, 1)
60:
            Next
70:
        End If
80:     Exit Sub
toError:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailMonitoring.cmdActivateAll_Click")
    End Sub
    ''' <summary>
    ''' Sets every row's active checkbox to 0; the rows stay in the list and are saved as inactive.
    ''' </summary>
    Private Sub cmdDeactivateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeactivateAll.Click
10:     On Error GoTo toError:
        Dim lngRow As Long
30:     If FPS.ActiveSheet.RowCount > 0 Then
40:         For lngRow = 0 To FPS.ActiveSheet.RowCount - 1
50:             FPS.ActiveSheet.SetText(lngRow, 2, 0)
60:
            Next
70:
        End If
80:     Exit Sub
toError:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailMonitoring.cmdDeactivateAll_Click")
    End Sub

    ''' <summary>
    ''' Sends the Delete key code so the button follows the same confirm-and-remove path as the key.
    ''' </summary>
    Private Sub cmdRemoveFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveFolder.Click
10:     On Error GoTo toError:
20:     blnChanged = False
30:     DeleteRows(46)

40:     Exit Sub
toError:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailMonitoring.cmdRemoveFolder.Click")
    End Sub
    ''' <summary>
    ''' After confirmation, every row is removed and RowCount is set to 0 so the grid is empty. The
    ''' registry keeps the old list until the form is saved.
    ''' </summary>
    Private Sub cmdRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveAll.Click
10:     On Error GoTo toError:
        Dim lngCount As Long
        Dim varAns As MsgBoxResult
30:     lngCount = FPS.ActiveSheet.RowCount
40:     If lngCount > 0 Then
70:         varAns = MsgBox("Are you sure you want to remove all the folders from the Monitored list?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Personal DataPublisher Addin")
80:         If varAns = MsgBoxResult.Yes Then
90:             FPS.ActiveSheet.RemoveRows(0, lngCount)
100:            blnChanged = True
110:            FPS.ActiveSheet.RowCount = 0
120:
            End If
130:
        End If

140:    Exit Sub
toError:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "EmailMonitoring.cmdRemoveAll_Click")
    End Sub

    ''' <summary>
    ''' Closes without calling SaveGlobalSettings, so grid edits are dropped and the registry
    ''' settings stay as they were.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
