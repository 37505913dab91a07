' Stand-in for FarPoint Spread's model types (FarPoint.Win.Spread.Model): the block of cells that
' SheetView.GetSelection returns.
Namespace FarPoint.Win.Spread.Model

    Public Class CellRange
        Public ReadOnly Row As Integer
        Public ReadOnly Column As Integer
        Public ReadOnly RowCount As Integer
        Public ReadOnly ColumnCount As Integer

        Public Sub New(ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer)
            Me.Row = row
            Me.Column = column
            Me.RowCount = rowCount
            Me.ColumnCount = columnCount
        End Sub
    End Class

    ''' <summary>Named by an Imports alias in mSharePoint.vb, which nothing uses.</summary>
    Public Class Point
    End Class

End Namespace
