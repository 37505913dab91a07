' Lets the user map the fields of one Outlook item type onto the fields of a chosen SharePoint
' list, and stores that mapping for each list. LoadForm builds the grid in two stages. First,
' LoadFields writes one row for each property of a temporary item of the default folder's type.
' Then LoadSPList connects to the list and keeps its writable fields, and ApplyMappings gives each
' row a drop-down of candidates and fills in any saved choices. cmdSave reads the grid back into a
' cMappings, rejects conflicts, stores the result in CommonConfiguredLists under a key made from
' site URL and list name, persists it for the current folder mode and then pushes choice and
' schema changes to SharePoint. The methods share the objSharePoint connection, objListFields and
' the tCaseList fields, which LoadForm, LoadCommonMappingDialog and SelectSiteList set.
Imports Microsoft.Office.Interop
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

''' <summary>
''' Grid columns are addressed by index everywhere: 0 holds the Outlook field name, 1 its data type
''' text, 2 the chosen SharePoint field caption and 3 the hidden user-defined flag. Changing the
''' layout in subSetupGrid or the array written by LoadFields therefore means changing every GetText
''' and SetText call that uses these indexes.
''' </summary>
Public Class fCommonMappings

    ''' <summary>
    ''' Fields of the current list keyed by internal name, limited by LoadSPList to visible,
    ''' writable, captioned fields that are not ContentType, Version, Computed or Calculated. It
    ''' stays Nothing until a load finds fields, and ApplyMappings returns early in that case.
    ''' </summary>
    Private objListFields As cSharePointFields
    ''' <summary>
    ''' Filled by cmdSave with one cMapping per mapped row, keyed by Outlook field name; Exit sets
    ''' it to Nothing and Clear replaces it with an empty collection. ApplySelectedMapping and
    ''' DuplicateFields take a parameter of the same name, which hides this field inside them.
    ''' </summary>
    Public objMappings As cMappings
    ''' <summary>
    ''' The configured-list record being edited. LoadForm reads the list identity from it,
    ''' LoadCommonMappingDialog and SelectSiteList replace it with the stored entry for the chosen
    ''' list or a new empty one, ApplyMappings reads its Mappings, and cmdSave fills it and stores
    ''' it in CommonConfiguredLists.
    ''' </summary>
    Public ConfigureListSetting As cConfiguredList
    ''' <summary>
    ''' Site URL, list name and list GUID of the target list are set together by LoadForm,
    ''' LoadCommonMappingDialog and SelectSiteList and cleared together by Clear. LoadSPList
    ''' addresses the list by GUID when the GUID is not empty and by name otherwise.
    ''' </summary>
    Public tCaseListSiteURL As String
    Public tCaseListName As String
    Public tCaseListGUID As String

    ''' <summary>
    ''' Default Outlook folder for DefaultFolderMode, set by LoadForm. LoadFields uses its
    ''' DefaultItemType to choose which kind of temporary item to create, and when it is Nothing
    ''' LoadForm loads neither the fields nor the list.
    ''' </summary>
    Private objFolder As Outlook.MAPIFolder

