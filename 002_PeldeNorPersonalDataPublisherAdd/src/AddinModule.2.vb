Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

End Class
