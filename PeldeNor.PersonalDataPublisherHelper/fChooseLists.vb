' Lets the user choose which configured SharePoint list mapping to open for one Outlook folder,
' start a new mapping, or delete an existing one. Before the form is shown, strFolder and
' oufOutlookFolder must be set, because Load reads them to fill lvTypes, the caption and the
' label. Opening a mapping resets the shared mSharePoint credentials, leaves the choice in
' SelectedKey ("NEW", a row's Tag, or an empty string on cancel) and hides the form rather than
' closing it.
Imports Microsoft.Office.Interop

Public Class fChooseLists
    Dim strLists As String
    Public strFolder As String = ""
    ''' <summary>
    ''' When this is Nothing, Load exits at once, so neither lvTypes nor lvLists is filled and the
    ''' captions keep their designer text.
    ''' </summary>
    Public oufOutlookFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
    Dim OutlookTypeTag As String = ""
    Dim OutlookTypeIndex As Integer = 0

    ''' <summary>
    ''' Errors jump to L0, where Erl passes the numeric label of the failing statement to the shared
    ''' handler.
    ''' </summary>
    Private Sub fChooseLists_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:    On Error GoTo L0
20:    If oufOutlookFolder Is Nothing Then Exit Sub
30:    With lvTypes.Items
40:        Select Case oufOutlookFolder.DefaultItemType
           ' Mail and post folders share one "Mail" entry; any default item type not matched below
           ' adds nothing to lvTypes and leaves OutlookTypeTag empty.
           Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
50:            .Add("Mail", "Mail", "Mail")
60:            OutlookTypeTag = "mail"
70:
           Case Outlook.OlItemType.olAppointmentItem
80:                .Add("Appointment", "Appointment", "Appointment")
90:                OutlookTypeTag = "appointment"
100:
           Case Outlook.OlItemType.olTaskItem
110:               .Add("Task", "Task", "Task")
120:               OutlookTypeTag = "task"
130:
           Case Outlook.OlItemType.olJournalItem
140:               .Add("Journal", "Journal", "Journal")
150:               OutlookTypeTag = "journal"
160:
           Case Outlook.OlItemType.olContactItem
170:               .Add("Contact", "Contact", "Contact")
180:               OutlookTypeTag = "contact"
190:
        End Select
    End With
    
200:    objRegistrySettings.objConfiguredLists.ToListView(lvLists)
210:    cmdEdit.Enabled = False
220:    cmdDelete.Enabled = False
230:    Me.Text = "Configure SharePoint Lists for '" & strFolder & "' folder"
240:    lblExistingLists.Text = "Existing SharePoint Lists that are already mapped and configured for '" & strFolder & "' folder"
250: Exit Sub
' Reports the failure through the global handler, tagged with this routine's name.
L0:
260: subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fChooseLists_Load")
End Sub

    ''' <summary>
    ''' Clears the user name and password and sets authentication back to Auto before each open, so
    ''' values from an earlier mapping do not stay in mSharePoint.
    ''' </summary>
    Private Sub OpenSelectedMapping(ByVal blnNew As Boolean)
10:    On Error GoTo L0

20:    mSharePoint.UserName = ""
30:    mSharePoint.Password = ""
40:    mSharePoint.AuthenticationMode = mSharePoint.SPAuthenticationMode.Auto

50:    If blnNew = True Then
           ' The literal "NEW" marks a fresh mapping in place of an existing list key.
           SelectedKey = "NEW"
60:        Me.Hide()
70:    Else
80:        If Not lvLists.SelectedItems Is Nothing Then
90:              If lvLists.SelectedItems.Count > 0 Then
                     ' The form hides only when a key was taken from the first selected row; with
                     ' no selection it stays open and shows the warning instead.
                     SelectedKey = lvLists.SelectedItems(0).Tag
100:                 Me.Hide()
110:             Else
120:                 lblWarning.Text = "Please select a configured list from the list box to continue with Mapping Fields!"
130:             End If
140:         Else
150:             lblWarning.Text = "Please select a configured list from the list box to continue with Mapping Fields!"
160:         End If
170:     End If
180: Exit Sub
L0:
190: subGlobalErrorHandler(Err.Description, Err.Number, Erl, "ChooseLists.OpenSelectedMapping")
End Sub


    Private Sub lvLists_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvLists.DoubleClick
        OpenSelectedMapping(False)
    End Sub

  
    ''' <summary>
    ''' Fires on deselection as well; lvLists_SelectedIndexChanged also sets this button from the
    ''' current selection count.
    ''' </summary>
    Private Sub lvLists_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvLists.ItemSelectionChanged
        cmdDelete.Enabled = True
    End Sub

    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        OpenSelectedMapping(True)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' An empty key distinguishes cancelling from choosing a mapping.
        SelectedKey = ""
        Me.Hide()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click

        OpenSelectedMapping(False)
    End Sub

    ''' <summary>
    ''' Edit and Delete are enabled together only while at least one row is selected.
    ''' </summary>
    Private Sub lvLists_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvLists.SelectedIndexChanged
10:    On Error GoTo L0
20:        If Not lvLists.SelectedItems Is Nothing Then
30:            If lvLists.SelectedItems.Count = 0 Then
40:                cmdEdit.Enabled = False
50:                cmdDelete.Enabled = False
60:            Else
70:                cmdEdit.Enabled = True
80:                cmdDelete.Enabled = True
90:            End If
100:        End If
110:   Exit Sub
L0:
120: subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fChooseLists.lvLists_SelectedIndexChanged")
    End Sub

    ''' <summary>
    ''' The row is removed only after the user answers Yes and
    ''' RemoveFolderConfiguredListFromSharePoint returns True; a failure while removing the row
    ''' itself is ignored by Resume Next, so the COMPLETED status message is still sent.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
10:        On Error GoTo L0
20:
30:        If Not lvLists.SelectedItems Is Nothing Then
40:            If lvLists.SelectedItems.Count > 0 Then
50:                Dim strKey As String = lvLists.SelectedItems(0).Tag
60:                Dim oResult As MsgBoxResult = MsgBox("Are you sure you want to permanently remove the Mapping settings done for this folder with the SharePoint list '" & lvLists.SelectedItems(0).SubItems(0).Text + "'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
70:                If oResult = MsgBoxResult.Yes Then
80:                    If objRegistrySettings.RemoveFolderConfiguredListFromSharePoint(strKey) = True Then
90:                        On Error Resume Next
100:                       lvLists.SelectedItems(0).Remove()
110:                       Err.Clear()
120:                       cmdDelete.Enabled = False
130:                       subSendMessage(SyncProcessStatus.COMPLETED)
140:                   End If
150:               End If
160:           End If
170:       End If
180:   Exit Sub
' Errors raised before the Resume Next switch arrive here.
L0:
190: subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fChooseLists.cmdDelete_Click")
    End Sub

End Class
