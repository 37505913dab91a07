' Stand-in for FarPoint Spread's sheet (FarPoint.Win.Spread.SheetView) and its cells, columns and
' headers. The sheet is the model: each cell keeps its text, back colour, cell type, lock and
' alignment. The FpSpread that holds the sheet shows it and writes the user's edits back here.
Imports FarPoint.Win.Spread.Model

Namespace FarPoint.Win.Spread

    Public Enum CellHorizontalAlignment
        ''' <summary>
        ''' General is shown left-aligned in this stub whatever the cell holds, like Left, while in
        ''' FarPoint Spread General aligns text to the left and numbers to the right.
        ''' </summary>
        General
        Left
        Center
        Right
    End Enum

    Friend Class CellData
        Public Text As String = ""
        Public BackColor As Color = Color.Empty
        Public CellType As Object
        Public Locked As Boolean
        Public HorizontalAlignment As CellHorizontalAlignment
    End Class

    Friend Class RowData
        ''' <summary>0 keeps the grid's own row height.</summary>
        Public Height As Integer
        Public Cells As CellData() = {}

        Public Sub Resize(ByVal intCount As Integer)
            Dim intOld As Integer = Cells.Length
            ReDim Preserve Cells(intCount - 1)
            For i As Integer = intOld To intCount - 1
                Cells(i) = New CellData
            Next
        End Sub
    End Class

    Public Class SheetView
        Implements ISupportInitialize

        Friend Owner As FpSpread
        Friend RowList As New List(Of RowData)
        ''' <summary>One row holding the column captions.</summary>
        Friend HeaderRows As New List(Of RowData)
        Friend ColumnList As New List(Of Column)
        ''' <summary>The column whose header shows a sort glyph, or -1.</summary>
        Friend SortColumn As Integer = -1
        Friend SortAscending As Boolean

        Public Property SheetName As String
        Public ReadOnly Property Cells As Cells
        Public ReadOnly Property Columns As Columns
        Public ReadOnly Property ColumnHeader As ColumnHeader
        Public ReadOnly Property RowHeader As RowHeader

        Public Sub New()
            Cells = New Cells(Me, RowList)
            Columns = New Columns(Me)
            ColumnHeader = New ColumnHeader(New Cells(Me, HeaderRows))
            RowHeader = New RowHeader(Me)
            Reset()
        End Sub

        ''' <summary>Empties the sheet: no rows, no columns, row header shown.</summary>
        Public Sub Reset()
            RowList.Clear()
            ColumnList.Clear()
            HeaderRows.Clear()
            HeaderRows.Add(New RowData)
            RowHeader.VisibleValue = True
            SortColumn = -1
            Notify(-1, -1)
        End Sub

        Public Property ColumnCount As Integer
            Get
                Return ColumnList.Count
            End Get
            Set(ByVal value As Integer)
                Resize(RowList.Count, value)
                Notify(-1, -1)
            End Set
        End Property

        Public Property RowCount As Integer
            Get
                Return RowList.Count
            End Get
            Set(ByVal value As Integer)
                Resize(value, ColumnList.Count)
                Notify(-1, -1)
            End Set
        End Property

        ''' <summary>The rows up to and including the last one that holds any text.</summary>
        Public ReadOnly Property NonEmptyRowCount As Integer
            Get
                For r As Integer = RowList.Count - 1 To 0 Step -1
                    If RowList(r).Cells.Any(Function(d) d.Text <> "") Then Return r + 1
                Next
                Return 0
            End Get
        End Property

        Public Function GetText(ByVal row As Integer, ByVal column As Integer) As String
            Return RowList(row).Cells(column).Text
        End Function

        Public Sub SetText(ByVal row As Integer, ByVal column As Integer, ByVal value As String)
            RowList(row).Cells(column).Text = If(value, "")
            Notify(row, column)
        End Sub

        ''' <summary>Writes the array's texts from (row, column) on, adding rows and columns it needs.</summary>
        Public Sub SetArray(ByVal row As Integer, ByVal column As Integer, ByVal value As Object(,))
            Resize(Math.Max(RowList.Count, row + value.GetLength(0)), Math.Max(ColumnList.Count, column + value.GetLength(1)))
            For r As Integer = 0 To value.GetLength(0) - 1
                For c As Integer = 0 To value.GetLength(1) - 1
                    RowList(row + r).Cells(column + c).Text = If(value(r, c) Is Nothing, "", CStr(value(r, c)))
                Next
            Next
            Notify(-1, -1)
        End Sub

        Public Sub SetMultipleRowHeights(ByVal row As Integer, ByVal count As Integer, ByVal height As Integer)
            For r As Integer = row To row + count - 1
                RowList(r).Height = height
            Next
            Notify(-1, -1)
        End Sub

        ''' <summary>Orders whole rows by the text of one column, ignoring case; equal rows keep their order.</summary>
        Public Sub SortRows(ByVal column As Integer, ByVal ascending As Boolean, ByVal showIndicator As Boolean)
            Dim colSorted As List(Of RowData)
            If ascending Then
                colSorted = RowList.OrderBy(Function(x) x.Cells(column).Text, StringComparer.CurrentCultureIgnoreCase).ToList()
            Else
                colSorted = RowList.OrderByDescending(Function(x) x.Cells(column).Text, StringComparer.CurrentCultureIgnoreCase).ToList()
            End If
            RowList.Clear()
            RowList.AddRange(colSorted)
            SortColumn = If(showIndicator, column, -1)
            SortAscending = ascending
            Notify(-1, -1)
        End Sub

        Public Sub RemoveRows(ByVal row As Integer, ByVal count As Integer)
            RowList.RemoveRange(row, count)
            Notify(-1, -1)
        End Sub

        ''' <summary>The block of cells selected in the grid, or Nothing when none is.</summary>
        Public Function GetSelection(ByVal index As Integer) As CellRange
            ' A sheet that is not its spread's first sheet gives Nothing in this stub, although in
            ' FarPoint Spread each sheet keeps its own selection.
            If Owner Is Nothing OrElse Owner.ActiveSheet IsNot Me Then Return Nothing
            Return Owner.SelectionOf(index)
        End Function

        Private Sub Resize(ByVal intRows As Integer, ByVal intColumns As Integer)
            Do While RowList.Count < intRows
                RowList.Add(New RowData)
            Loop
            If RowList.Count > intRows Then RowList.RemoveRange(intRows, RowList.Count - intRows)
            Do While ColumnList.Count < intColumns
                ColumnList.Add(New Column(Me))
            Loop
            If ColumnList.Count > intColumns Then ColumnList.RemoveRange(intColumns, ColumnList.Count - intColumns)
            For Each objRow As RowData In RowList.Concat(HeaderRows)
                objRow.Resize(intColumns)
            Next
        End Sub

        ''' <summary>Tells the grid that shows the sheet that a cell, or with row -1 the whole sheet, changed.</summary>
        Friend Sub Notify(ByVal row As Integer, ByVal column As Integer)
            If Owner IsNot Nothing Then Owner.ShowSheet(Me, row, column)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>One cell, or a block of cells: setting a member sets it on every cell of the block,
    ''' reading it reads the first cell.</summary>
    Public Class Cell
        Private ReadOnly objSheet As SheetView
        Private ReadOnly colRows As List(Of RowData)
        Private ReadOnly intRow, intColumn, intRow2, intColumn2 As Integer

        Friend Sub New(ByVal sheet As SheetView, ByVal rows As List(Of RowData), ByVal row As Integer, ByVal column As Integer, ByVal row2 As Integer, ByVal column2 As Integer)
            objSheet = sheet
            colRows = rows
            intRow = row
            intColumn = column
            intRow2 = row2
            intColumn2 = column2
        End Sub

        Private ReadOnly Property First As CellData
            Get
                Return colRows(intRow).Cells(intColumn)
            End Get
        End Property

        Private Sub SetAll(ByVal objAction As Action(Of CellData))
            For r As Integer = intRow To intRow2
                For c As Integer = intColumn To intColumn2
                    objAction(colRows(r).Cells(c))
                    ' A header change redraws the whole sheet.
                    objSheet.Notify(If(colRows Is objSheet.RowList, r, -1), c)
                Next
            Next
        End Sub

        Public Property Text As String
            Get
                Return First.Text
            End Get
            Set(ByVal value As String)
                SetAll(Sub(d) d.Text = If(value, ""))
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return First.BackColor
            End Get
            Set(ByVal value As Color)
                SetAll(Sub(d) d.BackColor = value)
            End Set
        End Property

        Public Property CellType As Object
            Get
                Return First.CellType
            End Get
            Set(ByVal value As Object)
                SetAll(Sub(d) d.CellType = value)
            End Set
        End Property

        Public Property Locked As Boolean
            Get
                Return First.Locked
            End Get
            Set(ByVal value As Boolean)
                SetAll(Sub(d) d.Locked = value)
            End Set
        End Property

        Public Property HorizontalAlignment As CellHorizontalAlignment
            Get
                Return First.HorizontalAlignment
            End Get
            Set(ByVal value As CellHorizontalAlignment)
                SetAll(Sub(d) d.HorizontalAlignment = value)
            End Set
        End Property
    End Class

    Public Class Cells
        Private ReadOnly objSheet As SheetView
        Private ReadOnly colRows As List(Of RowData)

        Friend Sub New(ByVal sheet As SheetView, ByVal rows As List(Of RowData))
            objSheet = sheet
            colRows = rows
        End Sub

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Return [Get](row, column, row, column)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer, ByVal row2 As Integer, ByVal column2 As Integer) As Cell
            Get
                Return [Get](row, column, row2, column2)
            End Get
        End Property

        Public Function [Get](ByVal row As Integer, ByVal column As Integer) As Cell
            Return [Get](row, column, row, column)
        End Function

        Public Function [Get](ByVal row As Integer, ByVal column As Integer, ByVal row2 As Integer, ByVal column2 As Integer) As Cell
            Return New Cell(objSheet, colRows, row, column, row2, column2)
        End Function
    End Class

    Public Class Column
        Private ReadOnly objSheet As SheetView
        Friend WidthValue As Integer = 100
        Private blnVisible As Boolean = True

        ''' <summary>A click on the column's header sorts the rows by it.</summary>
        Public Property AllowAutoSort As Boolean

        Friend Sub New(ByVal sheet As SheetView)
            objSheet = sheet
        End Sub

        Public Property Width As Integer
            Get
                Return WidthValue
            End Get
            Set(ByVal value As Integer)
                WidthValue = value
                objSheet.Notify(-1, -1)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return blnVisible
            End Get
            Set(ByVal value As Boolean)
                blnVisible = value
                objSheet.Notify(-1, -1)
            End Set
        End Property
    End Class

    Public Class Columns
        Private ReadOnly objSheet As SheetView

        Friend Sub New(ByVal sheet As SheetView)
            objSheet = sheet
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return objSheet.ColumnList(index)
            End Get
        End Property
    End Class

    Public Class ColumnHeader
        ''' <summary>Row 0 holds the column captions.</summary>
        Public ReadOnly Property Cells As Cells

        Friend Sub New(ByVal headerCells As Cells)
            Cells = headerCells
        End Sub
    End Class

    Public Class RowHeader
        Private ReadOnly objSheet As SheetView
        Friend VisibleValue As Boolean = True

        Friend Sub New(ByVal sheet As SheetView)
            objSheet = sheet
        End Sub

        Public Property Visible As Boolean
            Get
                Return VisibleValue
            End Get
            Set(ByVal value As Boolean)
                VisibleValue = value
                objSheet.Notify(-1, -1)
            End Set
        End Property
    End Class

End Namespace
