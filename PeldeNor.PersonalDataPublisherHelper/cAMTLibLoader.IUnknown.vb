Imports System.Runtime.InteropServices

Partial Public NotInheritable Class cAMTLibLoader
    ''' <summary>
    ''' The COM base interface that every object made by the library's class factory answers.
    ''' </summary>
    <ComImport()> <InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
    <Guid("00000000-0000-0000-C000-000000000046")> _
    Private Interface IUnknown
    End Interface
End Class
