' Stands in for: Outlook's Application, _Application, NameSpace, Explorer, Selection, Inspector,
' Inspectors, Recipient and Recipients (Microsoft.Office.Interop.Outlook). All of them work on the
' one store of the process (Store.vb); two Application objects in one process share it, and share
' the one explorer and the open inspectors.
Imports System.Runtime.InteropServices

''' <summary>Outlook's application object. The add-in casts its host object to this type.</summary>
Public Class _Application
    Friend ReadOnly Store As Store

    Friend Sub New()
        Store = Store.Open()
    End Sub

    Public Function GetNamespace(ByVal Type As String) As [NameSpace]
        Store.CaptureContext()
        Return Store.NameSpace
    End Function

    Public ReadOnly Property Session As [NameSpace]
        Get
            Store.CaptureContext()
            Return Store.NameSpace
        End Get
    End Property

    Public ReadOnly Property Version As String
        Get
            Return "16.0.0.0"
        End Get
    End Property

    Public Function ActiveExplorer() As Explorer
        Store.CaptureContext()
        Return Store.Explorer
    End Function

    ''' <summary>The inspector opened last and still open, or Nothing.</summary>
    Public Function ActiveInspector() As Inspector
        Return Store.Inspectors.Active
    End Function

    Public ReadOnly Property Inspectors As Inspectors
        Get
            Return Store.Inspectors
        End Get
    End Property

    ''' <summary>The window in front: the inspector opened last, unless the explorer was used since.</summary>
    Public Function ActiveWindow() As Object
        If Store.InspectorInFront AndAlso Store.Inspectors.Active IsNot Nothing Then Return Store.Inspectors.Active
        Return Store.Explorer
    End Function

    ''' <summary>A new, unsaved item; Save puts it into the default folder of its type (mail: Drafts).</summary>
    Public Function CreateItem(ByVal ItemType As OlItemType) As Object
        If ItemType = OlItemType.olDistributionListItem Then Throw New COMException("Distribution lists are not supported by this stand-in.")
        Dim kind As ItemKind = CType(ItemType, ItemKind)
        Return Store.CreateUnsaved(Store.DefaultClass(kind), kind, Store.DefaultFolder(Store.DefaultFolderFor(kind)))
    End Function
End Class

''' <summary>Creating one opens (or reads again) the store named by OUTLOOK_STORE.</summary>
Public Class Application
    Inherits _Application
End Class

Public Class [NameSpace]
    Friend ReadOnly Store As Store

    Friend Sub New(ByVal s As Store)
        Store = s
    End Sub

    Public Sub Logon(Optional ByVal Profile As Object = Nothing, Optional ByVal Password As Object = Nothing,
                     Optional ByVal ShowDialog As Object = Nothing, Optional ByVal NewSession As Object = Nothing)
    End Sub

    ''' <summary>Hands this namespace to Redemption's RDOSession.MAPIOBJECT.</summary>
    Public ReadOnly Property MAPIOBJECT As Object
        Get
            Return Me
        End Get
    End Property

    ''' <summary>The store file's userName and userAddress.</summary>
    Public ReadOnly Property CurrentUser As Recipient
        Get
            Store.Refresh()
            Return New Recipient(Store.UserName, Store.UserAddress, 0)
        End Get
    End Property

    ''' <summary>The store's top folders (one: the mailbox).</summary>
    Public ReadOnly Property Folders As Folders
        Get
            Store.Refresh()
            Return New Folders(Store, Nothing)
        End Get
    End Property

    ''' <summary>Shows the store's folders in a dialog; the chosen folder, or Nothing when cancelled.</summary>
    Public Function PickFolder() As MAPIFolder
        Return Store.PickFolder(Nothing, Nothing)
    End Function

    ''' <summary>Sends what waits in the Outbox (it goes to Sent Items).</summary>
    Public Sub SendAndReceive(Optional ByVal showProgressDialog As Boolean = False)
        Store.DeliverNow()
    End Sub

    Public Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
        Return Store.DefaultFolder(FolderType)
    End Function

    Private Sub CheckStore(ByVal StoreID As Object)
        If StoreID Is Nothing OrElse TypeOf StoreID Is System.Reflection.Missing Then Return
        Dim s As String = CStr(StoreID)
        If s <> "" AndAlso Not String.Equals(s, Store.StoreID, StringComparison.OrdinalIgnoreCase) Then
            Throw New COMException("The store " & s & " is not open.")
        End If
    End Sub

    Public Function GetFolderFromID(ByVal EntryIDFolder As String, Optional ByVal EntryIDStore As Object = Nothing) As MAPIFolder
        Store.Refresh()
        CheckStore(EntryIDStore)
        SyncLock Store.Gate
            Dim f As MAPIFolder = Nothing
            If EntryIDFolder IsNot Nothing AndAlso Store.FoldersById.TryGetValue(EntryIDFolder, f) Then Return f
        End SyncLock
        Throw New COMException("The folder " & EntryIDFolder & " could not be found.")
    End Function

    Public Function GetItemFromID(ByVal EntryIDItem As String, Optional ByVal EntryIDStore As Object = Nothing) As Object
        Store.Refresh()
        CheckStore(EntryIDStore)
        SyncLock Store.Gate
            Dim it As OutlookItem = Nothing
            If EntryIDItem IsNot Nothing AndAlso Store.ItemsById.TryGetValue(EntryIDItem, it) Then Return it
        End SyncLock
        Throw New COMException("The item " & EntryIDItem & " could not be found.")
    End Function
