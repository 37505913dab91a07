' Stand-in for the cell types of FarPoint Spread (FarPoint.Win.Spread.CellType): a combo-box cell
' that offers the items of its ListControl, and a check-box cell holding 1 or 0.
Namespace FarPoint.Win.Spread.CellType

    Public Class ComboBoxCellType
        ''' <summary>The list whose items the cell's drop-down offers; read each time it opens.</summary>
        Public Property ListControl As ListBox
    End Class

    Public Class CheckBoxCellType
    End Class

End Namespace
