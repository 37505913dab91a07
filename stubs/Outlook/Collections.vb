' Stands in for: what Outlook's collections (Microsoft.Office.Interop.Outlook) have in common:
' Count, a 1-based Item and For Each. The Redemption stand-in's collections use it too.

''' <summary>
''' Count, Item and For Each over Members(), which the store-backed collections take afresh from
''' the store each time; For Each walks that snapshot, so changes made inside the loop are fine.
''' </summary>
Public MustInherit Class OneBasedCollection(Of T)
    Implements IEnumerable

    Protected MustOverride Function Members() As List(Of T)

    Public ReadOnly Property Count As Integer
        Get
            Return Members().Count
        End Get
    End Property

    ''' <summary>The member at a 1-based index.</summary>
    Default Public Overridable ReadOnly Property Item(ByVal Index As Object) As T
        Get
            Return Members()(CInt(Index) - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Members().GetEnumerator()
    End Function
End Class