End Class

''' <summary>
''' The one explorer. Its current folder is kept in the store file, so a process started later sees
''' the folder the user is in. Setting CurrentFolder or the selection raises FolderSwitch and
''' SelectionChange on the caller's thread.
''' </summary>
Public Class Explorer
    Friend ReadOnly Store As Store
    Private ReadOnly selected As New List(Of Object)

    Public Event FolderSwitch()
    Public Event SelectionChange()

    Friend Sub New(ByVal s As Store)
        Store = s
    End Sub

    Public Property CurrentFolder As MAPIFolder
        Get
            Store.Refresh()
            SyncLock Store.Gate
                Dim f As MAPIFolder = Nothing
                If Store.FoldersById.TryGetValue(Store.CurrentFolderId, f) Then Return f
                Return Store.FindDefaultFolder(OlDefaultFolders.olFolderInbox)
            End SyncLock
        End Get
        Set(ByVal value As MAPIFolder)
            If value Is Nothing Then Throw New ArgumentNullException("value")
            If value.EntryIdValue = Store.CurrentFolderId Then Return
            Store.Change(Sub(p) Store.CurrentFolderId = value.EntryIdValue)
            Store.InspectorInFront = False
            selected.Clear()
            RaiseEvent FolderSwitch()
            RaiseEvent SelectionChange()
        End Set
    End Property

    ''' <summary>Get: the current folder's current View. Set: a view name (or View) of the current folder.</summary>
    Public Property CurrentView As Object
        Get
            Return CurrentFolder.CurrentView
        End Get
        Set(ByVal value As Object)
            Dim name As String = If(TypeOf value Is View, CType(value, View).Name, CStr(value))
            CurrentFolder.Views.Item(name).Apply()
        End Set
    End Property

    Public ReadOnly Property Selection As Selection
        Get
            Store.Refresh()
            Return New Selection(selected.Where(Function(o) Not CType(o, OutlookItem).IsDeleted).ToList())
        End Get
    End Property

    ''' <summary>Brings the explorer in front of the inspectors.</summary>
    Public Sub Activate()
        Store.InspectorInFront = False
    End Sub

    Public Sub AddToSelection(ByVal Item As Object)
        Store.InspectorInFront = False
        If Not selected.Contains(Item) Then selected.Add(Item)
        RaiseEvent SelectionChange()
    End Sub

    Public Sub RemoveFromSelection(ByVal Item As Object)
        selected.Remove(Item)
        RaiseEvent SelectionChange()
    End Sub

    Public Sub ClearSelection()
        Store.InspectorInFront = False
        selected.Clear()
        RaiseEvent SelectionChange()
    End Sub
End Class

''' <summary>The items selected in the explorer (1-based).</summary>
Public Class Selection
    Inherits OneBasedCollection(Of Object)
    Private ReadOnly list As List(Of Object)

    Friend Sub New(ByVal items As List(Of Object))
        list = items
    End Sub

    Protected Overrides Function Members() As List(Of Object)
        Return list
    End Function
