''' <summary>
''' A list of names kept as a dictionary, so that a name can be looked up by itself.
''' </summary>
Public Class cSingleList
    Public dicList As New Dictionary(Of String, String)
End Class