#Region "Grid Handling"

    ''' <summary>
    ''' Blanks the SharePoint column of every row so that mappings from a previously shown list do
    ''' not survive when LoadSPList applies the mappings of a new one. Resume Next inside the loop
    ''' means a row that cannot be written is skipped and the remaining rows are still cleared.
    ''' </summary>
    Private Sub ResetGrids()
        'Purpose:   Reset Grid Values

10:     On Error GoTo L0

20:     'Reset All display values
        Dim strSamp As String

        Dim i As Integer
30:     For i = 0 To FPS.ActiveSheet.RowCount - 1
40:         strSamp = ""
50:         On Error Resume Next
60:         FPS.ActiveSheet.SetText(i, 2, strSamp)
70:         Err.Clear()
80:     Next

90:     Exit Sub

' subGlobalErrorHandler is passed Erl(), which returns the numeric label of the failing statement,
' so the labels on the statements are what locate an error in its report.
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ResetGrids")
    End Sub

    ''' <summary>
    ''' Connects to the list, collects its usable fields into objListFields and hands off to
    ''' ApplyMappings, passing blnReload on. It returns True when fields were found and False when
    ''' connecting fails or the list returns no fields; in the empty case the URL box is cleared and
    ''' lblWarning explains the list may have been removed. The error handler is only armed after
    ''' ConnectLists, so errors while creating or connecting the connection are not handled here and
    ''' pass to the caller. If two kept fields share a Name, only the first is added.
    ''' </summary>
    Private Function LoadSPList(ByVal strURL As String, ByVal strListName As String, ByVal strListGUID As String, Optional ByVal blnReload As Boolean = False) As Boolean
        'Purpose:   Open or close the Grid for SharePoint List

10:     Dim strAttr As String
        ' The identifier handed to GetListFields: the GUID when one is known, otherwise the list
        ' name.
        Dim strSPList As String
        Dim blnReturn As Boolean
        Dim dicList As New Generic.Dictionary(Of String, Xml.XmlNode)
        Dim xnode As Xml.XmlNode
        ' Each field is filtered before being kept. Hidden or read-only fields and fields without
        ' a caption are dropped, since column 2 shows captions. ContentType is rejected by Name,
        ' Version by Caption, and Computed and Calculated by FieldType, so a visible, writable
        ' Calculated field never appears as a choice.
        Dim field As cSharePointField

60:     blnReturn = True

70:     'Create object for connection
80:     objSharePoint = New cSharePointConnection

        'define sharepoint server path and list
90:     With objSharePoint
100:        .ServerPath = strURL
110:        .ListName = strListName
120:        .ListGUID = strListGUID
130:    End With

140:    If strListGUID <> "" Then
150:        strSPList = strListGUID
160:    Else
170:        strSPList = strListName
180:    End If

190:    blnReturn = objSharePoint.ConnectLists(False)

200:    If Not blnReturn Then
210:        LoadSPList = False
220:        Exit Function
230:    End If

        'Return List Fields
240:    On Error GoTo L0
250:    dicList = objSharePoint.GetListFields(strSPList, True)

260:    If dicList.Count > 0 Then
270:        LoadSPList = True

280:        objListFields = New cSharePointFields

290:        For Each xnode In dicList.Values
                'Load Each Fields in Sharepoint List
300:            field = New cSharePointField
                'Extract all property values into SharePoint field class
310:            field.FromXML(xnode)
                'Filter all Hidden Fields - Hidden Fields should not be displayed

320:            If Not field.Hidden And Not field.bReadOnly Then

330:                If field.Caption <> "" Then

                        'Filter only those fields that can be updated - reject computed and content type fields
340:                    If field.Name <> "ContentType" And field.Caption <> "Version" And field.FieldType <> "Computed" And field.FieldType <> "Calculated" Then
                            'add items into collection
350:                        If Not objListFields.dicList.ContainsKey(field.Name) Then
360:                            objListFields.dicList.Add(field.Name, field)
370:                        End If
380:                    End If
390:                End If
400:            End If
410:        Next
420:        ApplyMappings(blnReload)
430:    Else
            'Clear SharePoint EditBox
440:        txtSharePointListURL.Text = ""
450:        lblWarning.Text = "The list '" & strListName & "' under '" & strURL & "' does not exist! Most likely, it might have been removed. Choose and configure a new SharePoint list."

460:        LoadSPList = False
470:    End If

480:    dicList.Clear()
490:    dicList = Nothing

500:    xnode = Nothing
510:    field = Nothing

520:    Exit Function
L0:
530:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "LoadSPList")
        Exit Function
    End Function

    ''' <summary>
    ''' Gives each row whose data type cell is not blank a new combo editor in column 2, filled by
    ''' objListFields.ToListBox with that row's data type and Outlook field name and then sorted, so
    ''' the candidates can differ row by row; rows with a blank type get no editor. On a first load
    ''' it also locks columns 0 and 1 for all rows and writes the saved mappings of
    ''' ConfigureListSetting into column 2. With blnReload True, as after adding a field from the
    ''' grid, it only rebuilds the editors and leaves the current selections in column 2 untouched.
    ''' </summary>
    Private Sub ApplyMappings(Optional ByVal blnReload As Boolean = False)

10:     On Error GoTo L0

        'Purpose:   Used in sub LoadSPList(), sets fields to the grid
20:     If objListFields Is Nothing Then Exit Sub
30:     'Populate SharePoint Fields to the Dropdown List
        ' A new ListBox per row keeps each row's candidate list separate from the others.
        Dim lstBox As ListBox

        'Check if the strListFields variable holds any field values
70:     If objListFields.dicList.Count > 0 Then
            Dim l As Long

80:         For l = 0 To FPS.ActiveSheet.RowCount - 1
                Dim s As String
                Dim ctInner As ComboBoxCellType
90:             With FPS.ActiveSheet
                    Dim strName As String
                    Dim strDataType As String

100:                strName = .GetText(l, 0)
110:                strDataType = .GetText(l, 1)

120:                If strDataType <> "" Then
130:                    ctInner = New ComboBoxCellType
140:                    .Cells.Get(l, 2).CellType = ctInner

150:                    lstBox = New ListBox


160:                    objListFields.ToListBox(lstBox, strDataType, strName)
170:                    lstBox.BackColor = System.Drawing.Color.Beige
180:                    lstBox.BorderStyle = BorderStyle.Fixed3D
190:                    lstBox.ForeColor = System.Drawing.Color.Red
200:                    lstBox.ItemHeight = 30
210:                    lstBox.Sorted = True

220:                    ctInner.ListControl = lstBox
230:                End If

240:            End With
            Next

250:        If Not blnReload Then
260:            LockCells(0, 1, 0, FPS.ActiveSheet.RowCount - 1, True)
270:            ApplySelectedMapping(ConfigureListSetting.Mappings)
280:        End If
290:    End If

300:    Exit Sub
L0:
310:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ApplyMappings")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Matches every saved mapping against every row, comparing Outlook field names
    ''' case-insensitively, so a saved "subject" fills the row "Subject". The cell receives the
    ''' SharePoint field's Caption rather than its internal name; cmdSave later turns that text back
    ''' into a name. A mapping whose SharePoint field is not in objListFields, for example one
    ''' removed from the list or now filtered out, leaves its row blank and is therefore dropped at
    ''' the next save unless the user picks again.
    ''' </summary>
    Private Sub ApplySelectedMapping(ByVal objMappings As cMappings)
        'Purpose:   Apply CMappings information to Spread

10:     On Error GoTo L0

        'Loop Variable
20:     Dim l As Long

30:     Dim objMapping As cMapping
40:     Dim objListField As cSharePointField
50:     Dim strTextValue As String

60:     For Each objMapping In objMappings.dicList.Values
70:         For l = 0 To FPS.ActiveSheet.RowCount - 1

80:             strTextValue = FPS.ActiveSheet.GetText(l, 0)

90:             If LCase(strTextValue) = LCase(objMapping.OutlookField) Then
100:                If objListFields.dicList.ContainsKey(objMapping.SharePointField) = True Then
110:                    objListField = objListFields.dicList.Item(objMapping.SharePointField)
120:                    FPS.ActiveSheet.SetText(l, 2, objListField.Caption)
130:                End If

140:            End If
150:        Next
160:    Next

170:    Exit Sub
L0:
180:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ApplySelectedMapping")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fixes the sheet at four columns with their headers and hides column 3, which still carries
    ''' the user-defined flag that LoadBackColorForGrid reads. LoadForm calls it before LoadFields
    ''' writes any rows. Auto-sorting is enabled on every column of sheet 0, while the headers are
    ''' set on the active sheet.
    ''' </summary>
    Private Sub subSetupGrid()
        'Purpose:   Setup Spread Column Names and Format

10:     On Error GoTo L0

20:     'Create objects
        Dim strName As String
30:     strName = "Outlook Field"
        Dim l As Integer

40:     With FPS.ActiveSheet
50:         .ColumnCount = 4
60:         .ColumnHeader.Cells(0, 0).Text = strName
70:         .ColumnHeader.Cells(0, 1).Text = "Data Type"
80:         .ColumnHeader.Cells(0, 1).HorizontalAlignment = CellHorizontalAlignment.Center
90:         .ColumnHeader.Cells(0, 2).Text = "SharePoint Field"
100:        .ColumnHeader.Cells(0, 3).Text = "User Defined"
110:        .Columns.Item(3).Visible = False

130:        For l = 0 To FPS.Sheets(0).ColumnCount - 1
140:            FPS.Sheets(0).Columns.Item(l).AllowAutoSort = True
150:        Next
160:    End With

        Exit Sub
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSetupGrid")
    End Sub

    ''' <summary>
    ''' The arguments come columns first and then rows, but Cells.Get takes row, column, last row
    ''' and last column. LockCells(0, 1, 0, n - 1, True) therefore locks columns 0 and 1 of rows 0
    ''' to n - 1 and leaves column 2 editable.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
        'Purpose:   Locks specific Cells in the Grid

10:     On Error GoTo L0

20:     With FPS.ActiveSheet.Cells.Get(Row, Col, row2, col2)
            .Locked = celllock
        End With

30:     Exit Sub
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fCommonMappings.LockCells")
    End Sub

#End Region

#Region "General Form Controls"

    ''' <summary>
    ''' Hiding keeps the form and its grid alive and does not raise FormClosing, so SaveUISettings
    ''' does not run here. Nothing is written to CommonConfiguredLists, so grid changes made since
    ''' the last save are not stored.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        'Purpose:   END FORM

        objMappings = Nothing
        Me.Hide()
    End Sub

#End Region

#Region "Update SharePoint with Report ID"
    ''' <summary>
    ''' Sends a one-item Update batch that sets the lookup field strName to strvalue on the list
    ''' item whose ID is strReportID. It returns the ows_ID attribute found on the second child node
    ''' of the response's first child, or an empty string when connecting fails or no such attribute
    ''' is found. The list comes from AssignSharePointPathAndName rather than the tCaseList fields,
    ''' and the new connection replaces the shared objSharePoint. The XML is written with single
    ''' quotes and then every single quote becomes a double quote; SecurityElement.Escape has
    ''' already turned apostrophes inside the values into &amp;apos;, so only the markup quotes
    ''' change.
    ''' </summary>
    Public Function LoadLookUpSharePointField(ByVal strReportID As String, ByVal strName As String, ByVal strvalue As String) As String
        'purpose:   Load sharepoint responses

        Dim blnReturn As Boolean
        Dim strListName As String
        Dim strListGUID As String
        Dim strSPList As String
        ' Initialised to an empty string so the error handler, which appends it to the message,
        ' always has a defined string. For ID 5, field Case and value A&B the batch sent is
        ' <Method ID="1" Cmd="Update"><Field Name="ID">5</Field><Field Name ="Case"
        ' Type="Lookup">A&amp;B</Field></Method>.
        Dim strSendXML As String = ""
40:     Dim ID As String = ""
        Dim ReturnNode As Xml.XmlNode
        Dim attr As Xml.XmlAttribute

        'Activate SharePoint EditBox

120:    blnReturn = True

        'Create object for connection
130:    objSharePoint = New cSharePointConnection

        'define sharepoint server path and list
140:    AssignSharePointPathAndName(objSharePoint)

150:    blnReturn = objSharePoint.ConnectLists(False)

160:    If Not blnReturn Then
170:        LoadLookUpSharePointField = ""
180:        Exit Function
190:    End If

        'Return List Fields
200:    strListName = objSharePoint.ListName
210:    strListGUID = objSharePoint.ListGUID

220:    If strListGUID <> "" Then
230:        strSPList = strListGUID
240:    Else
250:        strSPList = strListName
260:    End If

270:    On Error GoTo L0

280:    If objSharePoint Is Nothing = False Then 'protects against exceptions clicking update checkboxes from imported Config files
290:        strSendXML = "<Method ID='1' Cmd='Update'>"
300:        strSendXML = strSendXML & "<Field Name='ID'>" & System.Security.SecurityElement.Escape(strReportID) & "</Field>"
310:        strSendXML = strSendXML & "<Field Name ='" & System.Security.SecurityElement.Escape(strName) & "' Type='Lookup'>" & System.Security.SecurityElement.Escape(strvalue) & "</Field>"
320:        strSendXML = strSendXML & "</Method>"

330:        strSendXML = Replace(strSendXML, "'", Chr(34))

340:        ReturnNode = objSharePoint.UpdateListItems(strSendXML)

350:        If Not ReturnNode Is Nothing Then
360:            If ReturnNode.HasChildNodes Then
370:                If ReturnNode.FirstChild.HasChildNodes Then
380:                    For Each attr In ReturnNode.FirstChild.ChildNodes(1).Attributes
390:                        If attr.Name = "ows_ID" Then
400:                            ID = attr.Value
410:                            Exit For
420:                        End If
430:                    Next
440:                End If
450:            End If
460:        End If
470:        LoadLookUpSharePointField = ID
480:    End If

490:    ReturnNode = Nothing
500:    attr = Nothing

510:    Exit Function
L0:
520:    subGlobalErrorHandler(Err.Description & vbCrLf & vbCrLf & strSendXML, Err.Number, Erl(), "modSharePoint.LoadLookUpSharePointField")
        Exit Function
    End Function

#End Region

#Region "Save Mapping to Data Store"
    ''' <summary>
    ''' Rebuilds objMappings from every row with a non-blank column 2. The shown caption is turned
    ''' back into an internal name with GetSharePointFieldName, and the mapping is keyed by the
    ''' trimmed Outlook field name. A conflict from DuplicateFields or an empty mapping set only
    ''' sets lblWarning and leaves the form open. On success the list identity and mappings go into
    ''' ConfigureListSetting, the entry is added or replaced in CommonConfiguredLists, and all lists
    ''' for the folder mode are persisted. Only then are choice and schema changes sent to
    ''' SharePoint. Close raises FormClosing, which saves the UI settings, before Dispose runs.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        'Purpose:   Save Grid Mapping Information
10:     On Error GoTo L0

        Dim l As Long
        Dim objMapping As cMapping

        'Get SharePoint fields that have been mapped to corresponding outlook fields
        Dim strSharePoint As String
        Dim strReturn As String
        Dim strOutlookField As String
        Dim strSharePointField As String
30:     strSharePoint = ""
40:     strOutlookField = ""
70:     objMappings = New cMappings

80:     For l = 0 To FPS.ActiveSheet.RowCount - 1
90:         strSharePoint = FPS.ActiveSheet.GetText(l, 2)

100:        If Trim(strSharePoint) <> "" Then
110:            strOutlookField = FPS.ActiveSheet.GetText(l, 0)
120:            objMapping = New cMapping
130:            With objMapping
140:                .OutlookField = Trim(strOutlookField)
150:                strSharePointField = objListFields.GetSharePointFieldName(Trim(strSharePoint))
160:                .SharePointField = strSharePointField
170:            End With
                ' Two rows with the same trimmed Outlook name keep only the first row's mapping.
                If Not objMappings.dicList.ContainsKey(objMapping.OutlookField) Then
180:                objMappings.dicList.Add(objMapping.OutlookField, objMapping)
190:            End If
200:        End If
210:    Next

220:    strReturn = DuplicateFields(objMappings)

230:    If strReturn <> "" Then
240:        Me.lblWarning.Text = strReturn
250:    Else
260:        If TotalMappedFieldsCount(objMappings) = 0 Then
270:            Me.lblWarning.Text = "You need to map at least one Outlook field to a SharePoint field to continue!"

280:        Else
290:            With ConfigureListSetting
300:                .strFolderPath = ""
310:                .ListSiteURL = tCaseListSiteURL
320:                .ListName = tCaseListName
330:                .ListGUID = tCaseListGUID
340:                .Mappings = objMappings
                End With

                ' The key uses only site URL and list name, matching the lookups in
                ' LoadCommonMappingDialog and SelectSiteList, so an existing entry for the same
                ' list is overwritten rather than duplicated.
                SelectedKey = GetKeyName(tCaseListSiteURL, tCaseListName)

350:            If Not CommonConfiguredLists.DicList.ContainsKey(SelectedKey) Then
360:                CommonConfiguredLists.DicList.Add(SelectedKey, ConfigureListSetting)
370:            Else
380:                CommonConfiguredLists.DicList.Item(SelectedKey) = ConfigureListSetting
390:            End If

400:            objSelectedConfigureList = ConfigureListSetting
410:            SaveConfiguredListsToSharePointSettings(DefaultFolderMode, CommonConfiguredLists)

420:            AddUpdateChoiceItems()

430:            subSendMessage(0)

440:            Me.Close()

450:            On Error Resume Next
460:            Me.Dispose()
470:            Err.Clear()
480:        End If
490:    End If

500:    Exit Sub
L0:
510:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.cmdSave.Click")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Chooses the stored value name from the folder mode, for example ConfiguredListsAppointment
    ''' for appointment folders. It saves the whole collection as serialised by ToStringValues, so
    ''' each save rewrites every configured list of that mode. A mode not listed leaves the name
    ''' empty, and nothing is saved. The CommonConfiguredLists parameter hides the shared collection
    ''' of the same name inside this method.
    ''' </summary>
    Public Sub SaveConfiguredListsToSharePointSettings(ByVal intFolderMode As enDefaultFolderMode, ByVal CommonConfiguredLists As cConfiguredLists)