End Class

''' <summary>A window showing one item, opened by the item's Display.</summary>
Public Class Inspector
    Private ReadOnly itemValue As OutlookItem

    Friend Sub New(ByVal it As OutlookItem)
        itemValue = it
    End Sub

    Public ReadOnly Property CurrentItem As Object
        Get
            Return itemValue
        End Get
    End Property

    Public Sub Close(ByVal SaveMode As OlInspectorClose)
        itemValue.Close(SaveMode)
    End Sub
End Class

''' <summary>The open inspectors; NewInspector is raised (on the caller's thread) when Display opens one.</summary>
Public Class Inspectors
    Inherits OneBasedCollection(Of Inspector)
    Private ReadOnly store As Store
    Private ReadOnly open As New List(Of Inspector)

    Public Event NewInspector(ByVal Inspector As Inspector)

    Friend Sub New(ByVal s As Store)
        store = s
    End Sub

    Protected Overrides Function Members() As List(Of Inspector)
        Return open.ToList()
    End Function

    Friend ReadOnly Property Active As Inspector
        Get
            If open.Count = 0 Then Return Nothing
            Return open(open.Count - 1)
        End Get
    End Property

    Friend Sub Show(ByVal it As OutlookItem)
        store.InspectorInFront = True
        Dim ins As Inspector = open.FirstOrDefault(Function(x) x.CurrentItem Is it)
        If ins IsNot Nothing Then
            open.Remove(ins)
            open.Add(ins)
            Return
        End If
        ins = New Inspector(it)
        open.Add(ins)
        RaiseEvent NewInspector(ins)
    End Sub

    Friend Sub CloseFor(ByVal it As OutlookItem)
        open.RemoveAll(Function(x) x.CurrentItem Is it)
    End Sub
End Class

''' <summary>One recipient of an item, or the current user.</summary>
Public Class Recipient
    Private ReadOnly nameValue As String
    Private ReadOnly addressValue As String
    Private ReadOnly typeValue As Integer

    Friend Sub New(ByVal name As String, ByVal address As String, ByVal type As Integer)
        nameValue = name
        addressValue = address
        typeValue = type
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return nameValue
        End Get
    End Property

    Public ReadOnly Property Address As String
        Get
            Return addressValue
        End Get
    End Property

    ''' <summary>1 To, 2 CC, 3 BCC (for a meeting: 1 required, 2 optional, 3 resource).</summary>
    Public ReadOnly Property Type As Integer
        Get
            Return typeValue
        End Get
    End Property
End Class

''' <summary>The recipients of an item, read from its To/CC/BCC (or attendee) texts (1-based).</summary>
Public Class Recipients
    Inherits OneBasedCollection(Of Recipient)
    Private ReadOnly list As New List(Of Recipient)

    Friend Sub New(ByVal store As Store, ByVal ParamArray texts As String())
        For t As Integer = 0 To texts.Length - 1
            For Each part As String In (If(texts(t), "")).Split(";"c, ","c)
                Dim s As String = part.Trim()
                If s = "" Then Continue For
                Dim name As String = s, address As String = s
                For Each e As String() In store.AddressEntries
                    If String.Equals(e(0), s, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(e(1), s, StringComparison.OrdinalIgnoreCase) Then
                        name = e(0)
                        address = e(1)
                    End If
                Next
                list.Add(New Recipient(name, address, t + 1))
            Next
        Next
    End Sub

    Protected Overrides Function Members() As List(Of Recipient)
        Return list
    End Function
End Class
