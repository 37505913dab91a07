''' <summary>
''' Lets the user pick one of five item types, lists the configured lists already stored for that
''' type in objRegistrySettings, and then opens an existing one, starts a new one or deletes one.
''' OutlookTypeTag holds the current type and is the shared state: the type selection handler sets
''' it, and the helper functions read it to choose the matching collection, folder mode and storage
''' name. The form passes its result through shared variables (SelectedKey, CommonConfiguredLists,
''' DefaultFolderMode, PreviousSelectedTab and the cleared credentials). It then hides rather than
''' closes, so the caller reads those values after the form is hidden.
''' </summary>
Public Class fChooseCommonLists
    ''' <summary>
    ''' Name of the current type, which must be one of Mail, Appointment, Task, Journal or Contact.
    ''' A caller may set it before the form loads to preselect that type; left empty, the type is
    ''' derived from GetOutlookFolderType.
    ''' </summary>
    Public OutlookTypeTag As String = ""
    ''' <summary>
    ''' Each type item gets the same string as key, text and image key, which is why later code can
    ''' look items up by name. Selecting an item here raises ItemSelectionChanged, and that handler
    ''' is what fills lvLists. If the folder mode matches none of the five types, nothing is
    ''' selected and lvLists stays unfilled.
    ''' </summary>
    Private Sub fChooseCommonLists_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo ErrHandler
        Dim eDefaultFolderMode As enDefaultFolderMode

20:     With lvTypes.Items
30:         .Add("Mail", "Mail", "Mail")
40:         .Add("Appointment", "Appointment", "Appointment")
50:         .Add("Task", "Task", "Task")
60:         .Add("Journal", "Journal", "Journal")
70:         .Add("Contact", "Contact", "Contact")
80:     End With

90:     If OutlookTypeTag = "" Then
100:        eDefaultFolderMode = GetOutlookFolderType()
110:        If eDefaultFolderMode = enDefaultFolderMode.MailFolder Then
120:            lvTypes.Items("Mail").Selected = True
130:        ElseIf eDefaultFolderMode = enDefaultFolderMode.AppointmentFolder Then
140:            lvTypes.Items("Appointment").Selected = True
150:        ElseIf eDefaultFolderMode = enDefaultFolderMode.TaskFolder Then
160:            lvTypes.Items("Task").Selected = True
170:        ElseIf eDefaultFolderMode = enDefaultFolderMode.JournalFolder Then
180:            lvTypes.Items("Journal").Selected = True
190:        ElseIf eDefaultFolderMode = enDefaultFolderMode.ContactFolder Then
200:            lvTypes.Items("Contact").Selected = True
210:        End If
220:    Else
230:        lvTypes.Items(OutlookTypeTag).Selected = True
240:    End If

250:    cmdEdit.Enabled = False
260:    cmdDelete.Enabled = False

270:    Exit Sub
' Errors go to the shared handler with the numbered line from Erl, and the routine then ends.
ErrHandler:
280:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists_Load")
End Sub

''' <summary>
''' This runs when the option is checked and again when it is unchecked, and both times it disables
''' lvLists.
''' </summary>
Private Sub optNew_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optNew.CheckedChanged
    lvLists.Enabled = False
    lblWarning.Visible = False
End Sub

''' <summary>
''' Resets the credentials to empty with Auto authentication, records the current type as
''' PreviousSelectedTab, and resolves the collection and folder mode from OutlookTypeTag before
''' hiding. In edit mode with no row selected, it only sets the warning text and the form stays
''' open.
''' </summary>
Private Sub OpenSelectedMapping(ByVal blnNew As Boolean)
10:     On Error GoTo ErrHandler

20:     UserName = ""
30:     Password = ""
40:     AuthenticationMode = SPAuthenticationMode.Auto

50:     PreviousSelectedTab = OutlookTypeTag
60:     If blnNew Then
            ' The "NEW" sentinel tells the caller to create a mapping rather than look up an
            ' existing key.
            SelectedKey = "NEW"
70:         CommonConfiguredLists = getSelectedCommonMapping()
80:         DefaultFolderMode = getDefaultFolderType()

90:         Hide()
100:    Else
110:        If Not lvLists.SelectedItems Is Nothing Then
120:            If lvLists.SelectedItems.Count > 0 Then
                    ' The row's Tag is the dictionary key, the same value cmdDelete_Click passes
                    ' to DeleteCommonMapping.
                    SelectedKey = lvLists.SelectedItems(0).Tag
130:                CommonConfiguredLists = getSelectedCommonMapping()
140:                DefaultFolderMode = getDefaultFolderType()
150:                Hide()
160:            Else
170:                lblWarning.Text = "Please select a configured list from the list box to continue with Mapping Fields!"
180:            End If
190:        Else
200:            lblWarning.Text = "Please select a configured list from the list box to continue with Mapping Fields!"
210:        End If
220:    End If

230:    Exit Sub
ErrHandler:
240:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.OpenSelectedMapping")
End Sub

''' <summary>
''' Wired to the Edit button, so it always opens the selected existing mapping.
''' </summary>
Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
    OpenSelectedMapping(False)
End Sub
''' <summary>
''' Only SelectedKey is cleared, so an empty key is how the caller tells a cancel apart from a
''' choice.
''' </summary>
Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
10:     SelectedKey = ""
20:     Hide()
End Sub

''' <summary>
''' Removes the key from the current type's dictionary and then writes the whole collection back
''' under "ConfiguredLists" plus the type name. It returns True only when the key existed. An
''' unknown type or an absent key returns False and saves nothing.
''' </summary>
Private Function DeleteCommonMapping(ByVal strKey As String) As Boolean
10:     On Error GoTo ErrHandler

20:     Dim blnDeleted As Boolean = False
30:     Select Case OutlookTypeTag
            ' For example, with OutlookTypeTag "Mail" and key K present, K is removed,
            ' ToStringValues is saved as "ConfiguredListsMail", and the result is True; the other
            ' four cases differ only in collection and name.
            Case "Mail"
40:             If objRegistrySettings.objConfiguredListsMail.DicList.ContainsKey(strKey) Then
50:                 objRegistrySettings.objConfiguredListsMail.DicList.Remove(strKey)
60:                 objRegistrySettings.SaveConfiguredList("ConfiguredListsMail", objRegistrySettings.objConfiguredListsMail.ToStringValues)
70:                 blnDeleted = True
80:             End If
90:         Case "Appointment"
100:            If objRegistrySettings.objConfiguredListsAppointment.DicList.ContainsKey(strKey) Then
110:                objRegistrySettings.objConfiguredListsAppointment.DicList.Remove(strKey)
120:                objRegistrySettings.SaveConfiguredList("ConfiguredListsAppointment", objRegistrySettings.objConfiguredListsAppointment.ToStringValues)
130:                blnDeleted = True
140:            End If
150:        Case "Task"
160:            If objRegistrySettings.objConfiguredListsTask.DicList.ContainsKey(strKey) Then
170:                objRegistrySettings.objConfiguredListsTask.DicList.Remove(strKey)
180:                objRegistrySettings.SaveConfiguredList("ConfiguredListsTask", objRegistrySettings.objConfiguredListsTask.ToStringValues)
190:                blnDeleted = True
200:            End If
210:        Case "Journal"
220:            If objRegistrySettings.objConfiguredListsJournal.DicList.ContainsKey(strKey) Then
230:                objRegistrySettings.objConfiguredListsJournal.DicList.Remove(strKey)
240:                objRegistrySettings.SaveConfiguredList("ConfiguredListsJournal", objRegistrySettings.objConfiguredListsJournal.ToStringValues)
250:                blnDeleted = True
260:            End If
270:        Case "Contact"
280:            If objRegistrySettings.objConfiguredListsContact.DicList.ContainsKey(strKey) Then
290:                objRegistrySettings.objConfiguredListsContact.DicList.Remove(strKey)
300:                objRegistrySettings.SaveConfiguredList("ConfiguredListsContact", objRegistrySettings.objConfiguredListsContact.ToStringValues)
310:                blnDeleted = True
320:            End If
330:    End Select

340:    DeleteCommonMapping = blnDeleted
350:    Exit Function
' The handler never assigns the result, so an error returns False. If saving fails, the key has
' already been removed from the dictionary in memory.
ErrHandler:
360:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.DeleteCommonMapping")
End Function
''' <summary>
''' Maps the type name to its folder mode. An empty or unknown name falls through every case and
''' returns the enum's default value.
''' </summary>
Private Function getDefaultFolderType() As enDefaultFolderMode
10:     On Error GoTo ErrHandler

20:     Select Case OutlookTypeTag
            Case "Mail"
30:             getDefaultFolderType = enDefaultFolderMode.MailFolder
40:         Case "Appointment"
50:             getDefaultFolderType = enDefaultFolderMode.AppointmentFolder
60:         Case "Task"
70:             getDefaultFolderType = enDefaultFolderMode.TaskFolder
80:         Case "Journal"
90:             getDefaultFolderType = enDefaultFolderMode.JournalFolder
100:        Case "Contact"
110:            getDefaultFolderType = enDefaultFolderMode.ContactFolder
120:    End Select

130:    Exit Function
ErrHandler:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.getDefaultFolderType")
End Function
''' <summary>
''' Returns the collection that belongs to the current type, or Nothing when OutlookTypeTag matches
''' no case.
''' </summary>
Private Function getSelectedCommonMapping() As cConfiguredLists
10:     On Error GoTo ErrHandler

20:     Select Case OutlookTypeTag
            Case "Mail"
30:             getSelectedCommonMapping = objRegistrySettings.objConfiguredListsMail
40:         Case "Appointment"
50:             getSelectedCommonMapping = objRegistrySettings.objConfiguredListsAppointment
60:         Case "Task"
70:             getSelectedCommonMapping = objRegistrySettings.objConfiguredListsTask
80:         Case "Journal"
90:             getSelectedCommonMapping = objRegistrySettings.objConfiguredListsJournal
100:        Case "Contact"
110:            getSelectedCommonMapping = objRegistrySettings.objConfiguredListsContact
120:    End Select

130:    Exit Function
ErrHandler:
140:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.getSelectedCommonMapping")
End Function

''' <summary>
''' The row is removed only after the stored entry is deleted. Resume Next keeps a failure in
''' removing the row from reaching the handler once storage has already changed. Afterwards Delete
''' is disabled and subSendMessage is called with "0".
''' </summary>
Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
10:     On Error GoTo ErrHandler

20:     With Me
30:         If Not .lvLists.SelectedItems Is Nothing Then
40:             If .lvLists.SelectedItems.Count > 0 Then
50:                 Dim strKey As String = .lvLists.SelectedItems(0).Tag
60:                 Dim msgR As MsgBoxResult = MsgBox("Are you sure you want to permanently remove the Mapping settings '" & .lvLists.SelectedItems(0).SubItems(0).Text & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
70:                 If msgR = MsgBoxResult.Yes Then
80:                     If DeleteCommonMapping(strKey) Then
90:                         On Error Resume Next
100:                        .lvLists.SelectedItems(0).Remove()
110:                        Err.Clear()
120:                        .cmdDelete.Enabled = False
130:                        subSendMessage(CStr(0))
140:                    End If
150:                End If
160:            End If
170:        End If
        End With

180:    Exit Sub
ErrHandler:
190:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.cmdDelete_Click")
End Sub
''' <summary>
''' A double-click does the same as the Edit button.
''' </summary>
Private Sub lvLists_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvLists.DoubleClick
    OpenSelectedMapping(False)
End Sub

''' <summary>
''' The handler does not check e.IsSelected, so it runs for deselection as well as selection. Either
''' way it resets Edit and Delete, because lvLists is refilled and any previous row choice no longer
''' applies.
''' </summary>
Private Sub lvTypes_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvTypes.ItemSelectionChanged
10:     On Error GoTo ErrHandler

20:     OutlookTypeTag = e.Item.Name

30:     cmdEdit.Enabled = False
40:     cmdDelete.Enabled = False

50:     Select Case e.Item.Name
        ' Each case moves ls to a fixed position and fills lvLists from that type's collection;
        ' the y values of 20, 100, 200, 290 and 380 follow the order of the type items.
        Case "Mail"
60:         ls.Location = New Point(85, 20)
70:         objRegistrySettings.objConfiguredListsMail.ToListView(lvLists)
80:     Case "Appointment"
90:         ls.Location = New Point(85, 100)
100:        objRegistrySettings.objConfiguredListsAppointment.ToListView(lvLists)
110:    Case "Task"
120:        ls.Location = New Point(85, 200)
130:        objRegistrySettings.objConfiguredListsTask.ToListView(lvLists)
140:    Case "Journal"
150:        ls.Location = New Point(85, 290)
160:        objRegistrySettings.objConfiguredListsJournal.ToListView(lvLists)
170:    Case "Contact"
180:        ls.Location = New Point(85, 380)
190:        objRegistrySettings.objConfiguredListsContact.ToListView(lvLists)
200:    End Select

210:    lblExistingLists.Text = "Existing SharePoint Lists that are already mapped and configured for '" & e.Item.Text & "' type"

220:    Exit Sub
ErrHandler:
230:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.lvTypes_ItemSelectionChanged")
End Sub

''' <summary>
''' Starts a new mapping for the current type, with no row selection needed.
''' </summary>
Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    OpenSelectedMapping(True)
End Sub

''' <summary>
''' Edit and Delete are enabled only while at least one row is selected, which matches what
''' OpenSelectedMapping and cmdDelete_Click require.
''' </summary>
Private Sub lvLists_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvLists.SelectedIndexChanged
10:     On Error GoTo ErrHandler

20:     If Not lvLists.SelectedItems Is Nothing Then
30:         If lvLists.SelectedItems.Count = 0 Then
40:             cmdEdit.Enabled = False
50:             cmdDelete.Enabled = False
60:         Else
70:             cmdEdit.Enabled = True
80:             cmdDelete.Enabled = True
90:         End If
100:    End If

110:    Exit Sub
ErrHandler:
120:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fChooseCommonLists.lvLists_SelectedIndexChanged")
End Sub
End Class