10:     On Error GoTo L0

20:     Dim strSPConfigureLists As String = ""

30:     Select Case intFolderMode
            Case enDefaultFolderMode.MailFolder
40:             strSPConfigureLists = "ConfiguredListsMail"
50:         Case enDefaultFolderMode.AppointmentFolder
60:             strSPConfigureLists = "ConfiguredListsAppointment"
70:         Case enDefaultFolderMode.TaskFolder
80:             strSPConfigureLists = "ConfiguredListsTask"
90:         Case enDefaultFolderMode.JournalFolder
100:            strSPConfigureLists = "ConfiguredListsJournal"
110:        Case enDefaultFolderMode.ContactFolder
120:            strSPConfigureLists = "ConfiguredListsContact"
130:    End Select


        If strSPConfigureLists <> "" Then
140:        objRegistrySettings.SaveConfiguredList(strSPConfigureLists, CommonConfiguredLists.ToStringValues)
150:    End If

160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.SaveConfiguredListsToSharePointSettings")
    End Sub

    ''' <summary>
    ''' Runs after the mapping is stored and walks the grid again, so it must be called before the
    ''' grid is cleared or the form disposed. For each mapped row it acts on the data type in column
    ''' 1. Choice rows send the values from GetChoiceList to the field's choice options. Note rows
    ''' update the field schema only for HTMLBody, and then only when intRetainImagesInSharePoint is
    ''' not zero, or for Outlook names starting with CF_, which are passed as plain notes. User rows
    ''' look up the SharePoint field's own data type and update the schema only when both that type
    ''' and the field name are found. Other types are left alone.
    ''' </summary>
    Private Sub AddUpdateChoiceItems()
        'Purpose: Adds any new Choice Column Type Items Selected in the mapping to SharePoint

        '1: Earlier - A User could have selected a list as Many Options to Types field earlier and so the existing choice items in the SharePoint Types field did not list the new options the user has selected now.
        '2: NOw This situation should not arise when the user manually or via lookup assisted mode maps a List To Choice field

        Dim strVarList As Object
        Dim strSPField As String
        Dim l As Long
        Dim strSharePoint As String
        Dim strOutlookField As String
        ' For User rows this is overwritten with the SharePoint field's data type before the
        ' schema update.
        Dim strDataType As String
        Dim strOutlookVariableName As String
70:     On Error GoTo L0


80:     For l = 0 To FPS.ActiveSheet.RowCount - 1
90:         strSharePoint = FPS.ActiveSheet.GetText(l, 2)
100:        strDataType = FPS.ActiveSheet.GetText(l, 1)
110:        If Trim(strSharePoint) <> "" Then
120:            strOutlookField = FPS.ActiveSheet.GetText(l, 0)

130:            If strDataType = "Choice" Then
                    'Option Choice Add Update
140:                strSPField = objListFields.GetSharePointFieldName(Trim(strSharePoint))
150:                strVarList = GetChoiceList(strOutlookField)
160:                populateFieldsToChoiceFieldSP(strSPField, strSharePoint, strVarList)
170:            ElseIf strDataType = "Note" Then
180:                If strOutlookField = "HTMLBody" Then
                        'HTML Body Add Update
190:                    If objRegistrySettings.intRetainImagesInSharePoint <> 0 Then
200:                        strSPField = objListFields.GetSharePointFieldName(Trim(strSharePoint))
210:                        UpdateSharePointCaseFieldSchemaSP(strSPField, strSharePoint, strDataType)
220:                    End If
230:                ElseIf Strings.Left(strOutlookField, 3) = "CF_" Then
                        'Custom Field Add Update
240:                    strSPField = objListFields.GetSharePointFieldName(Trim(strSharePoint))
250:                    UpdateSharePointCaseFieldSchemaSP(strSPField, strSharePoint, strDataType, True)
260:                End If
270:            ElseIf strDataType = "User" Then
280:                strSPField = objListFields.GetSharePointFieldName(Trim(strSharePoint))
290:                strDataType = objListFields.GetSPFieldDataType(Trim(strSPField))
300:                If strDataType <> "" And strSPField <> "" Then
310:                    UpdateSharePointCaseFieldSchemaSP(strSPField, strSharePoint, strDataType)
320:                End If
330:            End If
340:        End If
350:    Next
360:    Exit Sub
L0:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.AddUpdateChoiceItems")
    End Sub

    ''' <summary>
    ''' Reuses the shared objSharePoint whenever one exists, which may point at the list last opened
    ''' by LoadSPList or LoadLookUpSharePointField, and builds a connection from the tCaseList
    ''' fields only when it is Nothing. A failed connect returns False. Otherwise it returns the
    ''' result of UpdateSharePointCaseFieldSchema, with blnPlainNote passed through;
    ''' AddUpdateChoiceItems sets that flag only for CF_ fields.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchemaSP(ByVal strChoiceSPField As String, ByVal strChoiceDisplayName As String, ByVal strDataType As String, Optional ByVal blnPlainNote As Boolean = False) As Boolean

        'purpose: populate value to the specific fields' choice options

10:     On Error GoTo L0

        Dim blnReturn As Boolean

20:     blnReturn = True

30:     If objSharePoint Is Nothing Then
            'Create object for connection
40:         objSharePoint = New cSharePointConnection

            'define sharepoint server path and list
50:         With objSharePoint
60:             .ServerPath = tCaseListSiteURL
70:             .ListName = tCaseListName
80:             .ListGUID = tCaseListGUID
90:         End With

100:        blnReturn = objSharePoint.ConnectLists(False)

110:        If Not blnReturn Then
120:            UpdateSharePointCaseFieldSchemaSP = False
130:            Exit Function
140:        End If
150:    End If

160:    On Error GoTo L0

170:    If objSharePoint Is Nothing = False Then 'protects against exceptions clicking update checkboxes from imported Config files
180:        UpdateSharePointCaseFieldSchemaSP = objSharePoint.UpdateSharePointCaseFieldSchema(strChoiceSPField, strChoiceDisplayName, strDataType, blnPlainNote)
190:    End If

200:    Exit Function
L0:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.UpdateSharePointCaseFieldSchemaSP")
    End Function

    ''' <summary>
    ''' Follows the same connection rule as UpdateSharePointCaseFieldSchemaSP and hands VarList, the
    ''' list produced by GetChoiceList in AddUpdateChoiceItems, to PopulateListValuesToChoiceField.
    ''' It returns that call's result, or False when connecting fails.
    ''' </summary>
    Public Function populateFieldsToChoiceFieldSP(ByVal strChoiceSPField As String, ByVal strChoiceDisplayName As String, ByVal VarList As Object) As Boolean

        'purpose: populate value to the specific fields' choice options

