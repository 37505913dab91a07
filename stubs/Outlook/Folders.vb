' Stands in for: Outlook's MAPIFolder, Folder, Folders, Items, Views and View
' (Microsoft.Office.Interop.Outlook), kept in the store file (Store.vb).
Imports System.Runtime.InteropServices

Public Class MAPIFolder
    Friend ReadOnly Store As Store
    Friend ReadOnly EntryIdValue As String
    Friend NameValue As String = ""
    Friend ItemType As OlItemType
    Friend ParentFolder As MAPIFolder
    Friend CurrentViewName As String = ""
    Friend Children As New List(Of MAPIFolder)
    Friend ItemList As New List(Of OutlookItem)
    Friend CustomViews As New List(Of View)
    Friend ItemsObject As Items
    Private standardViews As List(Of View)

    Friend Sub New(ByVal s As Store, ByVal id As String)
        Store = s
        EntryIdValue = id
    End Sub

    ''' <summary>
    ''' Read-only in this stub; Outlook's Folder.Name can also be set, which renames the folder.
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            Store.Refresh()
            Return NameValue
        End Get
    End Property

    Public ReadOnly Property EntryID As String
        Get
            Return EntryIdValue
        End Get
    End Property

    Public ReadOnly Property StoreID As String
        Get
            Return Store.StoreID
        End Get
    End Property

    ''' <summary>For example "\\Personal Folders\Contacts".</summary>
    Public ReadOnly Property FolderPath As String
        Get
            Store.Refresh()
            Dim p As String = NameValue
            Dim f As MAPIFolder = ParentFolder
            While f IsNot Nothing
                p = f.NameValue & "\" & p
                f = f.ParentFolder
            End While
            Return "\\" & p
        End Get
    End Property

    Public ReadOnly Property DefaultItemType As OlItemType
        Get
            Store.Refresh()
            Return ItemType
        End Get
    End Property

    ''' <summary>The parent folder; for the top folder, the NameSpace.</summary>
    Public ReadOnly Property Parent As Object
        Get
            Store.Refresh()
            If ParentFolder Is Nothing Then Return Store.NameSpace
            Return ParentFolder
        End Get
    End Property

    ''' <summary>The folder's items; the same Items object every time (so ItemAdd handlers stay).</summary>
    Public ReadOnly Property Items As Items
        Get
            Store.Refresh()
            SyncLock Store.Gate
                ' Outlook returns a new Items object on each call, so ItemAdd handlers there stay
                ' only while the caller keeps that object alive. This stub caches one per folder,
                ' so its handlers stay even when the caller drops the object.
                If ItemsObject Is Nothing Then ItemsObject = New Items(Me)
                Return ItemsObject
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property Folders As Folders
        Get
            Store.Refresh()
            Return New Folders(Store, Me)
        End Get
    End Property

    Public ReadOnly Property Views As Views
        Get
            Store.Refresh()
            Return New Views(Me)
        End Get
    End Property

    ''' <summary>The view last applied to this folder, else its first standard view.</summary>
    Public ReadOnly Property CurrentView As View
        Get
            Dim all As List(Of View) = AllViews()
            Dim v As View = all.FirstOrDefault(Function(x) String.Equals(x.NameValue, CurrentViewName, StringComparison.OrdinalIgnoreCase))
            If v Is Nothing Then v = all(0)
            Return v
        End Get
    End Property

    Friend Function AllViews() As List(Of View)
        Store.Refresh()
        SyncLock Store.Gate
            If standardViews Is Nothing Then
                standardViews = New List(Of View)
                Dim names As String()
                Select Case ItemType
                    Case OlItemType.olAppointmentItem : names = {"Calendar", "Preview", "List", "Active"}
                    Case OlItemType.olContactItem : names = {"Business Card", "Card", "Phone", "List"}
                    Case OlItemType.olTaskItem : names = {"Detailed", "Simple List", "To-Do List", "Active"}
                    Case OlItemType.olJournalItem : names = {"Timeline", "List", "Phone Calls"}
                    Case OlItemType.olNoteItem : names = {"Icon", "Notes List", "Last 7 Days"}
                    Case Else : names = {"Compact", "Single", "Preview"}
                End Select
                For Each n As String In names
                    Dim v As New View(Me, n, True)
                    Select Case n
                        Case "Calendar" : v.ViewTypeValue = OlViewType.olCalendarView
                        ' Outlook gives its Business Card view the type olBusinessCardView, a
                        ' value this stub's OlViewType does not define, so here that view reports
                        ' olCardView.
                        Case "Business Card", "Card" : v.ViewTypeValue = OlViewType.olCardView
                        Case "Timeline" : v.ViewTypeValue = OlViewType.olTimelineView
                        Case "Icon" : v.ViewTypeValue = OlViewType.olIconView
                    End Select
                    ' The XML built here holds only the view type and the view name, while
                    ' Outlook's view XML also describes columns, sorting and other settings.
                    v.XmlValue = "<?xml version=""1.0""?><view type=""" & v.ViewTypeValue.ToString().Substring(2).Replace("View", "").ToLowerInvariant() & """><viewname>" & n & "</viewname></view>"
                    standardViews.Add(v)
                Next
            End If
            Dim all As New List(Of View)(standardViews)
            all.AddRange(CustomViews)
            Return all
        End SyncLock
    End Function
End Class

''' <summary>Outlook's Folder type (a MAPIFolder); every folder of the store is one.</summary>
Public Class Folder
    Inherits MAPIFolder

    Friend Sub New(ByVal s As Store, ByVal id As String)
        MyBase.New(s, id)
    End Sub
End Class

''' <summary>The subfolders of a folder, or the store's top folders (Item: 1-based index or name).</summary>
Public Class Folders
    Inherits OneBasedCollection(Of MAPIFolder)
    Private ReadOnly store As Store
    Private ReadOnly owner As MAPIFolder

    Friend Sub New(ByVal s As Store, ByVal parent As MAPIFolder)
        store = s
        owner = parent
    End Sub

    Protected Overrides Function Members() As List(Of MAPIFolder)
        store.Refresh()
        SyncLock store.Gate
            Return If(owner Is Nothing, store.Roots, owner.Children).ToList()
        End SyncLock
    End Function

    Default Public Overrides ReadOnly Property Item(ByVal Index As Object) As MAPIFolder
        Get
            If TypeOf Index Is String Then
                Dim f As MAPIFolder = Members().FirstOrDefault(Function(x) String.Equals(x.NameValue, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If f Is Nothing Then Throw New COMException("The folder " & CStr(Index) & " could not be found.")
                Return f
            End If
            Return MyBase.Item(Index)
        End Get
    End Property

    ''' <summary>Adds a subfolder. Type: an OlDefaultFolders value (olFolderContacts...); default: the parent's item type.</summary>
    Public Function Add(ByVal Name As String, Optional ByVal Type As Object = Nothing) As MAPIFolder
        Dim made As MAPIFolder = Nothing
        store.Change(Sub(p)
                         Dim siblings As List(Of MAPIFolder) = If(owner Is Nothing, store.Roots, owner.Children)
                         If siblings.Any(Function(x) String.Equals(x.NameValue, Name, StringComparison.OrdinalIgnoreCase)) Then
                             Throw New COMException("Cannot create the folder: a folder named " & Name & " already exists.")
                         End If
                         Dim t As OlItemType = If(owner Is Nothing, OlItemType.olMailItem, owner.ItemType)
                         If Type IsNot Nothing AndAlso Not TypeOf Type Is System.Reflection.Missing Then
                             Select Case CType(CInt(Type), OlDefaultFolders)
                                 Case OlDefaultFolders.olFolderCalendar : t = OlItemType.olAppointmentItem
                                 Case OlDefaultFolders.olFolderContacts : t = OlItemType.olContactItem
                                 Case OlDefaultFolders.olFolderJournal : t = OlItemType.olJournalItem
                                 Case OlDefaultFolders.olFolderNotes : t = OlItemType.olNoteItem
                                 Case OlDefaultFolders.olFolderTasks : t = OlItemType.olTaskItem
                                 Case Else : t = OlItemType.olMailItem
                             End Select
                         End If
                         made = store.NewFolder(Name, t, owner)
                         siblings.Add(made)
                     End Sub)
        Return made
    End Function
End Class

Public Delegate Sub ItemsEvents_ItemAddEventHandler(ByVal Item As Object)

''' <summary>
''' The items of a folder, in store order (Item: 1-based). ItemAdd is raised for an item saved, moved
''' or copied into the folder by this process, and for one that another process put there (found
''' by the store's check about once a second); on the thread of the captured synchronization
''' context when there is one.
''' </summary>
Public Class Items
    Inherits OneBasedCollection(Of Object)
    Private ReadOnly folder As MAPIFolder
    Private handlers As ItemsEvents_ItemAddEventHandler

    Friend Sub New(ByVal f As MAPIFolder)
        folder = f
    End Sub

    Public Custom Event ItemAdd As ItemsEvents_ItemAddEventHandler
        AddHandler(ByVal value As ItemsEvents_ItemAddEventHandler)
            folder.Store.CaptureContext()
            SyncLock folder.Store.Gate
                handlers = CType([Delegate].Combine(handlers, value), ItemsEvents_ItemAddEventHandler)
            End SyncLock
        End AddHandler
        RemoveHandler(ByVal value As ItemsEvents_ItemAddEventHandler)
            SyncLock folder.Store.Gate
                handlers = CType([Delegate].Remove(handlers, value), ItemsEvents_ItemAddEventHandler)
            End SyncLock
        End RemoveHandler
        RaiseEvent(ByVal Item As Object)
            Dim h As ItemsEvents_ItemAddEventHandler = handlers
            If h IsNot Nothing Then h(Item)
        End RaiseEvent
    End Event

    Friend ReadOnly Property HasItemAddHandlers As Boolean
        Get
            Return handlers IsNot Nothing
        End Get
    End Property

    Friend Sub RaiseItemAdd(ByVal it As Object)
        Try
            RaiseEvent ItemAdd(it)
        Catch ex As Exception
            Console.Error.WriteLine("Outlook stand-in: an ItemAdd handler failed: " & ex.ToString())
        End Try
    End Sub

    ''' <summary>A snapshot: items moved away meanwhile are still visited by For Each.</summary>
    Protected Overrides Function Members() As List(Of Object)
        folder.Store.Refresh()
        SyncLock folder.Store.Gate
            ' Outlook enumerates its Items live, so moving or deleting items inside a For Each
            ' loop there skips some of them; this copy does not.
            Return New List(Of Object)(folder.ItemList)
        End SyncLock
    End Function

    ''' <summary>1-based index, or a subject.</summary>
    Default Public Overrides ReadOnly Property Item(ByVal Index As Object) As Object
        Get
            If TypeOf Index Is String Then
                Dim it As Object = Members().FirstOrDefault(Function(x) CType(x, OutlookItem).Subject = CStr(Index))
                If it Is Nothing Then Throw New COMException("The item " & CStr(Index) & " could not be found.")
                Return it
            End If
            Return MyBase.Item(Index)
        End Get
    End Property

    ''' <summary>A new, unsaved item for this folder: by message class ("IPM.Contact.X"...) or OlItemType.</summary>
    Public Function Add(Optional ByVal Type As Object = Nothing) As Object
        Dim fallback As ItemKind = CType(folder.ItemType, ItemKind)
        Dim cls As String
        If Type Is Nothing OrElse TypeOf Type Is System.Reflection.Missing Then
            cls = Store.DefaultClass(fallback)
        ElseIf TypeOf Type Is String Then
            cls = CStr(Type)
        Else
            fallback = CType(CInt(Type), ItemKind)
            cls = Store.DefaultClass(fallback)
        End If
        Return folder.Store.CreateUnsaved(cls, fallback, folder)
    End Function
End Class

''' <summary>The views of a folder: its standard views, then those added (Item: 1-based index or name).</summary>
Public Class Views
    Inherits OneBasedCollection(Of View)
    Private ReadOnly folder As MAPIFolder

    Friend Sub New(ByVal f As MAPIFolder)
        folder = f
    End Sub

    Protected Overrides Function Members() As List(Of View)
        Return folder.AllViews()
    End Function

    Default Public Overrides ReadOnly Property Item(ByVal Index As Object) As View
        Get
            If TypeOf Index Is String Then
                Dim v As View = Members().FirstOrDefault(Function(x) String.Equals(x.NameValue, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If v Is Nothing Then Throw New COMException("The view " & CStr(Index) & " could not be found.")
                Return v
            End If
            Return MyBase.Item(Index)
        End Get
    End Property

    ''' <summary>Adds a view; it is written with the store (View.Save).</summary>
    Public Function Add(ByVal Name As String, ByVal ViewType As OlViewType, Optional ByVal SaveOption As OlViewSaveOption = OlViewSaveOption.olViewSaveOptionThisFolderEveryone) As View
        If folder.AllViews().Any(Function(x) String.Equals(x.NameValue, Name, StringComparison.OrdinalIgnoreCase)) Then
            Throw New COMException("A view named " & Name & " already exists.")
        End If
        Dim v As New View(folder, Name, False)
        v.ViewTypeValue = ViewType
        v.SaveOptionValue = SaveOption
        ' The XML here always says table, whatever ViewType was passed, while the ViewType
        ' property still reports the type given.
        v.XmlValue = "<?xml version=""1.0""?><view type=""table""><viewname>" & Name & "</viewname></view>"
        v.Dirty = True
        SyncLock folder.Store.Gate
            folder.CustomViews.Add(v)
        End SyncLock
        Return v
    End Function
End Class

Public Class View
    Friend ReadOnly Folder As MAPIFolder
    Friend NameValue As String
    Friend ViewTypeValue As OlViewType
    Friend SaveOptionValue As OlViewSaveOption
    Friend XmlValue As String = ""
    Friend ReadOnly StandardValue As Boolean
    ''' <summary>Added or changed here and not yet written: a reload keeps it as it is.</summary>
    Friend Dirty As Boolean

    Friend Sub New(ByVal f As MAPIFolder, ByVal n As String, ByVal isStandard As Boolean)
        Folder = f
        NameValue = n
        StandardValue = isStandard
    End Sub

    ''' <summary>
    ''' Read-only here; Outlook's View.Name can also be set.
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            Return NameValue
        End Get
    End Property

    Public Property XML As String
        Get
            Return XmlValue
        End Get
        Set(ByVal value As String)
            XmlValue = value
            Dirty = True
        End Set
    End Property

    Public ReadOnly Property ViewType As OlViewType
        Get
            Return ViewTypeValue
        End Get
    End Property

    Public ReadOnly Property SaveOption As OlViewSaveOption
        Get
            Return SaveOptionValue
        End Get
    End Property

    Public ReadOnly Property Standard As Boolean
        Get
            Return StandardValue
        End Get
    End Property

    Public Sub Save()
        Folder.Store.Change(Sub(p)
                            End Sub)
    End Sub

    ''' <summary>Makes this the folder's current view (kept in the store).</summary>
    Public Sub Apply()
        Folder.Store.Change(Sub(p) Folder.CurrentViewName = NameValue)
    End Sub

    Public Sub Delete()
        If StandardValue Then Throw New COMException("A standard view cannot be deleted.")
        Folder.Store.Change(Sub(p)
                                Folder.CustomViews.Remove(Me)
                                If String.Equals(Folder.CurrentViewName, NameValue, StringComparison.OrdinalIgnoreCase) Then Folder.CurrentViewName = ""
                            End Sub)
    End Sub
End Class
