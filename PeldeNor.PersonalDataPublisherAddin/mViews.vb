' Sets up and applies the add-in's grouped Outlook table views for a folder. LoadView is the entry
' point: it reuses an existing view by name or creates one. Before a new view gets its XML, the
' site, list and item-ID text fields are registered on the folder through a throwaway item. The
' view's description and the folder's default item type are then turned into a resource ID by
' GetViewID, and GetViewXML and ExtractResourceTextContent load that ID's XML. PopulateTPOViews
' fills the shared objViewList with the four view descriptions, which are the only names GetViewID
' maps to an ID. Most steps run under On Error Resume Next, so their failures are cleared and
' skipped, while other errors go to subGlobalErrorHandler.
Imports System.Runtime.InteropServices
Imports System.Xml
Imports PeldeNor.PersonalDataPublisherHelper
Imports PeldeNor.PersonalDataPublisherHelper.modGlobals
Imports PeldeNor.PersonalDataPublisherHelper.modErrorHandling
Imports System.Linq
Imports System.IO
Imports System.Xml.XPath
Imports System.Xml.Schema
Imports System.Collections.Generic
Imports System.Diagnostics
Imports PeldeNor.PersonalDataPublisherHelper.modPublishedObjects
Imports System.Reflection
Imports Microsoft.Office.Interop


Public Module mViews

   'Outlook View names
    Public Const VIEW_ID_DESC As String = "Items with SharePoint ID"
    Public Const VIEW_LIST_DESC As String = "Items grouped by SharePoint List"
    Public Const VIEW_SITE_DESC As String = "Items grouped by SharePoint Site"
    Public Const VIEW_SITE_LIST_DESC As String = "Items grouped by SharePoint Site and List"

    ''' <summary>
    ''' Shared list of view descriptions; PopulateTPOViews replaces this instance with a new one
    ''' before filling it.
    ''' </summary>
    Public objViewList As New cSingleList
    ''' <summary>
    ''' Names of the three text user properties that AddTPOFieldsToOutlookFolder adds to a folder's
    ''' field list.
    ''' </summary>
    Public Const PUBLISHED_SITE As String = "SharePointSite"
    Public Const PUBLISHED_LIST As String = "SharePointList"
    Public Const PUBLISHED_ID As String = "SharePointItemID"


    ''' <summary>
    ''' Each result pairs a prefix for the folder's default item type with a suffix for the
    ''' description (_ID, _LIST, _SITE or _SITE_LIST); for example a task folder with
    ''' VIEW_SITE_LIST_DESC yields "TASKS_SITE_LIST". Any other item type or description leaves the
    ''' empty string, for which GetViewXML skips the lookup and returns Nothing.
    ''' </summary>
    Private Function GetViewID(ByVal oufFolder As Outlook.MAPIFolder, ByVal strViewDesc As String) As String
        'REQUIRES:  nothing
        'EFFECTS:   Determine ViewID (from resources file) based on viewdescription and foldertype
        'MODIFIES:  nothing
        
10:     On Error GoTo VBErrorHandler
        Dim strViewID As String
20:     strViewID = ""
30:     If oufFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
40:         Select Case strViewDesc
                Case VIEW_ID_DESC
50:                 strViewID = "APPOINTMENTS_ID"
60:             Case VIEW_LIST_DESC
70:                 strViewID = "APPOINTMENTS_LIST"
80:             Case VIEW_SITE_DESC
90:                 strViewID = "APPOINTMENTS_SITE"
100:            Case VIEW_SITE_LIST_DESC
110:                strViewID = "APPOINTMENTS_SITE_LIST"
120:        End Select
130:    ElseIf oufFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
140:        Select Case strViewDesc
                Case VIEW_ID_DESC
150:                strViewID = "TASKS_ID"
160:            Case VIEW_LIST_DESC
170:                strViewID = "TASKS_LIST"
180:            Case VIEW_SITE_DESC
190:                strViewID = "TASKS_SITE"
200:            Case VIEW_SITE_LIST_DESC
210:                strViewID = "TASKS_SITE_LIST"
220:        End Select
230:    ElseIf oufFolder.DefaultItemType = Outlook.OlItemType.olMailItem Or oufFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then
240:        Select Case strViewDesc
                ' Mail and post folders share the MESSAGES_* IDs.
                Case VIEW_ID_DESC