10:     On Error GoTo L0

        Dim blnReturn As Boolean

20:     blnReturn = True
30:     If objSharePoint Is Nothing Then
            'Create object for connection
40:         objSharePoint = New cSharePointConnection

            'define sharepoint server path and list
50:         With objSharePoint
60:             .ServerPath = tCaseListSiteURL
70:             .ListName = tCaseListName
80:             .ListGUID = tCaseListGUID
90:         End With

100:        blnReturn = objSharePoint.ConnectLists(False)

110:        If Not blnReturn Then
120:            populateFieldsToChoiceFieldSP = False
130:            Exit Function
140:        End If
150:    End If

160:    On Error GoTo L0

170:    If objSharePoint Is Nothing = False Then 'protects against exceptions clicking update checkboxes from imported Config files
180:        populateFieldsToChoiceFieldSP = objSharePoint.PopulateListValuesToChoiceField(strChoiceSPField, strChoiceDisplayName, VarList)
190:    End If

        Exit Function
L0:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.populateFieldsToChoiceFieldSP")
    End Function
#End Region

#Region "Save Mapping to Data Store"
    ''' <summary>
    ''' Compares every mapping with every other and returns an error text for the first pair that
    ''' sends two different Outlook fields to one SharePoint field, or an empty string when there is
    ''' none. The outer mapping's SharePoint field is checked with GetDataType; when that gives
    ''' True, the field may receive several Outlook fields. Because the mappings are keyed by
    ''' Outlook field name, the Outlook-name test only stops a mapping being compared with itself.
    ''' For example, Subject and Categories both mapped to Title, where GetDataType gives False for
    ''' Title, yield "'Subject' and 'Categories' cannot be mapped to the same SharePoint field."
    ''' with the names in dictionary order.
    ''' </summary>
    Private Function DuplicateFields(ByVal objMappings As cMappings) As String
10:     On Error GoTo L1

        ' Holds GetDataType's result converted to Boolean, recomputed for each outer mapping.
        Dim blnMulNote As Boolean
        Dim strError As String

        Dim objMapping As cMapping
        Dim objMapping2 As cMapping

40:     strError = ""

50:     blnMulNote = False

60:     For Each objMapping2 In objMappings.dicList.Values
70:         blnMulNote = objListFields.GetDataType(objMapping2.SharePointField)

80:         For Each objMapping In objMappings.dicList.Values
90:             If blnMulNote = False And objMapping2.SharePointField = objMapping.SharePointField And objMapping.OutlookField <> objMapping2.OutlookField Then
100:                strError = "'" & objMapping2.OutlookField & "' and '" & objMapping.OutlookField & "' cannot be mapped to the same SharePoint field." & vbCrLf & "You can map multiple Outlook fields to a single SharePoint field having a note data type (eg. description field) only!"
110:                GoTo L0
120:            End If
130:        Next
140:    Next

