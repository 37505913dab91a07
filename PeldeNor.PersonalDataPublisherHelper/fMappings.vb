' Lets a user map the fields of an Outlook folder's items to the columns of a SharePoint list, and
' saves that mapping for each folder and list. LoadForm resolves the folder and fills the grid FPS
' with Outlook fields through LoadFields. When a list is already configured, LoadSPList loads the
' list's usable fields so that ApplyMappings can turn column 2 into drop-downs and restore the
' stored choices. The grid holds Outlook names in column 0, data type text in column 1, SharePoint
' captions in column 2 and a hidden user-defined flag in column 3. cmdSave_Click turns the grid
' back into cMappings, validates it, stores it in objRegistrySettings and pushes choice and schema
' updates to the list through the shared objSharePoint connection, which LoadSPList replaces and
' the *SP helpers reuse.
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop
Imports FarPoint.Win.Spread
Imports PeldeNor.o365.Api.Sharepoint

''' <summary>
''' The caller sets ConfigureListSetting before calling LoadForm or SelectSiteList, because both
''' read it without a Nothing check.
''' </summary>
Public Class fMappings

    ''' <summary>
    ''' Usable fields of the chosen list, keyed by internal name and filtered by LoadSPList. It
    ''' stays Nothing until a list loads; ApplyMappings checks for that before building drop-downs.
    ''' </summary>
    Private objListFields As cSharePointFields
    ''' <summary>
    ''' Rebuilt from the grid on each save and handed to ConfigureListSetting.Mappings. Exit sets it
    ''' to Nothing, and clearing the list replaces it with an empty set.
    ''' </summary>
    Public objMappings As cMappings
    ''' <summary>
    ''' The folder and list configuration being edited. The option and combo handlers write the form
    ''' type and the mail/post index into it straight away, and ApplyMappings reads its Mappings
    ''' when restoring choices.
    ''' </summary>
    Public ConfigureListSetting As cConfiguredList
    ''' <summary>
    ''' Site, name and GUID of the list currently chosen in this form. LoadForm fills them from
    ''' ConfigureListSetting, and they change when another list is picked. The lazy connection in
    ''' the *SP helpers and the saved configuration both use them.
    ''' </summary>
    Public tCaseListSiteURL As String
    Public tCaseListName As String
    Public tCaseListGUID As String
    ''' <summary>
    ''' Outlook folder whose items supply the fields. LoadForm sets it; LoadFields and
    ''' GetMessageClass read it, and its EntryID goes into the storage key on save and on list
    ''' choice.
    ''' </summary>
    Dim objFolder As MAPIFolder
    ''' <summary>
    ''' True only while LoadForm sets the option buttons and combos. During that time the change
    ''' handlers they raise do not rebuild the grid: LoadFields returns at once and cboPostMail
    ''' skips LoadDefault.
    ''' </summary>
    Dim blnJustLoaded As Boolean = False

    ''' <summary>
    ''' Blanks the SharePoint column (2) on every row before a newly chosen list is loaded, so
    ''' captions of the old list do not linger. Each row's SetText runs under Resume Next and its
    ''' error is cleared, so one failing row does not stop the rest.
    ''' </summary>
    Private Sub ResetGrids()
        On Error GoTo L0
        Dim i As Integer
        Dim strText As String

        For i = 0 To FPS.ActiveSheet.RowCount - 1
            strText = ""
            On Error Resume Next
            FPS.ActiveSheet.SetText(i, 2, strText)
            Err.Clear()
        Next i
        Return

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ResetGrids")
    End Sub

    ''' <summary>
    ''' Connects to the list, collects its editable fields into objListFields and then calls
    ''' ApplyMappings. Returns False when the connection fails, when no fields come back (the URL
    ''' box is then cleared and a warning shown) or when an error reaches the handler. blnReload is
    ''' passed on to ApplyMappings.
    ''' </summary>
    Private Function LoadSPList(ByVal strURL As String, ByVal strListName As String, ByVal strListGUID As String, Optional ByVal blnReload As Boolean = False, Optional ByVal blnCopyMappingsMessage As Boolean = False) As Boolean
        Dim lists As New Collections.Generic.Dictionary(Of String, Xml.XmlNode)
        Dim strListId As String

        Dim blnCreated As Boolean
        Dim objSharePointField As cSharePointField
        Dim FieldName

        blnCreated = True
        ' This app assume the SP list is already there.

        objSharePoint = New cSharePointConnection
        ' Replaces the shared objSharePoint, so later calls to AddNewFieldToSharePointList and the
        ' other *SP helpers reuse this connection instead of building one from the t* fields.
        With objSharePoint
            .ServerPath = strURL
            .ListName = strListName
            .ListGUID = strListGUID
        End With

        ' The GUID takes priority; the list name is used only when no GUID is stored.
        If strListGUID <> "" Then
            strListId = strListGUID
        Else
            strListId = strListName
        End If

        ' A False result ends the function with False before any grid or field state changes.
        blnCreated = objSharePoint.ConnectLists(False)

        If Not blnCreated Then
            LoadSPList = False
            Exit Function
        End If

        On Error GoTo L0

        ' Field definitions come back as XML nodes. An empty result is treated as a missing list
        ' in the Else branch below.
        lists = objSharePoint.GetListFields(strListId, True)
        If lists.Count > 0 Then

            LoadSPList = True
            ' A fresh collection on each load, so fields of a previously loaded list never mix
            ' with these.
            objListFields = New cSharePointFields

            Dim singleList As System.Xml.XmlNode
            For Each singleList In lists.Values
                objSharePointField = New cSharePointField
                objSharePointField.FromXML(singleList)

                ' to exclude out the field that are hidden or readonly from the SharePoint list.
                ' to exclude out the fields with the name and caption as "ContentType" and "Version" from being inserted into list of SharePoint List fields.
                If Not (objSharePointField.Hidden) And Not (objSharePointField.bReadOnly) Then
                    ' Fields without a caption are skipped, because the grid shows and picks
                    ' fields by caption and cmdSave_Click maps captions back to internal names.
                    If objSharePointField.Caption <> "" Then
                        ' Computed and Calculated field types are also excluded, so such a column
                        ' never appears as a mapping target.
                        If objSharePointField.Name <> "ContentType" And objSharePointField.Caption <> "Version" And Not (objSharePointField.FieldType = "Computed" Or objSharePointField.FieldType = "Calculated") Then
                            ' The first field seen under an internal name wins; later duplicates
                            ' are ignored.
                            If Not objListFields.dicList.ContainsKey(objSharePointField.Name) Then
                                objListFields.dicList.Add(objSharePointField.Name, objSharePointField)
                            End If
                        End If
                    End If
                End If
            Next singleList

            ' Builds the drop-downs from the new objListFields. With blnReload False it also locks
            ' the Outlook columns and restores the stored mappings.
            ApplyMappings(blnReload)
        Else
            ' Clearing the URL box makes the form behave as if no list were set; for example,
            ' ResizeEnd stops enforcing the 500-pixel minimum height.
            txtSharePointListURL.Text = ""
            lblWarning.Text = "The list '" & strListName & "' under '" & strURL & "' does not exist! Most likely, it might have been removed. Choose and configure a new SharePoint list."

            LoadSPList = False
        End If

        ' Locals are released only on the found and not-found paths. An error jumps to L0 instead,
        ' and the function then returns its default False.
        lists.Clear()
        lists = Nothing
        FieldName = Nothing
        objSharePointField = Nothing
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "LoadSPList")

    End Function

    ''' <summary>
    ''' Gives every Outlook row that has a data type a fresh combo cell in column 2. Its list comes
    ''' from objListFields.ToListBox, filtered by that row's data type and Outlook field name. Does
    ''' nothing until a list has loaded. With blnReload True (after a new field was added) only the
    ''' drop-downs are rebuilt; with False it also locks columns 0–1 and re-applies
    ''' ConfigureListSetting.Mappings.
    ''' </summary>
    Private Sub ApplyMappings(Optional ByVal blnReload As Boolean = False)
        Dim Mcon As CellType.ComboBoxCellType
        Dim LBX As ListBox
        Dim lngRow As Long
        Dim StrTexti, StrText2 As String
        On Error GoTo L0

        If objListFields Is Nothing Then Exit Sub

        If objListFields.dicList.Count > 0 Then

            For lngRow = 0 To FPS.ActiveSheet.RowCount - 1 Step 1
                With FPS.ActiveSheet
                    StrTexti = .GetText(lngRow, 0)
                    StrText2 = .GetText(lngRow, 1)
                    ' Rows with no data type text get no drop-down, so they cannot be mapped.
                    If StrText2 <> "" Then

                        ' A new cell type and list box for each row, so each row's choices can
                        ' differ by data type.
                        Mcon = New CellType.ComboBoxCellType
                        .Cells(lngRow, 2).CellType = Mcon
                        LBX = New ListBox()
                        objListFields.ToListBox(LBX, StrText2, StrTexti)

                        LBX.BackColor = System.Drawing.Color.Beige
                        LBX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                        LBX.ForeColor = Color.Red
                        LBX.ItemHeight = 30
                        ' Sorting shows the entries alphabetically, whatever order ToListBox added
                        ' them in.
                        LBX.Sorted = True
                        Mcon.ListControl = LBX
                    End If
                End With
            Next lngRow

            ' enable cells locked property ON for Outlook field column and AllowEdit to false if not in data Mode.
            ' (i.e. This section is not necessary if data has been loaded already into grid)
            If Not blnReload Then
                ' With 25 rows this covers the rectangle from row 0, column 0 to row 24, column 1;
                ' the SharePoint column is not included.
                LockCells(0, 1, 0, FPS.ActiveSheet.RowCount - 1, True)

                ' Apply mapping if it was present for this folder
                ApplySelectedMapping(ConfigureListSetting.Mappings, False)
            End If
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ApplyMappings")
    End Sub

    ''' <summary>
    ''' Writes the caption of each stored mapping's SharePoint field into column 2 of the row whose
    ''' Outlook name matches, ignoring case. Mappings whose SharePoint field is not in objListFields
    ''' are skipped and not counted. Example: with 5 stored mappings, one of whose targets was
    ''' filtered out or removed from the list, 4 are applied and, if the count is requested, the
    ''' label reads 'Only 4 ... out of 5'. The parameter shadows the form field of the same name.
    ''' </summary>
    Private Sub ApplySelectedMapping(ByVal objMappings As cMappings, Optional ByVal blnShowAppliedMappingCount As Boolean = False)
        On Error GoTo L0
        Dim col As Long
        Dim intMappingCount As Integer
        Dim intCount As Integer
        Dim objMapping As cMapping
        Dim objSharePointField As cSharePointField

        Dim strOutlookField, strSharePointField As String

        intCount = objMappings.dicList.Count
        intMappingCount = 0
        For Each objMapping In objMappings.dicList.Values
            ' col is a row index here. Every row is scanned for each mapping, so the work grows
            ' with rows times mappings.
            For col = 0 To FPS.ActiveSheet.RowCount - 1 Step 1
                strOutlookField = FPS.ActiveSheet.GetText(col, 0)
                If LCase(strOutlookField) = LCase(objMapping.OutlookField) Then
                    If objListFields.dicList.ContainsKey(objMapping.SharePointField) Then
                        intMappingCount = intMappingCount + 1
                        objSharePointField = objListFields.dicList(objMapping.SharePointField)
                        ' Column 2 holds captions, not internal names; cmdSave_Click converts them
                        ' back through GetSharePointFieldName.
                        strSharePointField = objSharePointField.Caption
                        FPS.ActiveSheet.SetText(col, 2, strSharePointField)
                    End If
                End If
            Next
        Next

        ' In this class the only call passes False, so these messages appear only when a caller
        ' asks for the count.
        If blnShowAppliedMappingCount Then
            If intMappingCount = intCount Then
                lblWarning.Text = "All " & intCount & " mapped fields association applied successfully!"
            Else
                lblWarning.Text = "Only " & intMappingCount & " mapped fields association applied out of " & intCount
            End If
        End If

        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ApplySelectedMapping")
    End Sub

    ''' <summary>
    ''' Sets the four column headers, hides column 3 and lets every column auto-sort. Column 3
    ''' carries the user-defined flag that LoadBackColorForGrid reads. Repeating the call sets the
    ''' same values, so the second call in LoadForm leaves the grid as the first one did.
    ''' </summary>
    Private Sub subSetupGrid()
        On Error GoTo ErrorHandler

        Dim strCaption0 As String
        Dim intCount As Integer
        strCaption0 = "Outlook Field"

        With FPS.ActiveSheet
            .ColumnCount = 4

            .ColumnHeader.Cells(0, 0).Text = strCaption0
            .ColumnHeader.Cells(0, 1).Text = "Data Type"
            .ColumnHeader.Cells(0, 1).HorizontalAlignment = CellHorizontalAlignment.Center
            .ColumnHeader.Cells(0, 2).Text = "SharePoint Field"
            .ColumnHeader.Cells(0, 3).Text = "User Defined Field"
            ' The flag column stays hidden but keeps its values for colouring.
            .Columns(3).Visible = False


            For intCount = 0 To FPS.Sheets(0).ColumnCount - 1
                FPS.Sheets(0).Columns(intCount).AllowAutoSort = True
            Next
        End With

        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSetupGrid")

    End Sub

    ''' <summary>
    ''' Sets Locked on the rectangle from (Row, Col) to (row2, col2). The arguments come columns
    ''' first, then rows: LockCells(0, 1, 0, 9, True) locks columns 0 and 1 of rows 0 to 9.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean)
        On Error GoTo ErrorHandler
        FPS.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fCommonMappings.LockCells")
    End Sub
    ''' <summary>
    ''' Hides the form instead of closing it and discards the unsaved mapping set. Nothing is
    ''' written to the stored configuration.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        objMappings = Nothing
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Sets a lookup field on one existing list item through an Update batch. Returns the ows_ID
    ''' attribute from the response, or an empty string when the connection fails or no such
    ''' attribute is found. strName goes into the Field Name attribute, and all three values are
    ''' XML-escaped before they enter the batch.
    ''' </summary>
    Public Function LoadLookUpSharePointField(ByVal strReportID As String, ByVal strName As String, ByVal strvalue As String) As String

        Dim snipContent As String = ""
        Dim listName As String
        Dim strNewID As String = ""
        Dim objListMethodTree As System.Xml.XmlNode
        Dim objChildNode As System.Xml.XmlAttribute
        Dim blnCreated As Boolean
        Dim strListId As String

        blnCreated = True

        ' This app assume the SP list is already there.

        objSharePoint = New cSharePointConnection
        AssignSharePointPathAndName(objSharePoint)

        blnCreated = objSharePoint.ConnectLists(False)

        If Not blnCreated Then
            LoadLookUpSharePointField = ""
            Exit Function

        End If

        Dim strListGui As String

        ' The list is addressed by the connection's GUID when it has one, otherwise by its name.
        listName = objSharePoint.ListName

        strListGui = objSharePoint.ListGUID
        If strListGui <> "" Then
            strListId = strListGui
        Else
            strListId = listName
        End If

        On Error GoTo L0
        If objSharePoint Is Nothing = False Then
            snipContent = "<Method ID='1' Cmd='Update'>"
            snipContent = snipContent & "<Field Name='ID'>" & System.Security.SecurityElement.Escape(strReportID) & "</Field>"

            snipContent = snipContent & "<Field Name ='" & System.Security.SecurityElement.Escape(strName) & "' Type='Lookup'>" & System.Security.SecurityElement.Escape(strvalue) & "</Field>"
            snipContent = snipContent & "</Method>"

            ' SecurityElement.Escape has already turned any apostrophe in the values into &apos;.
            ' So this swap only changes the attribute quotes. Example: ID 12, name Case, value 3
            ' gives <Method ID="1" Cmd="Update"><Field Name="ID">12</Field><Field Name ="Case"
            ' Type="Lookup">3</Field></Method>.
            snipContent = Replace(snipContent, "'", """")


            ' The code expects the first child of the result to hold, at child index 1, an element
            ' whose attributes include ows_ID.
            objListMethodTree = objSharePoint.UpdateListItems(snipContent)

            If Not objListMethodTree Is Nothing Then

                If objListMethodTree.HasChildNodes = True Then

                    If objListMethodTree.FirstChild.HasChildNodes = True Then

                        ' ChildNodes(1) is the second child. When the response has fewer children
                        ' the access raises, and the handler reports it.
                        For Each objChildNode In objListMethodTree.FirstChild.ChildNodes(1).Attributes
                            If objChildNode.Name = "ows_ID" Then
                                strNewID = objChildNode.Value
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            LoadLookUpSharePointField = strNewID
        End If
        objListMethodTree = Nothing
        objChildNode = Nothing

        Exit Function
L0:
        ' The batch text is appended to the error message, so the failing request is shown with
        ' it.
        subGlobalErrorHandler(Err.Description & vbNewLine & vbNewLine & snipContent, Err.Number, Erl(), "modSharePoint.LoadLookUpSharePointField")

    End Function


    ''' <summary>
    ''' Turns the grid into a new mapping set and rejects it when two Outlook fields share a
    ''' non-note SharePoint field or when nothing is mapped. Otherwise it stores the set for this
    ''' folder and list, pushes choice and schema changes to SharePoint and closes. Both checks run
    ''' before anything is stored, so a warning leaves the saved configuration and the list
    ''' untouched.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        On Error GoTo ErrorHandler

        Dim lngRow As Long
        Dim objMapping As cMapping
        Dim strSharePointField As String
        Dim strText As String = ""
        Dim strOutlookField As String = ""
        Dim strDupInfo As String

        objMappings = New cMappings

        For lngRow = 0 To FPS.ActiveSheet.RowCount - 1 Step 1
            strText = FPS.ActiveSheet.GetText(lngRow, 2)
            ' Rows whose SharePoint cell is blank or holds only spaces are unmapped and skipped.
            If Trim(strText) <> "" Then
                strOutlookField = FPS.ActiveSheet.GetText(lngRow, 0)
                objMapping = New cMapping
                With objMapping
                    .OutlookField = Trim(strOutlookField)
                    ' The grid shows captions; GetSharePointFieldName turns the trimmed caption
                    ' back into the internal name stored in the mapping.
                    strSharePointField = objListFields.GetSharePointFieldName(Trim(strText))
                    .SharePointField = strSharePointField
                End With

                ' Keyed by Outlook field, so only the first row for a given name is kept.
                If Not objMappings.dicList.ContainsKey(objMapping.OutlookField) Then
                    objMappings.dicList.Add(objMapping.OutlookField, objMapping)
                End If
            End If
        Next

        ' Returns a message naming the first conflicting pair, or an empty string when there is
        ' none.
        strDupInfo = DuplicateFields(objMappings)
        If strDupInfo <> "" Then
            lblWarning.Text = strDupInfo
            Exit Sub
        End If

        If TotalMappedFieldsCount(objMappings) = 0 Then
            lblWarning.Text = "You need to map at least one Outlook field to a SharePoint field to continue!"
            Exit Sub
        End If

        With Me.ConfigureListSetting
            ' objFolder must already have been resolved by LoadForm, because its EntryID is part
            ' of the storage key.
            .EntryID = objFolder.EntryID
            .strFolderPath = txtCurrentFolder.Text
            .ListSiteURL = tCaseListSiteURL
            .ListName = tCaseListName
            .ListGUID = tCaseListGUID
            .Mappings = objMappings
            .blnFolderSpecific = True

            ' The key is built from the folder EntryID, the site URL and the list name.
            SelectedKey = GetKeyNameFolder(.EntryID, .ListSiteURL, .ListName)

            ' Adds or overwrites, so saving again for the same key replaces the earlier
            ' configuration.
            If Not objRegistrySettings.objConfiguredLists.DicList.ContainsKey(SelectedKey) Then
                objRegistrySettings.objConfiguredLists.DicList.Add(SelectedKey, ConfigureListSetting)
            Else
                objRegistrySettings.objConfiguredLists.DicList(SelectedKey) = ConfigureListSetting
            End If

            objSelectedConfigureList = ConfigureListSetting

            ' Persists every configured list, not only this one, as one serialized value under the
            ' name ConfiguredLists.
            objRegistrySettings.SaveConfiguredList("ConfiguredLists", objRegistrySettings.objConfiguredLists.ToStringValues)

            ' Runs after storing and reads the grid, which is still filled because the form closes
            ' only afterwards.
            AddUpdateChoiceItems()

            subSendMessage(0)
        End With

        ' Close raises FormClosing, which saves column widths and window size through
        ' SaveUISettings.
        Me.Close()

        On Error Resume Next
        ' Dispose runs under Resume Next, and any error it raises is discarded.
        Me.Dispose()
        Err.Clear()
        Exit Sub

ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.cmdSave.Click")
    End Sub

    ''' <summary>
    ''' Walks the grid after a save and updates each mapped row's SharePoint field according to the
    ''' data type text in column 1. Choice rows get the Outlook field's choice values added. Note
    ''' rows get a schema update for HTMLBody (only when images are retained) and for CF_ fields.
    ''' User rows get one carrying the field's SharePoint data type. Unmapped rows and other types
    ''' are left alone.
    ''' </summary>
    Private Sub AddUpdateChoiceItems()
        Dim strChoiceSPField As String
        On Error GoTo ErrorHandler
        Dim lngRow As Long

        ' Go through the collection of SharePoint mapped fields
        ' If the SharePoint field datatype is choice then update the choice for the list.

        Dim strOutlookField As String

        Dim varList As Object
        Dim strType As String, strFieldCache As String

        For lngRow = 0 To FPS.ActiveSheet.RowCount - 1 Step 1

            strFieldCache = FPS.ActiveSheet.GetText(lngRow, 2)
            strType = FPS.ActiveSheet.GetText(lngRow, 1)
            If Trim(strFieldCache) <> "" Then
                strOutlookField = FPS.ActiveSheet.GetText(lngRow, 0)
                ' SharePoint field is not an empty cells.
                If strType = "Choice" Then
                    ' Internal name of the target field; the caption in strFieldCache is passed
                    ' alongside as the display name.
                    strChoiceSPField = objListFields.GetSharePointFieldName(Trim(strFieldCache))

                    ' The values Outlook offers for this field, which
                    ' populateFieldsToChoiceFieldSP writes into the SharePoint choice field.
                    varList = GetChoiceList(strOutlookField)

                    populateFieldsToChoiceFieldSP(strChoiceSPField, strFieldCache, varList)

                ElseIf strType = "Note" Then
                    ' Currently, we are only implementing these two outlook field in the Configured List:
                    ' a.	HTMLBody - Add choice updates to the Sharepoint list for all HTML images embeded in the Configured HTML body.
                    ' b.	CF_ - Add choice updates to sharepoint field choice.

                    If strOutlookField = "HTMLBody" Then
                        ' When this setting is zero, HTMLBody mappings cause no schema change.
                        If objRegistrySettings.intRetainImagesInSharePoint Then
                            strChoiceSPField = objListFields.GetSharePointFieldName(Trim(strFieldCache))
                            UpdateSharePointCaseFieldSchemaSP(strChoiceSPField, strFieldCache, strType)
                        End If
                    ElseIf Microsoft.VisualBasic.Left(strOutlookField, 3) = "CF_" Then
                        ' Any Outlook field whose name starts with CF_, such as CF_Notes, takes
                        ' the plain-note variant of the update (last argument True).
                        strChoiceSPField = objListFields.GetSharePointFieldName(Trim(strFieldCache))
                        UpdateSharePointCaseFieldSchemaSP(strChoiceSPField, strFieldCache, strType, True)
                    End If

                ElseIf strType = "User" Then
                    strChoiceSPField = objListFields.GetSharePointFieldName(Trim(strFieldCache))
                    ' strType is reused from here on: it now holds the SharePoint field's own data
                    ' type instead of the grid text, and that value goes to the schema update.
                    strType = objListFields.GetSPFieldDataType(Trim(strChoiceSPField))
                    ' Both lookups must succeed; an unknown caption or field type skips the
                    ' update.
                    If strType <> "" And strChoiceSPField <> "" Then
                        UpdateSharePointCaseFieldSchemaSP(strChoiceSPField, strFieldCache, strType)
                    End If
                End If
            End If
        Next

        Return

ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.AddUpdateChoiceItems")
    End Sub

    ''' <summary>
    ''' Asks the connection to update one field's schema and returns its result. When no connection
    ''' exists yet, one is built from the t* fields. An existing one, such as the one LoadSPList
    ''' made, is reused as it is. Returns False when connecting fails or an error reaches the
    ''' handler.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchemaSP(ByVal strChoiceSPField As String, ByVal strChoiceDisplayName As String, ByVal strDataType As String, Optional ByVal blnPlainNote As Boolean = False) As Boolean

        On Error GoTo L0
        Dim blnCreatedChoice As Boolean = True

        If objSharePoint Is Nothing Then
            objSharePoint = New cSharePointConnection
            With objSharePoint
                .ServerPath = tCaseListSiteURL
                .ListName = tCaseListName
                .ListGUID = tCaseListGUID
            End With

            blnCreatedChoice = objSharePoint.ConnectLists(False)

            If Not blnCreatedChoice Then
                UpdateSharePointCaseFieldSchemaSP = False
                Exit Function
            End If

        End If

        On Error GoTo L0
        If objSharePoint Is Nothing = False Then

            UpdateSharePointCaseFieldSchemaSP = objSharePoint.UpdateSharePointCaseFieldSchema(strChoiceSPField, strChoiceDisplayName, strDataType, blnPlainNote)

        End If
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.UpdateSharePointCaseFieldSchemaSP")

    End Function

    ''' <summary>
    ''' Uses the same lazy connection as UpdateSharePointCaseFieldSchemaSP. Passes VarList, the
    ''' values gathered for an Outlook field, to PopulateListValuesToChoiceField and returns its
    ''' result, or False when connecting fails or an error occurs.
    ''' </summary>
    Public Function populateFieldsToChoiceFieldSP(ByVal strChoiceSPField As String, ByVal strChoiceDisplayName As String, ByVal VarList As Object) As Boolean

        On Error GoTo L0
        Dim blnCreatedChoice As Boolean = True

        If objSharePoint Is Nothing Then
            objSharePoint = New cSharePointConnection
            With objSharePoint
                .ServerPath = tCaseListSiteURL
                .ListName = tCaseListName
                .ListGUID = tCaseListGUID
            End With

            blnCreatedChoice = objSharePoint.ConnectLists(False)

            If Not blnCreatedChoice Then
                populateFieldsToChoiceFieldSP = False
                Exit Function
            End If
        End If

        On Error GoTo L0
        If objSharePoint Is Nothing = False Then

            populateFieldsToChoiceFieldSP = objSharePoint.PopulateListValuesToChoiceField(strChoiceSPField, strChoiceDisplayName, VarList)

        End If
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.populateFieldsToChoiceFieldSP")

    End Function

    ''' <summary>
    ''' Compares every mapping with every other one (n² pairs) and returns a message for the first
    ''' pair of different Outlook fields that share one SharePoint field. A conflict is raised only
    ''' when GetDataType returns False for that field; the message ties the allowed case to note
    ''' fields. Example: Subject→Title and Body→Title, with Title not a note field, gives "'Subject'
    ''' and 'Body' cannot be mapped...". Returns an empty string when there is no conflict.
    ''' </summary>
    Private Function DuplicateFields(ByVal objMappings As cMappings) As String
        On Error GoTo L1
        Dim objMapping1 As cMapping
        Dim objMapping2 As cMapping
        Dim strError As String = ""
        Dim blnDone As Boolean
        Dim blnIsSameDataType As Boolean

        blnDone = False
        For Each objMapping1 In objMappings.dicList.Values
            blnIsSameDataType = objListFields.GetDataType(objMapping1.SharePointField)
            For Each objMapping2 In objMappings.dicList.Values
                ' A mapping paired with itself never matches, because its two Outlook names are
                ' equal.
                If Not blnIsSameDataType And objMapping1.SharePointField = objMapping2.SharePointField And objMapping2.OutlookField <> objMapping1.OutlookField Then
                    strError = "'" & objMapping1.OutlookField & "' and '" & objMapping2.OutlookField & "' cannot be mapped to the same SharePoint field." & vbNewLine & "You can map multiple Outlook fields to a single SharePoint field having a note data type (eg. description field) only!"
                    ' Leaves both loops at once, so only the first conflict is reported.
                    GoTo L0
                End If
            Next
        Next

L0:
        DuplicateFields = strError
        Exit Function

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.DuplicateFields")
    End Function

    ''' <summary>
    ''' Runs for every close, including the one at the end of a save, so column widths and window
    ''' size are stored whenever the form closes.
    ''' </summary>
    Private Sub fMappings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' Handles a closed drop-down in column 2, but only the [NEW LIST FIELD] entry triggers
    ''' anything. The user names a new field, which is created in the list with a SharePoint type
    ''' derived from the row's data type. The list is then reloaded and the cell shows the new name.
    ''' An empty name or a failed creation leaves the cell blank.
    ''' </summary>
    Private Sub FPS_ComboCloseUp(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.EditorNotifyEventArgs) Handles FPS.ComboCloseUp
        On Error GoTo L1

        Dim strNewField As String
        Dim strInput As String
        Dim strType As String
        Dim strSharePointDataType As String
        strNewField = FPS.ActiveSheet.Cells(e.Row, e.Column).Text

        ' This code permits the user to add a new field/column to the SharePoint list

        strType = FPS.ActiveSheet.GetText(e.Row, 1)
        strSharePointDataType = GetEquivalentSharePointDataType(strType)
        If strNewField = "[NEW LIST FIELD]" Then
            'Get user request for a new list field name
            Me.TopMost = False
            ' TopMost is turned off around the prompt so the InputBox can appear above this form,
            ' and restored afterwards.
            strInput = InputBox("Specify a unique name for the new field!", "Field Name")
            strNewField = ""
            Me.TopMost = True
            If strInput <> "" Then
                strNewField = strInput

                'Add the new field to the SharePoint list
                If AddNewFieldToSharePointList(strInput, strSharePointDataType) Then
                    ' blnReload True rebuilds every drop-down so the new field is listed. It does
                    ' not re-lock cells or re-apply stored mappings over choices already made in
                    ' other rows.
                    LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, True, False)

                    'Set the SharePoint column cell value to the newly added field
                    FPS.ActiveSheet.SetText(e.Row, e.Column, strNewField)
                Else
                    ' A failed creation clears the cell, so the sentinel entry is never left
                    ' selected.
                    FPS.ActiveSheet.SetText(e.Row, e.Column, "")
                End If
            Else
                FPS.ActiveSheet.SetText(e.Row, e.Column, strNewField)
            End If
        End If
L0:
        Exit Sub

L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmMapping.FPS_ComboSelChange")
        ' After reporting, execution resumes at L0 and the handler ends.
        Resume L0

    End Sub
    ''' <summary>
    ''' Creates one field in the list through AddSingleField. It uses the shared connection, or
    ''' builds one from the t* fields when none exists. Returns False when connecting fails or an
    ''' error occurs.
    ''' </summary>
    Public Function AddNewFieldToSharePointList(ByVal strFieldName As String, ByVal strDataType As String) As Boolean

        On Error GoTo L0
        Dim blnCreated As Boolean = True

        If objSharePoint Is Nothing Then
            objSharePoint = New cSharePointConnection
            With objSharePoint
                .ServerPath = tCaseListSiteURL
                .ListName = tCaseListName
                .ListGUID = tCaseListGUID
            End With

            blnCreated = objSharePoint.ConnectLists(False)

            If Not blnCreated Then
                AddNewFieldToSharePointList = False
                Exit Function
            End If

        End If

        On Error GoTo L0
        If objSharePoint Is Nothing = False Then

            AddNewFieldToSharePointList = objSharePoint.AddSingleField(strFieldName, strDataType)

        End If
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "modSharePoint.AddNewFieldToSharePointList")

    End Function

    ''' <summary>
    ''' Opens the list chooser modally and adopts the site and list it returns. The grid is reloaded
    ''' only when the resulting URL differs, ignoring case, from the one shown before. In that case
    ''' the setting is reset to a copy with no mappings, any stored configuration for this folder
    ''' and list replaces it, column 2 is blanked, and the list's fields are loaded with those
    ''' mappings. Choosing the list already shown only updates the text and the label.
    ''' </summary>
    Private Sub cmdSharePointListURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSharePointListURL.Click
        On Error GoTo L0

        Dim strOriginalPath As String = ""
        Dim strSiteURL As String
        Dim strListName As String
        Dim strListGUID As String
        Dim strKeyNameFolder As String

        If Trim(txtSharePointListURL.Text) <> "" Then strOriginalPath = Trim(txtSharePointListURL.Text)

        Me.TopMost = False
        fChooseList = New fChooseSharePointList

        ' With no list set yet, the chooser is told not to preload saved list settings.
        If Trim(txtSharePointListURL.Text) = "" Then fChooseList.blnLoadSavedListSettings = False

        fChooseList.ShowDialog()
        ' Mono leaves this form disabled when the chooser ends its dialog by hiding itself.
        Me.Enabled = True

        Me.TopMost = True
        ' From here to the end, errors are ignored and execution continues with the next line.
        On Error Resume Next
        If fChooseList Is Nothing = False Then
            strSiteURL = fChooseList.SelectedSiteURL
            strListName = fChooseList.SelectedListName
            strListGUID = fChooseList.SelectedListGUID

            If strSiteURL <> "" And strListName <> "" Then
                tCaseListSiteURL = strSiteURL
                tCaseListName = strListName
                tCaseListGUID = strListGUID

                ' This text is also what is compared with strOriginalPath below, so it decides
                ' whether the grid is reloaded.
                txtSharePointListURL.Text = fncClearEndSlash(strSiteURL) & "/Lists/" & strListName
                lblWarning.Text = "Now configure fields mapping between Outlook and SharePoint"
                FPS.Visible = True

                ' Save SiteURL, SiteGUID and ListGUID with the folder key name key name.
                If LCase(strOriginalPath) <> LCase(txtSharePointListURL.Text) Then

                    ' The progress dialog covers connecting and loading fields, and is ended after
                    ' LoadSPList returns.
                    showProgressDialog()

                    ' DefaultMapping auto load the first combo box.
                    ConfigureListSetting = CopyListSetting(ConfigureListSetting)

                    ' A stored configuration for this folder and list replaces the copy and brings
                    ' its own mappings back.
                    strKeyNameFolder = GetKeyNameFolder(objFolder.EntryID, tCaseListSiteURL, tCaseListName)
                    If objRegistrySettings.objConfiguredLists.DicList.ContainsKey(strKeyNameFolder) Then
                        ConfigureListSetting = objRegistrySettings.objConfiguredLists.DicList(strKeyNameFolder)
                    End If

                    'Load SharePoint List and Field
                    ResetGrids()
                    ' blnReload False: after building the drop-downs, ApplyMappings locks the
                    ' Outlook columns and restores ConfigureListSetting.Mappings into the blanked
                    ' column 2.
                    LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, False, False)

                    EndProgressDialog()

                    cmdSave.Enabled = True
                    Me.MaximizeBox = True
                    ' Enlarges the form to show the grid and centres it vertically. With a
                    ' 1040-pixel working area, Top becomes (1040 - 650) / 2 = 195.
                    Me.Height = 650
                    On Error Resume Next
                    Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2
                    Err.Clear()

                End If
            End If

            ' The chooser is closed only after its selected values have been read.
            fChooseList.Close()
        End If

        On Error Resume Next
        fChooseList = Nothing
        Err.Clear()
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSharePointMapping.cmdSharePointListURL_Click")
    End Sub

    ''' <summary>
    ''' Returns a new setting with the source's folder, list and form fields but an empty mapping
    ''' set, so a list with no stored configuration starts with no mappings. The source object is
    ''' not modified.
    ''' </summary>
    Private Function CopyListSetting(ByVal objSource As cConfiguredList) As cConfiguredList
        Dim objCopy As New cConfiguredList
        With objCopy
            .EntryID = objSource.EntryID
            .strFolderPath = objSource.strFolderPath
            .ListSiteURL = objSource.ListSiteURL
            .ListName = objSource.ListName
            .ListGUID = objSource.ListGUID
            .blnFolderSpecific = objSource.blnFolderSpecific
            .strFormType = objSource.strFormType
            .strMailPostType = objSource.strMailPostType
            .strMessageClass = objSource.strMessageClass
            .Mappings = New cMappings
        End With
        Return objCopy
    End Function

    ''' <summary>
    ''' After confirmation, forgets the chosen list. It clears the URL box and the t* fields, starts
    ''' an empty mapping set, disables Save and shrinks the form to its compact 285-pixel height.
    ''' ConfigureListSetting and the stored configuration are not changed here.
    ''' </summary>
    Private Sub cmdClearApp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearApp.Click
        On Error GoTo L0
        If txtSharePointListURL.Text <> "" Then
            Dim enuMsgBxResult As MsgBoxResult
            enuMsgBxResult = MsgBox("Are you sure you want to reset the SharePoint list and the mapping information?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Personal Publisher Helper")

            If enuMsgBxResult = MsgBoxResult.Yes Then
                txtSharePointListURL.Text = ""
                tCaseListSiteURL = ""
                tCaseListName = ""
                tCaseListGUID = ""
                objMappings = New cMappings
                lblWarning.Text = ""

                cmdSave.Enabled = False
                Me.MaximizeBox = False
                Me.Height = 285
            End If
        End If
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fSharePointMapping.cmdSharePointListURL_Click")
    End Sub


    ''' <summary>
    ''' Keeps the form at least 700 pixels wide, and at least 500 high while a list is shown.
    ''' Without a list, the compact 285-pixel height is allowed.
    ''' </summary>
    Private Sub fSharePointMapping_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        On Error Resume Next
        If Me.Width < 700 Then
            Me.Width = 700
        End If
        If txtSharePointListURL.Text <> "" Then
            If Me.Height < 500 Then
                Me.Height = 500
            End If
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Prepares the form for ConfigureListSetting. It reads saved UI sizes, builds the grid,
    ''' resolves the Outlook folder, fills the type and class choices and loads the Outlook fields
    ''' for the stored form type. It then sets the option buttons and combos with change handling
    ''' suppressed, and loads the list's fields and stored mappings when a list is set. Saved column
    ''' widths, window state and size are applied last.
    ''' </summary>
    Public Sub LoadForm()
        On Error GoTo L0

        objUISettings = New cUISettings
        objUISettings.ReadMappingUIValues()

        panelCustom.Visible = False
        PanelDefault.Visible = False

        subSetupGrid()

        Dim strSPListURL As String
        Dim strCustomMessageClass As String

        With ConfigureListSetting

            ' The t* fields start as the stored list, so connections and saves target it until
            ' another list is chosen.
            tCaseListSiteURL = .ListSiteURL
            tCaseListName = .ListName
            tCaseListGUID = .ListGUID

            strSPListURL = Trim(.ListSiteURL)

            If strSPListURL <> "" Then
                strSPListURL = fncClearEndSlash(strSPListURL) & "/Lists/" & Trim(.ListName)
            End If

        End With

        subSetupGrid()

        ' Empty values default to "0". Form type 0 reads the folder's first item, and mail/post
        ' index 0 selects the first class entry.
        If ConfigureListSetting.strMailPostType = "" Then
            ConfigureListSetting.strMailPostType = "0"
        End If

        If ConfigureListSetting.strFormType = "" Then
            ConfigureListSetting.strFormType = "0"
        End If

        ' Looks up the folder by its stored path. If it is not found, the root folder is used,
        ' fetched by its entry and store IDs with any error ignored.
        objFolder = funcFolderFromPath(ConfigureListSetting.strFolderPath, False)

        If objFolder Is Nothing Then
            On Error Resume Next
            objFolder = ounCurrNameSpace.GetFolderFromID(RootFolderEntryID, RootFolderStoreID)
            Err.Clear()
        End If

        On Error GoTo L0

        ' Without a folder, none of the grid, class or list loading below runs; only GridResize
        ' and the window settings are applied.
        If Not objFolder Is Nothing Then
            With lvTypes.Items
                ' Adds one entry naming the folder's item type; mail and post folders both show
                ' Mail.
                Select Case objFolder.DefaultItemType
                    Case OlItemType.olMailItem, OlItemType.olPostItem
                        .Add("Mail", "Mail", "Mail")
                    Case OlItemType.olAppointmentItem
                        .Add("Appointment", "Appointment", "Appointment")
                    Case OlItemType.olTaskItem
                        .Add("Task", "Task", "Task")
                    Case OlItemType.olJournalItem
                        .Add("Journal", "Journal", "Journal")
                    Case OlItemType.olContactItem
                        .Add("Contact", "Contact", "Contact")
                End Select
            End With

            txtCurrentFolder.Text = objFolder.FolderPath
            lblFormCaption.Text = "Which form do you like to use for '" & objFolder.Name & "'?"

            cboClass.Items.Clear()
            cboPostMail.Items.Clear()
            panelPostMail.Visible = False
            ' Mail and post folders offer IPM.Note and IPM.Post with a Mail/Post choice.
            ' Appointment, task and contact folders offer only their own class, and journal
            ' folders get none.
            Select Case objFolder.DefaultItemType
                Case OlItemType.olMailItem, OlItemType.olPostItem
                    cboClass.Items.Add("IPM.Note")
                    cboClass.Items.Add("IPM.Post")

                    cboPostMail.Items.Add("Mail")
                    cboPostMail.Items.Add("Post")

                    panelPostMail.Visible = True

                Case OlItemType.olAppointmentItem
                    lblDefaultClass.Text = "IPM.Appointment"
                    cboClass.Items.Add("IPM.Appointment")
                Case OlItemType.olTaskItem
                    lblDefaultClass.Text = "IPM.Task"
                    cboClass.Items.Add("IPM.Task")
                Case OlItemType.olContactItem
                    lblDefaultClass.Text = "IPM.Contact"
                    cboClass.Items.Add("IPM.Contact")
            End Select
            txtMessageClass.Text = Trim(ConfigureListSetting.strMessageClass)

            ' Form type 0 reads the folder's first item. Type 1 uses the default class, with
            ' IPM.Post when the stored mail/post index is 1. Any other type builds a custom class
            ' from the class text, a '.' and the stored message class; for example, IPM.Note and
            ' Invoice give IPM.Note.Invoice.
            If ConfigureListSetting.strFormType = "0" Then
                LoadFields()
            ElseIf ConfigureListSetting.strFormType = "1" Then
                If CInt(ConfigureListSetting.strMailPostType) = 1 Then
                    LoadFields("IPM.Post")
                Else
                    LoadFields()
                End If
            Else
                If cboClass.Items.Count > 0 Then
                    ' The stored index is a string and is converted to the combo index here. The
                    ' selected entry is the base of the custom class below.
                    cboClass.SelectedIndex = ConfigureListSetting.strMailPostType
                End If

                If Trim(ConfigureListSetting.strMessageClass) <> "" Then
                    strCustomMessageClass = cboClass.Text & "." & Trim(ConfigureListSetting.strMessageClass)
                Else
                    strCustomMessageClass = cboClass.Text
                End If

                LoadFields(strCustomMessageClass)
            End If

            ' While this flag is True, the CheckedChanged and SelectedIndexChanged events raised
            ' by the next lines skip LoadFields and LoadDefault, so the fields just loaded are not
            ' rebuilt.
            blnJustLoaded = True
            Select Case CInt(ConfigureListSetting.strFormType)
                Case 0
                    optRetrieveFirstItem.Checked = True
                Case 1
                    optDefaultForm.Checked = True
                Case 2
                    optCustomForm.Checked = True
            End Select

            If cboClass.Items.Count > 0 Then
                ' cboClass and cboPostMail are both set from the same stored index,
                ' strMailPostType.
                cboClass.SelectedIndex = ConfigureListSetting.strMailPostType
            End If

            If cboPostMail.Items.Count > 0 Then
                cboPostMail.SelectedIndex = ConfigureListSetting.strMailPostType
            End If
            blnJustLoaded = False

            ' When a list is set, its fields load and the stored mappings are re-applied. Without
            ' one, the form keeps the compact 285-pixel layout with Save disabled.
            txtSharePointListURL.Text = strSPListURL
            If Trim(txtSharePointListURL.Text) <> "" Then
                LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, False, False)
            Else
                cmdSave.Enabled = False
                Me.MaximizeBox = False
                Me.Height = 285
            End If

            If fProgressDialog IsNot Nothing Then fProgressDialog.Hide()

        End If

        ' Applies the saved column widths and sorts the rows by the Outlook field column.
        GridResize()

        With objUISettings
            Me.WindowState = .MappingUI_WindowState
            ' A minimized state is never restored. The saved size is applied only when the state
            ' is not minimized, and the saved height only when a list is set.
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
            Else
                Me.Width = .MappingUI_Width
                If strSPListURL <> "" Then Me.Height = .MappingUI_Height
            End If
        End With

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.LoadForm")

    End Sub

    ''' <summary>
    ''' Applies the column widths saved by SaveUISettings and sorts rows by column 0, so Outlook
    ''' fields appear in order of name. Errors are ignored.
    ''' </summary>
    Public Sub GridResize()
        On Error Resume Next
        With FPS.ActiveSheet
            .Columns(0).Width = objUISettings.MappingUI_OutlookFieldWidth
            .Columns(1).Width = objUISettings.MappingUI_DataTypeWidth
            .Columns(2).Width = objUISettings.MappingUI_SharePointFieldWidth

            .SortRows(0, True, True)
        End With
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Column widths are always stored. The window state is stored unless the form is minimized,
    ''' and width and height only in the normal state, so a maximized form does not overwrite the
    ''' restored size. Example: closing while maximized saves state Maximized and keeps the last
    ''' normal width and height.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error GoTo L0
        With objUISettings
            .MappingUI_OutlookFieldWidth = FPS.ActiveSheet.Columns(0).Width
            .MappingUI_DataTypeWidth = FPS.ActiveSheet.Columns(1).Width
            .MappingUI_SharePointFieldWidth = FPS.ActiveSheet.Columns(2).Width

            If Me.WindowState <> FormWindowState.Minimized Then
                .MappingUI_WindowState = CInt(Me.WindowState)
            End If
            If Me.WindowState = FormWindowState.Normal Then
                .MappingUI_Width = Me.Width
                .MappingUI_Height = Me.Height
            End If

        End With

        objUISettings.SaveMappingUIValues()

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Mapping.SaveUISettings")
    End Sub

    ''' <summary>
    ''' Performs the same list choice as cmdSharePointListURL_Click, but returns True when a site
    ''' and list were chosen and False otherwise. A reload happens under the same rule: only when
    ''' the URL differs from the one shown before.
    ''' </summary>
    Public Function SelectSiteList() As Boolean
        On Error GoTo L0
        Dim strOriginalPath As String = ""
        Dim strSiteURL As String
        Dim strListName As String
        Dim strListGUID As String

        If Trim(txtSharePointListURL.Text) <> "" Then strOriginalPath = Trim(txtSharePointListURL.Text)

        Me.TopMost = False
        fChooseList = New fChooseSharePointList

        fChooseList.ShowDialog()

        Me.TopMost = True
        On Error Resume Next
        If fChooseList Is Nothing = False Then
            strSiteURL = fChooseList.SelectedSiteURL
            strListName = fChooseList.SelectedListName
            strListGUID = fChooseList.SelectedListGUID

            If strSiteURL <> "" And strListName <> "" Then
                SelectSiteList = True

                tCaseListSiteURL = strSiteURL
                tCaseListName = strListName
                tCaseListGUID = strListGUID

                txtSharePointListURL.Text = fncClearEndSlash(strSiteURL) & "/Lists/" & strListName
                lblWarning.Text = "Now configure fields mapping between Outlook and SharePoint"
                FPS.Visible = True

                ' Save SiteURL, SiteGUID and ListGUID with the folder key name key name.
                If LCase(strOriginalPath) <> LCase(txtSharePointListURL.Text) Then

                    showProgressDialog()

                    ' DefaultMapping auto load the first combo box.
                    ConfigureListSetting = CopyListSetting(ConfigureListSetting)

                    Dim strKeyNameFolder As String

                    strKeyNameFolder = GetKeyNameFolder(objFolder.EntryID, tCaseListSiteURL, tCaseListName)
                    If objRegistrySettings.objConfiguredLists.DicList.ContainsKey(strKeyNameFolder) Then
                        ConfigureListSetting = objRegistrySettings.objConfiguredLists.DicList(strKeyNameFolder)
                    End If

                    'Load SharePoint List and Field
                    ResetGrids()
                    LoadSPList(tCaseListSiteURL, tCaseListName, tCaseListGUID, False, False)
                    EndProgressDialog()

                    cmdSave.Enabled = True
                    Me.MaximizeBox = True
                    Me.Height = 650
                    On Error Resume Next
                    Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2
                    Err.Clear()

                End If
            Else
                SelectSiteList = False
            End If

            fChooseList.Close()
        End If

        On Error Resume Next
        fChooseList = Nothing
        Err.Clear()

        ' If the form is hidden and a list was chosen, it is shown modally only now, after the
        ' list has been adopted and its fields loaded.
        If Not Me.Visible And SelectSiteList Then
            Me.ShowDialog()
        End If

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMappings.SelectSiteList")
    End Function

    ''' <summary>
    ''' Fills the grid with the mappable fields of one Outlook item. With form type "0" and a
    ''' non-empty folder, the folder's first item is read and kept. Otherwise a new item of the
    ''' folder's type, of IPM.Post or of the custom class is created, read and deleted. Does nothing
    ''' while blnJustLoaded is True or when no folder is set. A custom class that cannot be added
    ''' leaves the grid as it was.
    ''' </summary>
    Public Sub LoadFields(Optional ByVal strCustomMessageClass As String = "")
        ' Returns before the flag is cleared at the end, so it stays True until LoadForm clears
        ' it.
        If blnJustLoaded Then Exit Sub

        On Error GoTo L0
        Dim blnOK As Boolean = False
        Dim blnShowBodyField As Boolean = False, blnShowToEmailAddress As Boolean = False
        Dim intProp As Integer = 0
        Dim objItemProperties As Microsoft.Office.Interop.Outlook.ItemProperties
        Dim objItemProperty As Microsoft.Office.Interop.Outlook.ItemProperty
        Dim objOutlookField As cOutlookField
        Dim blnUnWantedFieldsDeleted As Boolean = False
        Dim objOutlookFields As cOutlookFields
        Dim objApp As Object = Nothing

        On Error GoTo L0
        If Not objFolder Is Nothing Then

            ' If the default message class of of the child folders is sent to is Note then show body field.
            If objFolder.DefaultItemType = OlItemType.olMailItem Or objFolder.DefaultItemType = OlItemType.olPostItem Then
                ' Mail and post folders also get an HTMLBody row through AddBodyFields; a Body row
                ' is added for every item type.
                blnShowBodyField = True
            End If

            If strCustomMessageClass = "" Then
                Select Case objFolder.DefaultItemType
                    Case OlItemType.olMailItem, OlItemType.olPostItem
                        ' To enable reading of a root folder level
                        If objFolder.Items.Count > 0 And (ConfigureListSetting.strFormType = "0") Then
                            objApp = objFolder.Items.Item(1)
                            blnUnWantedFieldsDeleted = True
                        Else
                            objApp = oua.CreateItem(OlItemType.olMailItem)
                        End If
                        ' Only mail and post folders loaded with no class named get the extra
                        ' ToEmailAddress row.
                        blnShowToEmailAddress = True
                    Case OlItemType.olAppointmentItem
                        If objFolder.Items.Count > 0 And (ConfigureListSetting.strFormType = "0") Then
                            objApp = objFolder.Items.Item(1)
                            blnUnWantedFieldsDeleted = True
                        Else
                            objApp = oua.CreateItem(OlItemType.olAppointmentItem)
                        End If

                    Case OlItemType.olContactItem
                        ' To enable reading of a root folder level
                        If objFolder.Items.Count > 0 And (ConfigureListSetting.strFormType = "0") Then
                            objApp = objFolder.Items.Item(1)
                            blnUnWantedFieldsDeleted = True
                        Else
                            objApp = oua.CreateItem(OlItemType.olContactItem)
                        End If
                    Case OlItemType.olTaskItem
                        If objFolder.Items.Count > 0 And ConfigureListSetting.strFormType = "0" Then
                            objApp = objFolder.Items.Item(1)
                            blnUnWantedFieldsDeleted = True
                        Else
                            objApp = oua.CreateItem(OlItemType.olTaskItem)
                        End If
                    Case OlItemType.olJournalItem
                        ' To enable reading of a root folder level
                        If objFolder.Items.Count > 0 And (ConfigureListSetting.strFormType = "0") Then
                            objApp = objFolder.Items.Item(1)
                            blnUnWantedFieldsDeleted = True
                        Else
                            objApp = oua.CreateItem(OlItemType.olJournalItem)
                        End If

                End Select
            ElseIf strCustomMessageClass = "IPM.Post" Then
                ' The IPM.Post request follows the same rule: the first existing item is read
                ' under form type "0", otherwise a new post item is created.
                If objFolder.Items.Count > 0 And ConfigureListSetting.strFormType = "0" Then
                    blnUnWantedFieldsDeleted = True
                    objApp = objFolder.Items.Item(1)
                Else
                    objApp = oua.CreateItem(OlItemType.olPostItem)
                End If
            Else
                On Error Resume Next
                ' Adds an item of the custom class to the folder. If that fails, objApp stays
                ' Nothing and the grid is not rebuilt.
                objApp = objFolder.Items.Add(strCustomMessageClass)
                Err.Clear()
            End If

            ' Email body is seperated from the Email properties.
            objOutlookFields = New cOutlookFields

            On Error GoTo L0
            If Not objApp Is Nothing Then

                objItemProperties = objApp.ItemProperties
                If Not objItemProperties Is Nothing Then
                    If objItemProperties.Count > 0 Then

                        objOutlookFields = New cOutlookFields

                        ' Visits indexes 0 to Count - 1 of the item's properties.
                        For intProp = 0 To objItemProperties.Count - 1

                            ' blnOK True means the property is skipped; it is reset for every
                            ' property.
                            blnOK = False

                            objItemProperty = objItemProperties.Item(intProp)

                            If Not objItemProperty Is Nothing Then
                                ' To filter all undesirable default property objects.
                                If Not IsUnwantedFields(objItemProperty) Then
                                    objOutlookField = New cOutlookField

                                    With objOutlookField
                                        .FieldName = objItemProperty.Name

                                        ' Outlook-internal properties are kept only when they are
                                        ' known dates (typed as date/time) or Recipients (typed as
                                        ' text). Every other internal property sets blnOK and is
                                        ' left out.
                                        If objItemProperty.Type = OlUserPropertyType.olOutlookInternal Then
                                            If IsDateFieldOutlookInternal(objItemProperty.Name) Then
                                                .FieldType = OlUserPropertyType.olDateTime
                                            ElseIf objItemProperty.Name = "Recipients" Then
                                                .FieldType = OlUserPropertyType.olText
                                            Else
                                                blnOK = True
                                                .FieldType = objItemProperty.Type
                                            End If

                                        Else
                                            ' Properties named in IsChoiceDataType get FieldType
                                            ' 2000000 in place of their own Outlook type.
                                            If IsChoiceDataType(objItemProperty.Name) Then
                                                .FieldType = 2000000
                                            Else
                                                .FieldType = objItemProperty.Type
                                            End If

                                        End If
                                        .UserDefined = objItemProperty.IsUserProperty
                                        .SharePointField = ""
                                    End With

                                    If Not blnOK Then

                                        ' The first property of a given name wins.
                                        If Not objOutlookFields.dicList.ContainsKey(objOutlookField.FieldName) Then
                                            objOutlookFields.dicList.Add(objOutlookField.FieldName, objOutlookField)
                                        End If

                                    End If

                                End If
                            End If
                        Next

                        ' The Body and HTMLBody rows are added after the item's properties, and
                        ' are skipped if a field of the same name is already present.
                        AddBodyFields(objOutlookFields, blnShowBodyField)
                        If blnShowToEmailAddress Then AddToEmailAddressField(objOutlookFields)

                        If objOutlookFields.dicList.Count > 0 Then
                            ' Writes the fields as an array starting at cell (0,0), then sets the
                            ' row count to the field count, so rows left from a longer earlier
                            ' load are dropped. An empty field set leaves the grid's rows
                            ' unchanged.
                            FPS.ActiveSheet.SetArray(0, 0, objOutlookFields.ToArray)

                            FPS.ActiveSheet.RowCount = objOutlookFields.dicList.Count
                        End If

                        ' Colours the rows by the hidden user-defined flag in column 3.
                        LoadBackColorForGrid()
                        ' Set the row height of the grid to 16.
                        FPS.ActiveSheet.SetMultipleRowHeights(0, FPS.ActiveSheet.RowCount, 16)

                        If FPS.ActiveSheet.RowCount > 0 Then
                            ' enable cells locked property ON for Outlook field column and AllowEdit to false if not in data Mode.
                            ' (i.e. This section is not necessary if data has been loaded already into grid)
                            LockCells(0, 1, 0, FPS.ActiveSheet.RowCount - 1, True)
                        End If

                    End If
                End If

                objOutlookFields = Nothing
                objItemProperties = Nothing

                ' Only items created for reading are deleted; an existing first item of the folder
                ' is kept.
                If Not blnUnWantedFieldsDeleted Then
                    objApp.Delete()
                End If
                objApp = Nothing

            End If

        End If

        blnJustLoaded = False

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.Form_Load")
    End Sub

    ''' <summary>
    ''' Adds the text field ToEmailAddress, which does not come from the item's properties, unless a
    ''' field of that name is already in the set.
    ''' </summary>
    Private Sub AddToEmailAddressField(ByRef objOutlookFields As cOutlookFields)
        On Error GoTo L0

        Dim objOutlookField As New cOutlookField

        With objOutlookField
            .FieldName = "ToEmailAddress"
            .FieldType = OlUserPropertyType.olText
            .UserDefined = False
            .SharePointField = ""
        End With

        If Not objOutlookFields.dicList.ContainsKey(objOutlookField.FieldName) Then
            objOutlookFields.dicList.Add(objOutlookField.FieldName, objOutlookField)
        End If

        objOutlookField = Nothing

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.AddToEmailAddressField")

    End Sub

    ''' <summary>
    ''' Shades columns 0 and 1 light green for user-defined fields and beige for built-in ones,
    ''' based on the flag text in hidden column 3. Rows with an empty flag stay uncoloured. Text
    ''' that CBool cannot read raises, and the handler then ends the loop.
    ''' </summary>
    Private Sub LoadBackColorForGrid()
        Dim lngCount As Long

        Dim strUserDefinedProperty As String

        On Error GoTo L0

        For lngCount = 0 To FPS.ActiveSheet.RowCount - 1 Step 1

            ' Check if it is user defined value.

            strUserDefinedProperty = FPS.ActiveSheet.GetText(lngCount, 3)

            If strUserDefinedProperty <> "" Then
                If CBool(strUserDefinedProperty) Then
                    FPS.ActiveSheet.Cells(lngCount, 0).BackColor = Color.LightGreen
                    FPS.ActiveSheet.Cells(lngCount, 1).BackColor = Color.LightGreen
                Else
                    FPS.ActiveSheet.Cells(lngCount, 0).BackColor = Color.Beige
                    FPS.ActiveSheet.Cells(lngCount, 1).BackColor = Color.Beige
                End If
            End If
        Next

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.LoadBackColorForGrid")
    End Sub

    ''' <summary>
    ''' Checks the name, ignoring case, against a fixed set of property names such as Importance or
    ''' BusyStatus. Any other name returns False.
    ''' </summary>
    Public Function IsChoiceDataType(ByVal strOutlookProperty As String) As Boolean
        Select Case LCase(strOutlookProperty)
            Case "importance", "flagstatus", "flagicon", "sensitivity", "bodyformat", "busystatus", "downloadstate", "status", "meetingstatus", "netmeetingtype", _
            "gender", "selectedmailingaddress", "delegationstate", "ownership", "responsestatus", "recurrencestate"
                IsChoiceDataType = True
        End Select
    End Function


    ''' <summary>
    ''' Adds Body and, when blnHTMLBody is set, HTMLBody, both with FieldType 1000000, each only if
    ''' not already present.
    ''' </summary>
    Private Sub AddBodyFields(ByRef objOutlookFields As cOutlookFields, Optional ByVal blnHTMLBody As Boolean = False)
        On Error GoTo L0

        Dim objOutlookField As New cOutlookField

        With objOutlookField
            .FieldName = "Body"
            .FieldType = 1000000
            .UserDefined = False
            .SharePointField = ""
        End With

        If Not objOutlookFields.dicList.ContainsKey(objOutlookField.FieldName) Then
            objOutlookFields.dicList.Add(objOutlookField.FieldName, objOutlookField)
        End If

        If blnHTMLBody Then
            objOutlookField = New cOutlookField
            With objOutlookField
                .FieldName = "HTMLBody"
                .FieldType = 1000000
                .UserDefined = False
                .SharePointField = ""
            End With

            If Not objOutlookFields.dicList.ContainsKey(objOutlookField.FieldName) Then
                objOutlookFields.dicList.Add(objOutlookField.FieldName, objOutlookField)
            End If
        End If

        objOutlookField = Nothing

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.AddBodyFields")

    End Sub

    ''' <summary>
    ''' User properties are always kept; built-in ones only when their lower-cased name is a key in
    ''' dicSupportFields. The result starts as True, so an error that reaches the handler marks the
    ''' property unwanted.
    ''' </summary>
    Private Function IsUnwantedFields(ByVal objItemProperty As Microsoft.Office.Interop.Outlook.ItemProperty) As Boolean
        On Error GoTo L0
        IsUnwantedFields = True
        If Not objItemProperty.IsUserProperty Then
            If dicSupportFields.ContainsKey(LCase(objItemProperty.Name)) Then
                IsUnwantedFields = False
            End If
        Else
            IsUnwantedFields = False
        End If

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.IsUnwantedFields")
    End Function

    ''' <summary>
    ''' Returns the default message class for the folder's item type; note items and other types
    ''' give an empty string. With no folder, a message box appears and the result is also empty.
    ''' </summary>
    Public Function GetMessageClass() As String
        Dim strDefaultMessageClass As String = ""
        On Error GoTo L2

        If Not (objFolder Is Nothing) Then

            Select Case objFolder.DefaultItemType
                Case OlItemType.olMailItem
                    strDefaultMessageClass = "IPM.Note"
                Case OlItemType.olPostItem
                    strDefaultMessageClass = "IPM.Post"
                Case OlItemType.olAppointmentItem
                    strDefaultMessageClass = "IPM.Appointment"
                Case OlItemType.olTaskItem
                    strDefaultMessageClass = "IPM.Task"
                Case OlItemType.olContactItem
                    strDefaultMessageClass = "IPM.Contact"
                Case OlItemType.olJournalItem
                    strDefaultMessageClass = "IPM.Activity"
                Case OlItemType.olNoteItem

                Case Else
            End Select
        Else
            MsgBox("empty")
        End If

L1:
        GetMessageClass = strDefaultMessageClass
        Exit Function


L2:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.GetMessageClass")

    End Function

    ''' <summary>
    ''' Switches to reading the folder's first item. It stores form type "0", hides both form
    ''' panels, reloads the fields and then re-applies the mappings held in ConfigureListSetting.
    ''' </summary>
    Private Sub optRetrieveFirstItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRetrieveFirstItem.CheckedChanged
        On Error GoTo L0

        ConfigureListSetting.strFormType = "0"
        panelCustom.Visible = False
        PanelDefault.Visible = False

        LoadFields()
        LoadFields()

        ApplyMappings()
        GridResize()
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.optDefaultForm_CheckedChanged")

    End Sub

    ''' <summary>
    ''' Switches to the folder's default class. It stores form type "1" and shows the default panel
    ''' with the class name. For mail and post folders it selects the stored Mail/Post index, which
    ''' can raise cboPostMail_SelectedIndexChanged and load fields before LoadDefault runs here.
    ''' </summary>
    Private Sub optDefaultForm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDefaultForm.CheckedChanged
        On Error GoTo L0
        Dim strClass As String

        ConfigureListSetting.strFormType = "1"
        panelCustom.Visible = False
        PanelDefault.Visible = True

        strClass = GetMessageClass()
        lblDefaultClass.Text = strClass

        If strClass = "IPM.Note" Or strClass = "IPM.Post" Then
            If cboPostMail.Items.Count > 0 Then
                cboPostMail.SelectedIndex = ConfigureListSetting.strMailPostType
            End If
        End If

        LoadDefault()

        ApplyMappings()
        GridResize()

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.optDefaultForm_CheckedChanged")

    End Sub

    ''' <summary>
    ''' Switches to a custom form: stores form type "2" and shows the custom panel with a preview of
    ''' the class. Fields are not reloaded here; that waits for the Retrieve button.
    ''' </summary>
    Private Sub optCustomForm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCustomForm.CheckedChanged
        On Error GoTo L0
        ConfigureListSetting.strFormType = "2"
        panelCustom.Visible = True
        PanelDefault.Visible = False

        If Trim(ConfigureListSetting.strMessageClass) <> "" Then
            lblCustomFormEg.Text = cboClass.Text & "." & ConfigureListSetting.strMessageClass
        Else
            lblCustomFormEg.Text = cboClass.Text
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.optCustomForm_CheckedChanged")

    End Sub


    Private Sub cmdRetrieve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetrieve.Click
        Retrieve_Custom_Form_fields()
    End Sub

    ''' <summary>
    ''' Stores the typed message class and loads the fields of an item whose class is the cboClass
    ''' text, a '.' and that text; for example, IPM.Task and Review give IPM.Task.Review. It then
    ''' re-applies the stored mappings. An empty text box does nothing, and text of only spaces uses
    ''' the base class alone.
    ''' </summary>
    Public Sub Retrieve_Custom_Form_fields()
        On Error GoTo L0

        Dim strCustomMessageClass As String

        If txtMessageClass.Text <> "" Then
            ConfigureListSetting.strMessageClass = txtMessageClass.Text
            If Trim(ConfigureListSetting.strMessageClass) <> "" Then
                strCustomMessageClass = cboClass.Text & "." & Trim(ConfigureListSetting.strMessageClass)
            Else
                strCustomMessageClass = cboClass.Text
            End If
            LoadFields(strCustomMessageClass)
            LoadFields(strCustomMessageClass)

            ApplyMappings()
            GridResize()
        End If

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.Retrieve_Custom_Form_fields")
    End Sub

    Private Sub cmdLoadDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadDefault.Click
        LoadDefault()
    End Sub

    ''' <summary>
    ''' Loads fields for the folder's default class and then re-applies the stored mappings. Mail
    ''' and post folders use IPM.Post when Post (index 1) is selected. Otherwise the class is empty,
    ''' which LoadFields treats as the folder's own item type.
    ''' </summary>
    Public Sub LoadDefault()
        On Error GoTo L0
        Dim strClass As String
        Dim strMessageClass As String = ""

        strClass = GetMessageClass()
        If strClass = "IPM.Note" Or strClass = "IPM.Post" Then
            If cboPostMail.SelectedIndex = 1 Then
                strMessageClass = "IPM.Post"
            Else
                strMessageClass = ""
            End If
        End If

        LoadFields(strMessageClass)
        LoadFields(strMessageClass)
        ApplyMappings()

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.cmdLoadDefault_Click")

    End Sub

    ''' <summary>
    ''' Updates the custom-class preview and stores the combo index in strMailPostType, the same
    ''' setting cboPostMail writes. Fields are not reloaded.
    ''' </summary>
    Private Sub cboClass_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboClass.SelectedIndexChanged
        On Error GoTo L0
        If Trim(txtMessageClass.Text) <> "" Then
            lblCustomFormEg.Text = cboClass.Text & "." & Trim(txtMessageClass.Text)
        Else
            lblCustomFormEg.Text = cboClass.Text
        End If

        ConfigureListSetting.strMailPostType = cboClass.SelectedIndex
        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.cboClass_Click")

    End Sub

    Private Sub cboPostMail_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPostMail.SelectedIndexChanged
        On Error GoTo L0
        If cboPostMail.SelectedIndex <> 1 Then
            lblDefaultClass.Text = "IPM.Note"
        Else
            lblDefaultClass.Text = "IPM.Post"
        End If

        ' Index -1 (no selection) is not stored.
        If cboPostMail.SelectedIndex >= 0 Then ConfigureListSetting.strMailPostType = cboPostMail.SelectedIndex

        ' During LoadForm the flag is set, so selecting the stored index there does not reload the
        ' fields.
        If Not blnJustLoaded Then LoadDefault()

        Exit Sub

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmFields.cboPostMail_Click")

    End Sub

    ''' <summary>
    ''' Returns the display name of an Outlook item type. Mail and post share 'Mail or Post', and
    ''' any type not listed gives an empty string.
    ''' </summary>
    Private Function GetDefaultItemTypeName(ByVal intType As Microsoft.Office.Interop.Outlook.OlItemType) As String
        Dim strType As String
        strType = ""
        Select Case intType
            Case Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem
                strType = "Appointment"
            Case Microsoft.Office.Interop.Outlook.OlItemType.olContactItem
                strType = "Contact"
            Case Microsoft.Office.Interop.Outlook.OlItemType.olJournalItem
                strType = "Journal"
            Case Microsoft.Office.Interop.Outlook.OlItemType.olMailItem, Microsoft.Office.Interop.Outlook.OlItemType.olPostItem
                strType = "Mail or Post"
            Case Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem
                strType = "Task"
        End Select
        GetDefaultItemTypeName = strType

    End Function
End Class
