' Stand-in for the Outlook application-events component of Add-in Express
' (AddinExpress.MSO.ADXOutlookAppEvents). The host calls the Raise* methods when its explorer or
' inspectors change; explorer and inspector are the host's own objects.

Public Class ADXOutlookAppEvents
    Inherits Component

    Public Event ExplorerDeactivate(ByVal sender As Object, ByVal explorer As Object)
    Public Event ExplorerFolderSwitch(ByVal sender As Object, ByVal explorer As Object)
    Public Event ExplorerSelectionChange(ByVal sender As Object, ByVal explorer As Object)
    Public Event NewInspector(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String)
    Public Event Quit(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    Public Sub RaiseExplorerDeactivate(ByVal explorer As Object)
        RaiseEvent ExplorerDeactivate(Me, explorer)
    End Sub

    Public Sub RaiseExplorerFolderSwitch(ByVal explorer As Object)
        RaiseEvent ExplorerFolderSwitch(Me, explorer)
    End Sub

    Public Sub RaiseExplorerSelectionChange(ByVal explorer As Object)
        RaiseEvent ExplorerSelectionChange(Me, explorer)
    End Sub

    Public Sub RaiseNewInspector(ByVal inspector As Object, ByVal folderName As String)
        RaiseEvent NewInspector(Me, inspector, folderName)
    End Sub

    Public Sub RaiseQuit()
        RaiseEvent Quit(Me, EventArgs.Empty)
    End Sub
End Class