' Reached both when the loops finish and by the jump at the first conflict, so both paths return
' strError.
L0:
150:    DuplicateFields = strError

160:    Exit Function
L1:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.DuplicateFields")
        Exit Function
    End Function
#End Region

#Region "Add SharePoint New Field"
    ''' <summary>
    ''' Creates a field of the given name and SharePoint data type on the list through
    ''' AddSingleField, using the same connection rule as UpdateSharePointCaseFieldSchemaSP.
    ''' FPS_ComboCloseUp reloads the list afterwards only when this returns True.
    ''' </summary>
    Public Function AddNewFieldToSharePointList(ByVal strFieldName As String, ByVal strDataType As String) As Boolean

10:     On Error GoTo L0

        Dim blnReturn As Boolean

20:     blnReturn = True
30:     If objSharePoint Is Nothing Then

            'Create object for connection
40:         objSharePoint = New cSharePointConnection

            'define sharepoint server path and list
50:         With objSharePoint
60:             .ServerPath = tCaseListSiteURL
70:             .ListName = tCaseListName
80:             .ListGUID = tCaseListGUID
90:         End With

            blnReturn = objSharePoint.ConnectLists(False)

100:        If Not blnReturn Then
110:            AddNewFieldToSharePointList = False
120:            Exit Function
130:        End If
140:    End If

150:    On Error GoTo L0

160:    If objSharePoint Is Nothing = False Then 'protects against exceptions clicking update checkboxes from imported Config files
170:        AddNewFieldToSharePointList = objSharePoint.AddSingleField(strFieldName, strDataType)
180:    End If

        Exit Function
L0:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.AddNewFieldToSharePointList")
        Exit Function
    End Function
#End Region

#Region "Specify Case Familyname Mapping"
    ''' <summary>
    ''' Opens the mapping for a known list without showing the chooser, and does nothing when the
    ''' URL or list name is empty. It takes the stored configuration for the list's key, or a fresh
    ''' one with empty mappings, blanks column 2, and lets LoadSPList reload the fields and apply
    ''' the stored mappings while the progress dialog is shown. The form is then made 650 high and
    ''' centred vertically, ignoring any positioning error; with a working area 1050 high, Top
    ''' becomes (1050 - 650) / 2 = 200.
    ''' </summary>
    Public Sub LoadCommonMappingDialog(ByVal tListURL_temp As String, ByVal tListName_temp As String, ByVal tListGUID_temp As String)
        'Purpose:   Load Sharepoint List

10:     On Error GoTo L0
        Dim strKey As String

20:     If tListURL_temp <> "" And tListName_temp <> "" Then

30:         tCaseListSiteURL = tListURL_temp
40:         tCaseListName = tListName_temp
50:         tCaseListGUID = tListGUID_temp

            'Activate SharePoint EditBox
60:         Me.txtSharePointListURL.Text = fncClearEndSlash(tListURL_temp) & "/Lists/" & tListName_temp
70:         lblWarning.Text = "Now configure fields mapping between Outlook and SharePoint"
80:         FPS.Visible = True

90:         showProgressDialog()

100:        ConfigureListSetting = New cConfiguredList
110:        ConfigureListSetting.Mappings = New cMappings

120:        strKey = GetKeyName(tCaseListSiteURL, tCaseListName)

130:        If CommonConfiguredLists.DicList.ContainsKey(strKey) Then
140:            ConfigureListSetting = CommonConfiguredLists.DicList.Item(strKey)
150:        End If

160:        ResetGrids()
170:        LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID)


180:        EndProgressDialog()
190:        cmdSave.Enabled = True
200:        Me.MaximizeBox = True
210:        Me.Height = 650

220:        On Error Resume Next
230:        Me.Top = (My.Computer.Screen.WorkingArea.Height - Me.Height) / 2

240:        Err.Clear()

250:    End If

260:    Exit Sub
L0:
270:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.LoadCommonMappingDialog")
    End Sub

    ''' <summary>
    ''' Shows the list chooser modally, with TopMost dropped so the chooser can come to the front,
    ''' and applies its selection. It returns True only when both a site URL and a list name come
    ''' back. The grid is reloaded only when the new site/Lists/name text differs, ignoring case,
    ''' from what the box held before, so choosing the same list again keeps the current picks in
    ''' the grid. From the Resume Next after the dialog onwards, errors are ignored, so L0 only
    ''' handles failures before it. When the form is hidden and a list was chosen, the form is then
    ''' shown modally.
    ''' </summary>
    Public Function SelectSiteList() As Boolean

10:     On Error GoTo L0

        Dim blnReturn As Boolean
        Dim strOldListURL As String

60:     strOldListURL = ""

70:     If Trim(txtSharePointListURL.Text) <> "" Then
80:         strOldListURL = Trim(txtSharePointListURL.Text)
90:     End If

100:    Me.TopMost = False

        'Call Choose List Form and select List
110:    fChooseList = New fChooseSharePointList
120:    If Trim(txtSharePointListURL.Text) = "" Then
            ' Set False only when the box is empty; when a list is already shown, the chooser
            ' keeps its own default.
            fChooseList.blnLoadSavedListSettings = False
        End If

130:    fChooseList.ShowDialog()
        ' Mono leaves this form disabled when the chooser ends its dialog by hiding itself.
        Me.Enabled = True

140:    Me.TopMost = True

150:    On Error Resume Next

160:    If fChooseList Is Nothing = False Then

            Dim strPath As String
            Dim strListName As String
            Dim strListGUID As String

170:        strPath = fChooseList.SelectedSiteURL
180:        strListName = fChooseList.SelectedListName
190:        strListGUID = fChooseList.SelectedListGUID

200:        If strPath <> "" And strListName <> "" Then
210:            SelectSiteList = True

220:            tCaseListSiteURL = strPath
230:            tCaseListName = strListName
240:            tCaseListGUID = strListGUID

250:            Me.txtSharePointListURL.Text = fncClearEndSlash(strPath) & "/Lists/" & strListName
260:            lblWarning.Text = "Now configure fields mapping between Outlook and SharePoint"
270:            FPS.Visible = True

280:            If LCase(strOldListURL) <> LCase(txtSharePointListURL.Text) Then
290:                showProgressDialog()
                    ' A new record with empty mappings is the fallback when no stored entry exists
                    ' for the chosen list's key.
                    ConfigureListSetting = New cConfiguredList
300:                ConfigureListSetting.Mappings = New cMappings

                    Dim strKey As String

310:                strKey = GetKeyName(tCaseListSiteURL, tCaseListName)

320:                If CommonConfiguredLists.DicList.ContainsKey(strKey) Then
330:                    ConfigureListSetting = CommonConfiguredLists.DicList.Item(strKey)
340:                End If

350:                ResetGrids()
360:                LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID)

370:                EndProgressDialog()
380:                cmdSave.Enabled = True
390:                Me.MaximizeBox = True
400:                Me.Height = 650


410:                On Error Resume Next
420:                Me.Top = (My.Computer.Screen.WorkingArea.Height - Me.Height) / 2

430:                Err.Clear()
440:            End If
450:        Else
460:            SelectSiteList = False
470:        End If

480:        fChooseList.Close()
490:    End If

500:    On Error Resume Next
510:    fChooseList = Nothing
520:    Err.Clear()
530:    If Me.Visible = False And SelectSiteList = True Then
540:        Me.ShowDialog()
550:    End If

560:    Exit Function
L0:
570:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSharePointMapping.SelectSiteList")
    End Function

