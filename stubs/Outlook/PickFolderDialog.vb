' Stands in for: the folder picker that Outlook's NameSpace.PickFolder shows (also used by the
' Redemption stand-in's RDOSession.PickFolder): a small WinForms dialog listing the store's folders.
Imports System.Windows.Forms

''' <summary>The folder picker: form "PickFolderDialog", tree "tvFolders" (node Tag: the MAPIFolder), buttons "btnOK", "btnCancel".</summary>
Friend Class PickFolderDialog
    Inherits Form
    Private ReadOnly tree As New TreeView()
    Friend Chosen As MAPIFolder

    Friend Sub New(ByVal ns As [NameSpace], ByVal initial As MAPIFolder)
        Name = "PickFolderDialog"
        Text = "Select Folder"
        ClientSize = New Drawing.Size(320, 360)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        tree.Name = "tvFolders"
        tree.HideSelection = False
        tree.SetBounds(8, 8, 304, 306)
        tree.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Dim ok As Button = AddButton("btnOK", "OK", 156, DialogResult.OK)
        ' Only OK and Cancel are offered; Outlook's own Select Folder dialog also has a New button
        ' for making a folder, which this stub lacks, and it fills the tree fully expanded from
        ' every folder at once.
        Dim cancel As Button = AddButton("btnCancel", "Cancel", 236, DialogResult.Cancel)
        AcceptButton = ok
        CancelButton = cancel
        Controls.Add(tree)
        For Each f As MAPIFolder In ns.Folders
            tree.Nodes.Add(NodeFor(f, initial))
        Next
        tree.ExpandAll()
        If tree.SelectedNode Is Nothing AndAlso tree.Nodes.Count > 0 Then tree.SelectedNode = tree.Nodes(0)
        AddHandler tree.NodeMouseDoubleClick, Sub(s, e)
                                                  DialogResult = DialogResult.OK
                                              End Sub
        AddHandler FormClosing, Sub(s, e)
                                    If DialogResult = DialogResult.OK Then
                                        If tree.SelectedNode Is Nothing Then
                                            e.Cancel = True
                                        Else
                                            Chosen = CType(tree.SelectedNode.Tag, MAPIFolder)
                                        End If
                                    End If
                                End Sub
    End Sub

    Private Function AddButton(ByVal n As String, ByVal caption As String, ByVal x As Integer, ByVal result As DialogResult) As Button
        Dim b As New Button()
        b.Name = n
        b.Text = caption
        b.DialogResult = result
        b.SetBounds(x, 324, 76, 26)
        b.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Controls.Add(b)
        Return b
    End Function

    Private Function NodeFor(ByVal f As MAPIFolder, ByVal initial As MAPIFolder) As TreeNode
        Dim n As New TreeNode(f.Name)
        n.Tag = f
        For Each c As MAPIFolder In f.Folders
            n.Nodes.Add(NodeFor(c, initial))
        Next
        If f Is initial Then tree.SelectedNode = n
        Return n
    End Function
End Class