250:                strViewID = "MESSAGES_ID"
260:            Case VIEW_LIST_DESC
270:                strViewID = "MESSAGES_LIST"
280:            Case VIEW_SITE_DESC
290:                strViewID = "MESSAGES_SITE"
300:            Case VIEW_SITE_LIST_DESC
310:                strViewID = "MESSAGES_SITE_LIST"
320:        End Select
330:    ElseIf oufFolder.DefaultItemType = Outlook.OlItemType.olJournalItem Then
340:        Select Case strViewDesc
                Case VIEW_ID_DESC
350:                strViewID = "JOURNALS_ID"
360:            Case VIEW_LIST_DESC
370:                strViewID = "JOURNALS_LIST"
380:            Case VIEW_SITE_DESC
390:                strViewID = "JOURNALS_SITE"
400:            Case VIEW_SITE_LIST_DESC
410:                strViewID = "JOURNALS_SITE_LIST"
420:        End Select
430:    ElseIf oufFolder.DefaultItemType = Outlook.OlItemType.olContactItem Then
440:        Select Case strViewDesc
                Case VIEW_ID_DESC
450:                strViewID = "CONTACTS_ID"
460:            Case VIEW_LIST_DESC
470:                strViewID = "CONTACTS_LIST"
480:            Case VIEW_SITE_DESC
490:                strViewID = "CONTACTS_SITE"
500:            Case VIEW_SITE_LIST_DESC
510:                strViewID = "CONTACTS_SITE_LIST"
520:        End Select
        End If
530:    GetViewID = strViewID
540:    Exit Function
' The numeric line labels let Erl() report which step failed; after the handler runs the function
' returns its unassigned default, Nothing, because the result is only set at the end.
VBErrorHandler:
550:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Views.GetViewID")
    End Function

    ''' <summary>
    ''' Starts from a new list object on every call, so repeated calls do not add the four entries
    ''' onto an earlier list. Each entry uses the description as both key and value.
    ''' </summary>
    Public Sub PopulateTPOViews()
        'REQUIRES:  nothing
        'EFFECTS:   Populate TPOViews
        'MODIFIES:  nothing

10:     On Error GoTo VBErrorHandler