#End Region

    ''' <summary>
    ''' The True or False result of SelectSiteList is not used here.
    ''' </summary>
    Private Sub cmdSharePointListURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSharePointListURL.Click
        SelectSiteList()
    End Sub

#Region "Clear App on User Clicked Clear SharePoint Place Holder"
    ''' <summary>
    ''' After confirmation it forgets the list identity and mappings, disables Save and shrinks the
    ''' form to 285 high. The grid rows, ConfigureListSetting and the stored entry in
    ''' CommonConfiguredLists are left as they are. With the box now empty, ResizeEnd no longer
    ''' enforces the 500 minimum height, and Save stays disabled until LoadCommonMappingDialog or
    ''' SelectSiteList loads a list again. Nothing happens when no list is shown or the user answers
    ''' No.
    ''' </summary>
    Private Sub cmdClearApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearApp.Click

10:     On Error GoTo L0

20:     If Me.txtSharePointListURL.Text <> "" Then
30:         If MsgBox("Are you sure you want to reset the SharePoint list and the mapping information?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Personal Publisher Helper") = MsgBoxResult.Yes Then
50:             txtSharePointListURL.Text = ""
60:             tCaseListSiteURL = ""
70:             tCaseListName = ""
80:             tCaseListGUID = ""
90:             objMappings = New cMappings

100:            lblWarning.Text = ""
110:            cmdSave.Enabled = False
120:            Me.MaximizeBox = False
130:            Me.Height = 285
140:        End If
150:    End If

160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSharePointMapping.cmdSharePointListURL_Click")
    End Sub

#End Region

    ''' <summary>
    ''' Raised whenever the form closes, as it does from cmdSave, but not by the Hide in Exit.
    ''' </summary>
    Private Sub fCommonMappings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Purpose:   Save the UI Settings

        Call SaveUISettings()
    End Sub

    ''' <summary>
    ''' Enforces a minimum width of 700 at all times and a minimum height of 500 only while a list
    ''' is shown, so the collapsed 285-high layout survives a resize. Dragging to 600 by 400 with a
    ''' list shown ends at 700 by 500.
    ''' </summary>
    Private Sub fSharePointMapping_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
10:     On Error Resume Next
20:     If Me.Width < 700 Then Me.Width = 700
30:     If txtSharePointListURL.Text <> "" Then
40:         If Me.Height < 500 Then Me.Height = 500
50:     End If
60:     Err.Clear()

    End Sub

    ''' <summary>
    ''' Maps DefaultFolderMode to the matching default folder of ounCurrNameSpace. Any other mode
    ''' returns Nothing, which makes LoadForm skip loading fields and the list.
    ''' </summary>
    Private Function GetDefaultOutlookFolder() As Outlook.MAPIFolder

        Select Case DefaultFolderMode
            Case enDefaultFolderMode.MailFolder
                Return ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
            Case enDefaultFolderMode.AppointmentFolder
                Return ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
            Case enDefaultFolderMode.TaskFolder
                Return ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderTasks)
            Case enDefaultFolderMode.JournalFolder
                Return ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderJournal)
            Case enDefaultFolderMode.ContactFolder
                Return ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        End Select
    End Function

    ''' <summary>
    ''' Gives a readable name for the item kind of the current folder mode, or Nothing for a mode
    ''' not listed.
    ''' </summary>
    Private Function GetFolderTypeName() As String

        Select Case DefaultFolderMode
            Case enDefaultFolderMode.MailFolder
                Return "Mail or Post Items"
            Case enDefaultFolderMode.AppointmentFolder
                Return "Appointment Items"
            Case enDefaultFolderMode.TaskFolder
                Return "Task Items"
            Case enDefaultFolderMode.JournalFolder
                Return "Journal Items"
            Case enDefaultFolderMode.ContactFolder
                Return "Contact Items"
        End Select
    End Function

    ''' <summary>
    ''' ConfigureListSetting must be set before this is called. Empty strMailPostType and
    ''' strFormType values are stored as "0". With a saved list, the list is loaded; without one,
    ''' Save is disabled and the form shrinks to 285 high. A saved Minimized state is restored as
    ''' Normal, and the saved size applies only when the saved state is not Minimized, the saved
    ''' height only with a saved list.
    ''' </summary>
    Public Sub LoadForm()
        'Purpose: Form Load events

10:     On Error GoTo L0

20:     'Load UI Settings
30:     objUISettings = New cUISettings

        'Load UI Value
40:     objUISettings.ReadMappingUIValues()

        ' Display form of the list address: site URL plus /Lists/ plus list name, or empty when no
        ' site URL is stored. Besides filling the box, it decides later whether the saved height
        ' is restored.
        Dim strSPListURL As String
        Dim objConfigureListSetting As cConfiguredList
50:     objConfigureListSetting = ConfigureListSetting

60:     tCaseListSiteURL = objConfigureListSetting.ListSiteURL
70:     tCaseListName = objConfigureListSetting.ListName
80:     tCaseListGUID = objConfigureListSetting.ListGUID

90:     strSPListURL = Trim(objConfigureListSetting.ListSiteURL)

100:    If strSPListURL <> "" Then
110:        strSPListURL = fncClearEndSlash(strSPListURL) & "/Lists/" & Trim(objConfigureListSetting.ListName)
120:    End If

130:    'Set Type Constants
140:    subSetupGrid()

150:    If (objConfigureListSetting.strMailPostType = "") Then
            objConfigureListSetting.strMailPostType = "0"
        End If
160:    If (objConfigureListSetting.strFormType = "") Then
            objConfigureListSetting.strFormType = "0"
        End If

170:    objFolder = GetDefaultOutlookFolder()
180:    objConfigureListSetting = Nothing

        'assign methods
        On Error GoTo L0

190:    If objFolder Is Nothing = False Then
200:        With lvTypes.Items
210:            Select Case DefaultFolderMode
                    ' ListViewItemCollection.Add takes key, text and image key; the single item
                    ' for the current mode uses the mode's name for all three.
                    Case enDefaultFolderMode.MailFolder
220:                    .Add("Mail", "Mail", "Mail")

230:                Case enDefaultFolderMode.AppointmentFolder
240:                    .Add("Appointment", "Appointment", "Appointment")

250:                Case enDefaultFolderMode.TaskFolder
260:                    .Add("Task", "Task", "Task")

270:                Case enDefaultFolderMode.JournalFolder
280:                    .Add("Journal", "Journal", "Journal")

290:                Case enDefaultFolderMode.ContactFolder
300:                    .Add("Contact", "Contact", "Contact")

310:            End Select
            End With


            ' Runs before LoadSPList because ApplyMappings and ApplySelectedMapping work on the
            ' rows LoadFields writes; without rows, no editor or saved mapping can be placed.
            LoadFields()


320:        txtSharePointListURL.Text = strSPListURL
330:        If Trim(txtSharePointListURL.Text) <> "" Then
340:            LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID)
350:        Else
360:            cmdSave.Enabled = False
370:            Me.MaximizeBox = False
380:            Me.Height = 285
390:        End If


400:        EndProgressDialog()
410:    End If


420:    Call GridResize()

430:    With objUISettings
440:        Me.WindowState = .MappingUI_WindowState

