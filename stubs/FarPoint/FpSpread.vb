' Stand-in for FarPoint Spread's grid control (FarPoint.Win.Spread.FpSpread). It shows its active
' SheetView in an inner DataGridView: combo-box cells offer their ListControl's items, check-box
' cells hold 1 or 0, locked cells are read-only. The user's edits, check-box clicks and column
' widths go back to the sheet; a header click sorts where AllowAutoSort is set; ComboCloseUp is
' raised when a combo cell's drop-down closes.
Imports FarPoint.Win.Spread.Model

Namespace FarPoint.Win.Spread

    Public Enum ScrollBarPolicy
        AsNeeded
        Always
        Never
    End Enum

    Public Class EditorNotifyEventArgs
        Inherits EventArgs

        Public ReadOnly Row As Integer
        Public ReadOnly Column As Integer

        Public Sub New(ByVal row As Integer, ByVal column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub
    End Class

    Public Class SheetViewCollection
        Inherits System.Collections.ObjectModel.Collection(Of SheetView)

        Private ReadOnly objOwner As FpSpread

        Friend Sub New(ByVal owner As FpSpread)
            objOwner = owner
        End Sub

        Public Sub AddRange(ByVal sheets As SheetView())
            For Each objSheet As SheetView In sheets
                Add(objSheet)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As SheetView)
            item.Owner = objOwner
            MyBase.InsertItem(index, item)
            objOwner.ShowSheet(item, -1, -1)
        End Sub
    End Class

    Public Class FpSpread
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>Raised after the drop-down of a combo cell closes and its choice is in the sheet.</summary>
        Public Event ComboCloseUp As EventHandler(Of EditorNotifyEventArgs)

        Public ReadOnly Property Sheets As SheetViewCollection
        Private WithEvents grid As New DataGridView
        Private WithEvents cboEditor As ComboBox
        ''' <summary>True while the grid is being filled from the sheet, so its events are not taken as edits.</summary>
        Private blnSyncing As Boolean
        Private objHorizontalPolicy, objVerticalPolicy As ScrollBarPolicy

        Public Sub New()
            Sheets = New SheetViewCollection(Me)
            grid.Dock = DockStyle.Fill
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            ' FarPoint opens a combo cell's list at one click; the grid begins editing on entering the cell.
            grid.EditMode = DataGridViewEditMode.EditOnEnter
            Controls.Add(grid)
        End Sub

        ''' <summary>
        ''' The active sheet is always the first of Sheets in this stub and cannot be set, whereas
        ''' FarPoint Spread lets a caller choose it, for example through ActiveSheetIndex.
        ''' </summary>
        Public ReadOnly Property ActiveSheet As SheetView
            Get
                Return If(Sheets.Count > 0, Sheets(0), Nothing)
            End Get
        End Property

        Public Property BorderStyle As BorderStyle
            Get
                Return grid.BorderStyle
            End Get
            Set(ByVal value As BorderStyle)
                grid.BorderStyle = value
            End Set
        End Property

        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
            Get
                Return objHorizontalPolicy
            End Get
            Set(ByVal value As ScrollBarPolicy)
                objHorizontalPolicy = value
                ShowScrollBars()
            End Set
        End Property

        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
            Get
                Return objVerticalPolicy
            End Get
            Set(ByVal value As ScrollBarPolicy)
                objVerticalPolicy = value
                ShowScrollBars()
            End Set
        End Property

        ''' <summary>
        ''' Always and AsNeeded both turn on the grid's scroll bar, which a DataGridView shows only
        ''' when rows or columns overflow. So Always does not keep the bar in view as it does in
        ''' FarPoint Spread; only Never hides it.
        ''' </summary>
        Private Sub ShowScrollBars()
            grid.ScrollBars = If(objHorizontalPolicy = ScrollBarPolicy.Never, ScrollBars.None, ScrollBars.Horizontal) Or
                If(objVerticalPolicy = ScrollBarPolicy.Never, ScrollBars.None, ScrollBars.Vertical)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If ActiveSheet IsNot Nothing Then ShowSheet(ActiveSheet, -1, -1)
        End Sub

        ''' <summary>Shows a changed cell of the sheet, or with row -1 the whole sheet.</summary>
        Friend Sub ShowSheet(ByVal objSheet As SheetView, ByVal intRow As Integer, ByVal intColumn As Integer)
            If objSheet IsNot ActiveSheet Then Return
            blnSyncing = True
            Try
                If intRow >= 0 Then
                    ShowCell(objSheet, intRow, intColumn)
                Else
                    ShowAll(objSheet)
                End If
            Finally
                blnSyncing = False
            End Try
        End Sub

        Private Sub ShowAll(ByVal objSheet As SheetView)
            grid.Rows.Clear()
            grid.Columns.Clear()
            grid.RowHeadersVisible = objSheet.RowHeader.Visible
            For c As Integer = 0 To objSheet.ColumnCount - 1
                Dim objHeader As CellData = objSheet.HeaderRows(0).Cells(c)
                Dim objColumn As New DataGridViewTextBoxColumn
                objColumn.HeaderText = objHeader.Text
                objColumn.HeaderCell.Style.Alignment = ToAlignment(objHeader.HorizontalAlignment)
                objColumn.Width = Math.Max(objSheet.Columns(c).Width, objColumn.MinimumWidth)
                objColumn.Visible = objSheet.Columns(c).Visible
                objColumn.SortMode = DataGridViewColumnSortMode.Programmatic
                grid.Columns.Add(objColumn)
            Next
            If objSheet.ColumnCount = 0 Then Return
            For r As Integer = 0 To objSheet.RowCount - 1
                Dim objRow As New DataGridViewRow
                For Each objData As CellData In objSheet.RowList(r).Cells
                    objRow.Cells.Add(NewCell(objData))
                Next
                ' Under Mono a row lower than its font height plus 5 shows no text.
                If objSheet.RowList(r).Height > 0 Then objRow.Height = Math.Max(objSheet.RowList(r).Height, grid.Font.Height + 5)
                grid.Rows.Add(objRow)
                For c As Integer = 0 To objSheet.ColumnCount - 1
                    ShowData(grid.Rows(r).Cells(c), objSheet.RowList(r).Cells(c))
                Next
            Next
            If objSheet.SortColumn >= 0 Then
                grid.Columns(objSheet.SortColumn).HeaderCell.SortGlyphDirection = If(objSheet.SortAscending, SortOrder.Ascending, SortOrder.Descending)
            End If
            grid.ClearSelection()
        End Sub

        Private Sub ShowCell(ByVal objSheet As SheetView, ByVal intRow As Integer, ByVal intColumn As Integer)
            Dim objData As CellData = objSheet.RowList(intRow).Cells(intColumn)
            Dim objCell As DataGridViewCell = NewCell(objData)
            If objCell.GetType() Is grid.Rows(intRow).Cells(intColumn).GetType() Then
                objCell = grid.Rows(intRow).Cells(intColumn)
            Else
                grid.Rows(intRow).Cells(intColumn) = objCell
            End If
            ShowData(objCell, objData)
        End Sub

        Private Shared Function NewCell(ByVal objData As CellData) As DataGridViewCell
            If TypeOf objData.CellType Is CellType.ComboBoxCellType Then Return New DataGridViewComboBoxCell
            If TypeOf objData.CellType Is CellType.CheckBoxCellType Then Return New DataGridViewCheckBoxCell
            Return New DataGridViewTextBoxCell
        End Function

        Private Shared Sub ShowData(ByVal objCell As DataGridViewCell, ByVal objData As CellData)
            objCell.ReadOnly = objData.Locked
            objCell.Style.BackColor = objData.BackColor
            objCell.Style.Alignment = ToAlignment(objData.HorizontalAlignment)
            If TypeOf objCell Is DataGridViewComboBoxCell Then FillItems(objCell, objData)
            If TypeOf objCell Is DataGridViewCheckBoxCell Then
                objCell.Value = IsChecked(objData.Text)
            Else
                objCell.Value = objData.Text
            End If
        End Sub

        ''' <summary>Offers the items of the cell type's ListControl, and the cell's own text if it is not among them.</summary>
        Private Shared Sub FillItems(ByVal objCell As DataGridViewComboBoxCell, ByVal objData As CellData)
            Dim objList As ListBox = DirectCast(objData.CellType, CellType.ComboBoxCellType).ListControl
            objCell.Items.Clear()
            If objList IsNot Nothing Then
                For Each objItem As Object In objList.Items
                    objCell.Items.Add(CStr(objItem))
                Next
            End If
            If objData.Text <> "" AndAlso Not objCell.Items.Contains(objData.Text) Then objCell.Items.Add(objData.Text)
        End Sub

        Private Shared Function IsChecked(ByVal strText As String) As Boolean
            Dim blnValue As Boolean
            If Boolean.TryParse(strText, blnValue) Then Return blnValue
            Return Val(strText) <> 0
        End Function

        Private Shared Function ToAlignment(ByVal value As CellHorizontalAlignment) As DataGridViewContentAlignment
            Select Case value
                Case CellHorizontalAlignment.Center : Return DataGridViewContentAlignment.MiddleCenter
                Case CellHorizontalAlignment.Right : Return DataGridViewContentAlignment.MiddleRight
            End Select
            Return DataGridViewContentAlignment.MiddleLeft
        End Function

        ''' <summary>
        ''' Only index 0 gives a range in this stub, and that range is the smallest block around
        ''' every selected cell, so separate selections merge into one. FarPoint Spread instead
        ''' returns each selected range by its own index.
        ''' </summary>
        Friend Function SelectionOf(ByVal index As Integer) As CellRange
            If index <> 0 OrElse grid.SelectedCells.Count = 0 Then Return Nothing
            Dim colCells As List(Of DataGridViewCell) = grid.SelectedCells.Cast(Of DataGridViewCell)().ToList()
            Dim intRow As Integer = colCells.Min(Function(x) x.RowIndex)
            Dim intColumn As Integer = colCells.Min(Function(x) x.ColumnIndex)
            Return New CellRange(intRow, intColumn, colCells.Max(Function(x) x.RowIndex) - intRow + 1, colCells.Max(Function(x) x.ColumnIndex) - intColumn + 1)
        End Function

        Private Sub grid_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grid.CellValueChanged
            If blnSyncing OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim objCell As DataGridViewCell = grid.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Dim strText As String = If(objCell.Value Is Nothing, "", CStr(objCell.Value))
            If TypeOf objCell Is DataGridViewCheckBoxCell Then strText = If(IsChecked(strText), "1", "0")
            ActiveSheet.RowList(e.RowIndex).Cells(e.ColumnIndex).Text = strText
        End Sub

        ''' <summary>A check-box click lands in the sheet at once, not when the cell is left.</summary>
        Private Sub grid_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grid.CellContentClick
            If e.RowIndex >= 0 AndAlso TypeOf grid.Rows(e.RowIndex).Cells(e.ColumnIndex) Is DataGridViewCheckBoxCell Then grid.EndEdit()
        End Sub

        ''' <summary>The ListControl may be filled after the cell type is set, so the items are read again on opening.</summary>
        Private Sub grid_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles grid.CellBeginEdit
            Dim objCell As DataGridViewComboBoxCell = TryCast(grid.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell)
            If objCell IsNot Nothing Then FillItems(objCell, ActiveSheet.RowList(e.RowIndex).Cells(e.ColumnIndex))
        End Sub

        Private Sub grid_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles grid.EditingControlShowing
            If TypeOf e.Control Is ComboBox Then cboEditor = DirectCast(e.Control, ComboBox)
        End Sub

        Private Sub cboEditor_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cboEditor.DropDownClosed
            If grid.CurrentCell Is Nothing OrElse Not grid.IsCurrentCellInEditMode Then Return
            Dim intRow As Integer = grid.CurrentCell.RowIndex
            Dim intColumn As Integer = grid.CurrentCell.ColumnIndex
            Dim strText As String = cboEditor.Text
            grid.EndEdit()
            ActiveSheet.SetText(intRow, intColumn, strText)
            RaiseEvent ComboCloseUp(Me, New EditorNotifyEventArgs(intRow, intColumn))
        End Sub

        Private Sub grid_ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles grid.ColumnWidthChanged
            If Not blnSyncing Then ActiveSheet.ColumnList(e.Column.Index).WidthValue = e.Column.Width
        End Sub

        Private Sub grid_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles grid.ColumnHeaderMouseClick
            Dim objSheet As SheetView = ActiveSheet
            If Not objSheet.Columns(e.ColumnIndex).AllowAutoSort Then Return
            objSheet.SortRows(e.ColumnIndex, Not (objSheet.SortColumn = e.ColumnIndex AndAlso objSheet.SortAscending), True)
        End Sub

        ''' <summary>A combo cell whose text is not among its items is still shown.</summary>
        Private Sub grid_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles grid.DataError
            e.ThrowException = False
        End Sub
    End Class

End Namespace