20:     objViewList = New cSingleList
30:     With objViewList
40:         .dicList.Add(VIEW_ID_DESC, VIEW_ID_DESC)
50:         .dicList.Add(VIEW_LIST_DESC, VIEW_LIST_DESC)
60:         .dicList.Add(VIEW_SITE_DESC, VIEW_SITE_DESC)
70:         .dicList.Add(VIEW_SITE_LIST_DESC, VIEW_SITE_LIST_DESC)
80:     End With
90:     Exit Sub
VBErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Views.PopulateTPOViews")
    End Sub

    ''' <summary>
    ''' Creates a temporary item of the folder's default type and adds the three published
    ''' properties with the third argument True, so they also go into the folder's field list. It
    ''' then saves and deletes the item, and the folder fields stay defined after the item is gone.
    ''' Folder types other than the five handled leave oItem Nothing and nothing is added. Errors,
    ''' such as a property that already exists, are cleared rather than reported.
    ''' </summary>
    Public Sub AddTPOFieldsToOutlookFolder(ByVal oufFolder As Outlook.MAPIFolder)

10:     On Error GoTo VBErrorHandler
   
        ' Typed as Object so UserProperties, Save and Delete are reached through late binding on
        ' whichever item class Items.Add returns.
        Dim oItem As Object
20:     oItem = Nothing

        Dim oUserProperty As Outlook.UserProperty
30:     oUserProperty = Nothing

40:     On Error Resume Next
50:     If oufFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
60:         oItem = oufFolder.Items.Add("IPM.APPOINTMENT")
70:     ElseIf oufFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
80:         oItem = oufFolder.Items.Add("IPM.TASK")
90:     ElseIf oufFolder.DefaultItemType = Outlook.OlItemType.olMailItem Or oufFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then
100:        oItem = oufFolder.Items.Add("IPM.POST")
110:    ElseIf oufFolder.DefaultItemType = Outlook.OlItemType.olJournalItem Then
120:        oItem = oufFolder.Items.Add("IPM.ACTIVITY")
130:    ElseIf oufFolder.DefaultItemType = Outlook.OlItemType.olContactItem Then
140:        oItem = oufFolder.Items.Add("IPM.CONTACT")
150:    End If

160:    Err.Clear()
170:    On Error GoTo VBErrorHandler
180:    If oItem Is Nothing = False Then
190:        On Error Resume Next
200:        oUserProperty = oItem.UserProperties.Add(PUBLISHED_ID, Outlook.OlUserPropertyType.olText, True)
210:        oUserProperty = oItem.UserProperties.Add(PUBLISHED_LIST, Outlook.OlUserPropertyType.olText, True)
220:        oUserProperty = oItem.UserProperties.Add(PUBLISHED_SITE, Outlook.OlUserPropertyType.olText, True)
230:        On Error Resume Next
240:        oItem.Save()
250:        oItem.Delete()
260:        Err.Clear()
270:    End If
280:    oItem = Nothing
290:    Exit Sub
VBErrorHandler:
300:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Views.AddTPOFieldsToOutlookFolder")
    End Sub

    ''' <summary>
    ''' ViewName is both the view's display name and the description passed to GetViewID, so only
    ''' the four VIEW_*_DESC values get XML. An existing view of that name is applied as it is, and
    ''' its XML is not rewritten. A missing view is first created for everyone in the folder, then
    ''' for the current user only if that fails. If both attempts fail, the user is told they lack
    ''' permission. Example: a contact folder with VIEW_SITE_DESC gets the ID "CONTACTS_SITE" and
    ''' that ID's resource text.
    ''' </summary>
    Public Sub LoadView(ByRef oufFolder As Outlook.MAPIFolder, ByVal ViewName As String)
10:     'Requires: View Name and Folder
20:     'Effects: Applies View
30:     'Modifies: nothing
40:     'Calls: AddTPOFieldsToOutlookFolder, GetViewID, GetViewXML

50:     On Error GoTo VBErrorHandler
        
        ' Stays Nothing when the lookup by name fails, and that is what selects the create branch
        ' below.
        Dim oView As Outlook.View
60:     Dim oviews As Outlook.Views = oufFolder.Views
70:     On Error Resume Next
           
80:     oView = oviews.Item(ViewName)
90:     Err.Clear()
100:    On Error GoTo VBErrorHandler
110:    If oView Is Nothing Then
120:        On Error Resume Next
130:        oView = oviews.Add(ViewName, Outlook.OlViewType.olTableView, Outlook.OlViewSaveOption.olViewSaveOptionThisFolderEveryone)
140:        Err.Clear()
150:        If oView Is Nothing Then
160:            On Error Resume Next
170:            oView = oviews.Add(ViewName, Outlook.OlViewType.olTableView, Outlook.OlViewSaveOption.olViewSaveOptionThisFolderOnlyMe)
180:            Err.Clear()
190:        End If
200:        If oView Is Nothing = False Then
                ' Fields are registered before the XML is assigned, and the ID depends on the
                ' folder's item type, so the same name yields different XML in a task folder and a
                ' contact folder.
                Dim strViewID As String
                Dim strViewXML As String
210:            AddTPOFieldsToOutlookFolder(oufFolder)
220:            strViewID = GetViewID(oufFolder, ViewName)
230:            strViewXML = GetViewXML(strViewID)
240:            oView.XML = strViewXML
                ' Save and Apply failures are cleared, and Apply is still tried when Save fails.
                On Error Resume Next
250:            oView.Save()
                oView.Apply()
260:            Err.Clear()
270:        Else
280:            Call PopupMessage("You don't have permission to create a new View in this folder!", "Personal DataPublisher Addin")
290:        End If
300:    Else
310:        On Error Resume Next
320:        oView.Apply()
330:        Err.Clear()
340:    End If
350:    oView = Nothing
360:    Exit Sub
VBErrorHandler:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Views.LoadView")
    End Sub

    ''' <summary>
    ''' A blank or whitespace-only ID skips the lookup, and the function returns its default,
    ''' Nothing; otherwise it returns whatever ExtractResourceTextContent gives, which can be the
    ''' empty string.
    ''' </summary>
    Private Function GetViewXML(ByVal ViewID As String) As String
        'REQUIRES: ViewID
10:     'EFFECTS: extracts XML from Views Resource File if it exists.  Otherwise NULL is returned
20:     'MODIFIES:  nothing
       
30:     On Error GoTo VBErrorHandler

40:     If Trim(ViewID) <> "" Then
50:         Dim strsXML As String = ExtractResourceTextContent(ViewID)
60:         GetViewXML = strsXML
70:     End If

80:     Exit Function
VBErrorHandler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Views.GetViewXML")
    End Function

    ''' <summary>
    ''' Matches the ID case-insensitively by upper-casing it, so "tasks_site" finds the TASKS_SITE
    ''' resource. Any ID outside the twenty listed ones returns the empty string.
    ''' </summary>
    Public Function ExtractResourceTextContent(ByVal strRescID As String) As String
        'REQUIRES:
        'EFFECTS: Extracts string text from Resource File
        'MODIFIES:
10:     Dim strResc As String = ""
20:     On Error GoTo VBErrorHandler
30:     Select Case UCase(strRescID)
            Case "APPOINTMENTS_ID"
40:             strResc = My.Resources.Views.Appointments_with_SharePoint_ID
50:         Case "APPOINTMENTS_LIST"
60:             strResc = My.Resources.Views.Appointments_grouped_by_SharePoint_List
70:         Case "APPOINTMENTS_SITE"
80:             strResc = My.Resources.Views.Appointments_grouped_by_SharePoint_Site
90:         Case "APPOINTMENTS_SITE_LIST"
100:            strResc = My.Resources.Views.Appointments_grouped_by_SharePoint_Site_and_List
110:        Case "TASKS_ID"
120:            strResc = My.Resources.Views.Tasks_with_SharePoint_ID
130:        Case "TASKS_LIST"
140:            strResc = My.Resources.Views.Tasks_grouped_by_SharePoint_List
150:        Case "TASKS_SITE"
160:            strResc = My.Resources.Views.Tasks_grouped_by_SharePoint_Site
170:        Case "TASKS_SITE_LIST"
180:            strResc = My.Resources.Views.Tasks_grouped_by_SharePoint_Site_and_List
190:        Case "MESSAGES_ID"
200:            strResc = My.Resources.Views.Messages_with_SharePoint_ID
210:        Case "MESSAGES_LIST"
220:            strResc = My.Resources.Views.Messages_grouped_by_SharePoint_List
230:        Case "MESSAGES_SITE"
240:            strResc = My.Resources.Views.Messages_grouped_by_SharePoint_Site
250:        Case "MESSAGES_SITE_LIST"
260:            strResc = My.Resources.Views.Messages_grouped_by_SharePoint_Site_and_List
270:        Case "JOURNALS_ID"
280:            strResc = My.Resources.Views.Journals_with_SharePoint_ID
290:        Case "JOURNALS_LIST"
300:            strResc = My.Resources.Views.Journals_grouped_by_SharePoint_List
310:        Case "JOURNALS_SITE"
320:            strResc = My.Resources.Views.Journals_grouped_by_SharePoint_Site
330:        Case "JOURNALS_SITE_LIST"
340:            strResc = My.Resources.Views.Journals_grouped_by_SharePoint_Site_and_List
350:        Case "CONTACTS_ID"
360:            strResc = My.Resources.Views.Contacts_with_SharePoint_ID
370:        Case "CONTACTS_LIST"
380:            strResc = My.Resources.Views.Contacts_grouped_by_SharePoint_List
390:        Case "CONTACTS_SITE"
400:            strResc = My.Resources.Views.Contacts_grouped_by_SharePoint_Site
410:        Case "CONTACTS_SITE_LIST"
420:            strResc = My.Resources.Views.Contacts_grouped_by_SharePoint_Site_and_List
430:        Case Else
440:            MsgBox(UCase(strRescID))
450:    End Select
        ' If a resource read fails, the handler runs instead and the function returns Nothing
        ' rather than strResc.
        ExtractResourceTextContent = strResc
460:    Exit Function
VBErrorHandler:
470:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Global.ExtractResourceTextContent")
    End Function

    ''' <summary>
    ''' Removes the named view from the folder if it exists. A name that is not found does nothing,
    ''' because the failed lookup leaves oView Nothing. A failure in Delete itself goes to the error
    ''' handler.
    ''' </summary>
    Private Sub DeleteView(ByRef oufFolder As Outlook.MAPIFolder, ByVal strViewName As String)
10:     On Error GoTo VBErrorHandler
20:     'Requires: Folder, with ID of SPTEDITPUBLISH 
30:     'Effects: Delete a View
40:     'Modifies: nothing
50:     'Calls: nothing

        Dim oView As Outlook.View
60:     Dim oviews As Outlook.Views = oufFolder.Views
70:     On Error Resume Next
80:     oView = oviews.Item(strViewName)
90:     Err.Clear()
100:    On Error GoTo VBErrorHandler
110:    If oView Is Nothing = False Then
120:        oView.Delete()
130:    End If
140:    oView = Nothing
150:    oviews = Nothing
160:    Exit Sub
VBErrorHandler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "Views.DeleteView")
    End Sub
End Module