450:        If Me.WindowState = FormWindowState.Minimized Then
460:            Me.WindowState = FormWindowState.Normal
470:        Else
480:            Me.Width = .MappingUI_Width
490:            If strSPListURL <> "" Then Me.Height = .MappingUI_Height
500:        End If
510:    End With
520:    Exit Sub
L0:
530:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.LoadForm")
    End Sub

    ''' <summary>
    ''' Applies the saved widths of the first three columns and sorts all rows ascending by the
    ''' Outlook field name in column 0. Resume Next means any failure in these steps is ignored
    ''' rather than reported.
    ''' </summary>
    Public Sub GridResize()

10:     On Error Resume Next

        'Set the UI Value
20:     With FPS.ActiveSheet
30:         .Columns(0).Width = objUISettings.MappingUI_OutlookFieldWidth
40:         .Columns(1).Width = objUISettings.MappingUI_DataTypeWidth
50:         .Columns(2).Width = objUISettings.MappingUI_SharePointFieldWidth

60:         .SortRows(0, True, True)
70:     End With


        Err.Clear()
    End Sub

    ''' <summary>
    ''' Column widths are always stored. The window state is stored only when the form is not
    ''' minimised, so a minimised close keeps the last other state. Width and height are stored only
    ''' in the Normal state, so a maximised window does not overwrite the size that LoadForm
    ''' restores.
    ''' </summary>
    Private Sub SaveUISettings()

10:     On Error GoTo L0

        'Get the UI Settings
20:     With objUISettings
30:         .MappingUI_OutlookFieldWidth = FPS.ActiveSheet.Columns(0).Width
40:         .MappingUI_DataTypeWidth = FPS.ActiveSheet.Columns(1).Width
50:         .MappingUI_SharePointFieldWidth = FPS.ActiveSheet.Columns(2).Width

60:         If Me.WindowState <> FormWindowState.Minimized Then
70:             .MappingUI_WindowState = Me.WindowState
80:         End If

90:         If Me.WindowState = FormWindowState.Normal Then
100:            .MappingUI_Width = Me.Width
110:            .MappingUI_Height = Me.Height
120:        End If
130:    End With

        'Save the UI Settings
        objUISettings.SaveMappingUIValues()

140:    Exit Sub
L0:
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Mapping.SaveUISettings")
    End Sub

    ''' <summary>
    ''' Builds the Outlook rows from the properties of a temporary item of the folder's default
    ''' type, created with oua.CreateItem and deleted at the end; mail and post folders both use a
    ''' mail item. Each property must pass IsUnwantedFields first. Internal properties are kept only
    ''' as date fields, with FieldType 5, or as Recipients. Other properties become choice rows when
    ''' IsChoiceDataType says so and otherwise keep their Outlook type. Body, HTMLBody and
    ''' ToEmailAddress rows are then added, the array is written from cell 0,0, and columns 0 and 1
    ''' are locked. When no field is collected, the grid keeps its previous row count.
    ''' </summary>
    Public Sub LoadFields()
        'Purpose:  Get Outlook field information and pass it to the Spread

10:     On Error GoTo L0

        Dim blnIsHTMLBody As Boolean
        ' Set for mail and post folders only; it makes LoadFields add the ToEmailAddress row.
        Dim blnContactType As Boolean

        Dim l As Integer
        Dim oItemProperties As Outlook.ItemProperties
        Dim oItemProperty As Outlook.ItemProperty
        Dim oField As cOutlookField
        Dim colOutFields As cOutlookFields

        'Define Var
        Dim objOutlookItem As Object
        ' Declared as Object so ItemProperties and Delete bind late and work for every item type
        ' created below.
        objOutlookItem = Nothing

        'Define Default Var
80:     blnIsHTMLBody = False
90:     blnContactType = False
100:    l = 0

110:    On Error GoTo L0
120:    If objFolder Is Nothing = False Then

130:        If objFolder.DefaultItemType = Outlook.OlItemType.olMailItem Or objFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then
140:            blnIsHTMLBody = True
150:        End If

160:        Select Case objFolder.DefaultItemType
                Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
170:                objOutlookItem = oua.CreateItem(Outlook.OlItemType.olMailItem)
180:                blnContactType = True
190:            Case Outlook.OlItemType.olAppointmentItem
200:                objOutlookItem = oua.CreateItem(Outlook.OlItemType.olAppointmentItem)
210:            Case Outlook.OlItemType.olTaskItem
220:                objOutlookItem = oua.CreateItem(Outlook.OlItemType.olTaskItem)
230:            Case Outlook.OlItemType.olJournalItem
240:                objOutlookItem = oua.CreateItem(Outlook.OlItemType.olJournalItem)
250:            Case Outlook.OlItemType.olContactItem
260:                objOutlookItem = oua.CreateItem(Outlook.OlItemType.olContactItem)
270:        End Select


290:        colOutFields = New cOutlookFields

300:        On Error GoTo L0
310:        If objOutlookItem Is Nothing = False Then

320:            oItemProperties = objOutlookItem.ItemProperties
                'get the total number of fields on Mail form
                '--------------------------------------------

330:            If oItemProperties Is Nothing = False Then
340:                If oItemProperties.Count > 0 Then

350:                    colOutFields = New cOutlookFields
360:                    For l = 0 To oItemProperties.Count - 1
                            ' Reset for each property and set for internal properties that are
                            ' neither dates nor Recipients; for those, a cOutlookField is still
                            ' built but never added.
                            Dim blnSkip As Boolean
370:                        blnSkip = False

380:                        oItemProperty = oItemProperties.Item(l)

390:                        If oItemProperty Is Nothing = False Then

400:                            If Not IsUnwantedFields(oItemProperty) Then

410:                                oField = New cOutlookField
420:                                With oField
430:                                    .FieldName = oItemProperty.Name

440:                                    If oItemProperty.Type = Outlook.OlUserPropertyType.olOutlookInternal Then

450:                                        If IsDateFieldOutlookInternal(oItemProperty.Name) = True Then
460:                                            .FieldType = 5
470:                                        ElseIf oItemProperty.Name = "Recipients" Then
480:                                            .FieldType = enMyOutlookDataType.olRecipients
490:                                        Else
500:                                            blnSkip = True
                                                'Replace subjext property with our own
510:                                            .FieldType = oItemProperty.Type

520:                                        End If
530:                                    Else
540:                                        If IsChoiceDataType(oItemProperty.Name) Then
550:                                            .FieldType = enMyOutlookDataType.olChoice
560:                                        Else
570:                                            .FieldType = oItemProperty.Type
580:                                        End If

590:                                    End If
600:                                    .UserDefined = oItemProperty.IsUserProperty
610:                                    .SharePointField = ""
620:                                End With

630:                                If blnSkip = False Then
640:                                    If Not colOutFields.dicList.ContainsKey(oField.FieldName) Then
650:                                        colOutFields.dicList.Add(oField.FieldName, oField)
660:                                    End If
670:                                End If
680:                            End If
690:                        End If
700:                    Next

                        'Add HTML or TextBody Field
                        AddBodyFields(colOutFields, blnIsHTMLBody)
710:                    If blnContactType = True Then
720:                        AddToEmailAddressField(colOutFields)
730:                    End If

740:                    If colOutFields.dicList.Count > 0 Then
                            'Display all fields in the spread
750:                        FPS.ActiveSheet.SetArray(0, 0, colOutFields.ToArray)
760:                        FPS.ActiveSheet.RowCount = colOutFields.dicList.Count
770:                    End If

780:                    LoadBackColorForGrid()

790:                    FPS.ActiveSheet.SetMultipleRowHeights(0, FPS.ActiveSheet.RowCount, 16)

800:                    If FPS.ActiveSheet.RowCount > 0 Then
810:                        LockCells(0, 1, 0, FPS.ActiveSheet.RowCount - 1, True)
820:                    End If
830:                End If
840:            End If

850:            colOutFields = Nothing
860:            oItemProperties = Nothing

870:            objOutlookItem.Delete()
880:            objOutlookItem = Nothing
890:        End If
900:    End If

910:    Exit Sub
L0:
920:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.Form_Load")
    End Sub

    ''' <summary>
    ''' Adds a synthetic ToEmailAddress row typed as recipients, unless a field of that name is
    ''' already in the collection.
    ''' </summary>
    Private Sub AddToEmailAddressField(ByRef objOutlookFields As cOutlookFields)
