''' <summary>
''' Contains a single General Setting Property
''' </summary>
Public Class cGeneralSetting
    Public strPropName As String
    ''' <summary>
    ''' Typed as Object, so any kind of value can be stored and callers must cast it.
    ''' </summary>
    Public strPropValue As Object

    Public Sub New()

    End Sub
End Class
