Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Add-in Express automatic code"

    Friend WithEvents cmdCheckUpdateT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents il32 As System.Windows.Forms.ImageList

#End Region

End Class