10:     On Error GoTo L0

30:     Dim objOutlookField As New cOutlookField

40:     With objOutlookField
50:         .FieldName = "ToEmailAddress"
60:         .FieldType = enMyOutlookDataType.olRecipients
70:         .UserDefined = False
80:         .SharePointField = ""
90:     End With

        If Not objOutlookFields.dicList.ContainsKey(objOutlookField.FieldName) Then
100:        objOutlookFields.dicList.Add(objOutlookField.FieldName, objOutlookField)
110:    End If

230:    objOutlookField = Nothing

240:    Exit Sub
L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.AddToEmailAddressField")
    End Sub

    ''' <summary>
    ''' Colours columns 0 and 1 by the hidden flag in column 3, read with CBool: light green for
    ''' True, beige for False, and unchanged when blank. Text that CBool cannot convert jumps to the
    ''' handler, which leaves the later rows uncoloured.
    ''' </summary>
    Private Sub LoadBackColorForGrid()
        'Purpose:   load color to the cell values

30:     On Error GoTo L0

        Dim strBool As String
        Dim l As Long

40:     For l = 0 To FPS.ActiveSheet.RowCount - 1
50:         strBool = FPS.ActiveSheet.GetText(l, 3)
60:         If strBool <> "" Then
70:             If CBool(strBool) = True Then
80:                 FPS.ActiveSheet.Cells.Get(l, 0).BackColor = System.Drawing.Color.LightGreen
90:                 FPS.ActiveSheet.Cells.Get(l, 1).BackColor = System.Drawing.Color.LightGreen
100:            Else
110:                FPS.ActiveSheet.Cells.Get(l, 0).BackColor = System.Drawing.Color.Beige
120:                FPS.ActiveSheet.Cells.Get(l, 1).BackColor = System.Drawing.Color.Beige
130:            End If
140:        End If
150:    Next

160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.LoadBackColorForGrid")
    End Sub

    ''' <summary>
    ''' Case-insensitive test of a property name against the fixed list of names in the Case below;
    ''' any other name returns False. For example, "Importance" gives True and "Subject" gives
    ''' False. LoadFields asks this only for properties that are not Outlook-internal.
    ''' </summary>
    Public Function IsChoiceDataType(ByVal strOutlookProperty As String) As Boolean
        'IMPORTANCE
        'FLAGSTATUS
        'FLAGICON
        'SENSITIVITY
        'BODYFORMAT
        'DOWNLOADSTATE
        'STATUS
        'MEETINGSTATUS
        'NETMEETINGTYPE
        'GENDER
        'SELECTEDMAILINGADDRESS

        Select Case LCase(strOutlookProperty)
            Case "importance", "flagstatus", "flagicon", "sensitivity", "bodyformat", "busystatus", "downloadstate", "status", "meetingstatus", "netmeetingtype", "gender", "selectedmailingaddress", "delegationstate", "ownership", "responsestatus", "recurrencestate"
                IsChoiceDataType = True
        End Select

    End Function

    ''' <summary>
    ''' Always adds a Body row and, when blnHTMLBody is True, an HTMLBody row, both typed as body
    ''' fields. A name already in the collection is not replaced.
    ''' </summary>
    Private Sub AddBodyFields(ByRef objOutlookFields As cOutlookFields, Optional ByVal blnHTMLBody As Boolean = False)
        'Purpose: Adds the Mail body and HTML body fields to the Mapping Grid Options

10:     On Error GoTo L0


30:     Dim objOutlookField As New cOutlookField

40:     With objOutlookField
50:         .FieldName = "Body"
60:         .FieldType = enMyOutlookDataType.olBody
70:         .UserDefined = False
80:         .SharePointField = ""
90:     End With

        If Not objOutlookFields.dicList.ContainsKey(objOutlookField.FieldName) Then
100:        objOutlookFields.dicList.Add(objOutlookField.FieldName, objOutlookField)
110:    End If

120:    If blnHTMLBody = True Then
130:        objOutlookField = New cOutlookField

140:        With objOutlookField
150:            .FieldName = "HTMLBody"
160:            .FieldType = enMyOutlookDataType.olBody
170:            .UserDefined = False
180:            .SharePointField = ""
190:        End With

            If Not objOutlookFields.dicList.ContainsKey(objOutlookField.FieldName) Then
200:            objOutlookFields.dicList.Add(objOutlookField.FieldName, objOutlookField)
210:        End If
220:    End If

230:    objOutlookField = Nothing

240:    Exit Sub
L0:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.AddBodyFields")
    End Sub

    ''' <summary>
    ''' Starts from True, so a property is excluded unless a rule keeps it, and also when reading it
    ''' raises an error. Built-in properties are kept only when their lower-cased name is a key of
    ''' dicSupportFields. User-defined properties are kept unless they are of date-time type, so a
    ''' user-defined date property never becomes a row.
    ''' </summary>
    Private Function IsUnwantedFields(ByVal objItemProperty As Outlook.ItemProperty) As Boolean
        'Purpose:   Determines if the Item To be excluded

10:     On Error GoTo L0

20:     IsUnwantedFields = True

30:     If objItemProperty.IsUserProperty = False Then
40:         If dicSupportFields.ContainsKey(LCase(objItemProperty.Name)) Then
50:             IsUnwantedFields = False
60:         End If
70:     Else
80:         If objItemProperty.Type <> Outlook.OlUserPropertyType.olDateTime Then
90:             IsUnwantedFields = False
100:        End If
110:    End If

120:    Exit Function
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.IsUnwantedFields")
    End Function

    ''' <summary>
    ''' Acts only when the entry chosen is [NEW LIST FIELD]; any other choice stays as picked. The
    ''' user is asked for a name with TopMost dropped so the prompt can show, and a blank or
    ''' cancelled name clears the cell. Otherwise a field is created with the SharePoint type that
    ''' GetEquivalentSharePointDataType gives for the row's data type. On success LoadSPList reloads
    ''' with blnReload True, rebuilding the drop-downs without overwriting other rows' picks, and
    ''' the cell shows the typed name, which cmdSave later looks up with GetSharePointFieldName. On
    ''' failure the cell is cleared.
    ''' </summary>
    Private Sub FPS_ComboCloseUp(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles FPS.ComboCloseUp

10:     On Error GoTo L1

        Dim strSPField As String
        Dim strSPFieldSelected As String
        Dim strSPFieldType As String
        Dim strOLFieldType As String
        Dim strOLFieldName As String

60:     strSPFieldSelected = FPS.ActiveSheet.Cells(e.Row, e.Column).Text
70:     strOLFieldType = FPS.ActiveSheet.GetText(e.Row, 1)
80:     strSPFieldType = GetEquivalentSharePointDataType(strOLFieldType)

90:     If strSPFieldSelected = "[NEW LIST FIELD]" Then
100:        Me.TopMost = False
110:        strSPField = InputBox("Specify a unique name for the new field!", "Field Name")
120:        strSPFieldSelected = ""
130:        Me.TopMost = True
140:        If strSPField <> "" Then
150:            strSPFieldSelected = strSPField
160:            If AddNewFieldToSharePointList(strSPField, strSPFieldType) = True Then
170:                LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, True)
180:                FPS.ActiveSheet.SetText(e.Row, e.Column, strSPFieldSelected)
                Else
                    FPS.ActiveSheet.SetText(e.Row, e.Column, "")
190:            End If
200:        Else
210:            FPS.ActiveSheet.SetText(e.Row, e.Column, strSPFieldSelected)
220:        End If
230:    End If

' Shared exit for the normal path and for the Resume after the error handler.
L0:
240:    Exit Sub
L1:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.FPS_ComboSelChange")
260:    Resume L0
    End Sub

End Class
