''' <summary>
''' This class is used  to describe a single field for the selected list. The values to be set in the class are
''' the Field Name, URL and GUID as they are seen by the SharePoint web service.
''' </summary>
''' <remarks></remarks>
Public Class cField

    Public sName As String
    Public sURL As String
    ''' <summary>
    ''' Kept as a string, as the web service reports it, not as a System.Guid.
    ''' </summary>
    Public GUID As String

    Public Sub New()

    End Sub
End Class
