Imports PeldeNor.PersonalDataPublisherHelper

''' <summary>
''' Shown after the automation settings are saved, when folders have become monitored: offers to
''' publish the items those folders already hold. Monitoring is refreshed either way.
''' </summary>
Public Class frmProcessAllItems
    Inherits Form

    Public objNewFoldersList As cMonitoredFolderDataList
    Private WithEvents cmdPublish As New Button With {.Text = "Publish", .DialogResult = DialogResult.OK, .Location = New Point(226, 190), .Size = New Size(90, 25)}
    Private WithEvents cmdSkip As New Button With {.Text = "Not now", .DialogResult = DialogResult.Cancel, .Location = New Point(322, 190), .Size = New Size(90, 25)}
    Private lstFolders As New ListBox With {.Location = New Point(12, 50), .Size = New Size(400, 130)}

    Public Sub New()
        Text = TOOLBARNAME
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(424, 227)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(New Label With {.Text = "These folders are now monitored. Publish the items that they already hold?", .Location = New Point(12, 12), .Size = New Size(400, 32)})
        Controls.AddRange(New Control() {lstFolders, cmdPublish, cmdSkip})
        AcceptButton = cmdPublish
        CancelButton = cmdSkip
    End Sub

    ''' <summary>
    ''' True when a newly monitored folder holds items; otherwise monitoring is refreshed at once
    ''' and there is nothing to ask.
    ''' </summary>
    Public Function PromptToProcess() As Boolean
        For Each objData As cMonitoredFolderData In objNewFoldersList.DicList.Values
            Dim oufFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = objData.GetOutlookFolder()
            If Not oufFolder Is Nothing AndAlso oufFolder.Items.Count > 0 Then lstFolders.Items.Add(objData.FolderPath & " (" & oufFolder.Items.Count & ")")
        Next
        If lstFolders.Items.Count > 0 Then Return True
        RefreshMonitorMailFolders()
        Return False
    End Function

    Private Sub cmdPublish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPublish.Click
        PublishMonitoredFolders(objNewFoldersList)
    End Sub

    Private Sub frmProcessAllItems_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RefreshMonitorMailFolders()
    End Sub
End Class
