' Stands in for: the message store (the mailbox) behind Outlook's object model. Every folder, item,
' view and address entry lives in one XML file, named by the environment variable OUTLOOK_STORE
' (default: outlook-store.xml in the user's home folder), so that several processes share it.
'
' Rules: the file is read when the first Application of a process is created; before a read it is
' read again when its write time or length changed, and the objects already handed out are updated
' in place (one instance per EntryID in a process). A change takes the lock file "<store>.lock",
' reads the file again if needed, applies the change and writes the whole store (temp file, then
' rename). Items whose unsaved changes are pending in this process keep them over a reload.
Imports System.IO
Imports System.Threading
Imports System.Xml.Linq
Imports System.Globalization

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Interop.Redemption")>

Friend Enum ItemKind
    Mail = 0
    Appointment = 1
    Contact = 2
    Task = 3
    Journal = 4
    Note = 5
    Post = 6
    Report = 100
End Enum

''' <summary>An ItemAdd event waiting to be raised.</summary>
Friend Class PendingAdd
    Friend Target As Items
    Friend Item As Object
End Class

Friend NotInheritable Class Store
    Private Shared ReadOnly OpenStores As New Dictionary(Of String, Store)

    ''' <summary>Outlook's default folders: number, name in a new store, item type.</summary>
    Friend Shared ReadOnly DefaultFolderTable As Object(,) = {
        {OlDefaultFolders.olFolderInbox, "Inbox", OlItemType.olMailItem},
        {OlDefaultFolders.olFolderDrafts, "Drafts", OlItemType.olMailItem},
        {OlDefaultFolders.olFolderSentMail, "Sent Items", OlItemType.olMailItem},
        {OlDefaultFolders.olFolderDeletedItems, "Deleted Items", OlItemType.olMailItem},
        {OlDefaultFolders.olFolderOutbox, "Outbox", OlItemType.olMailItem},
        {OlDefaultFolders.olFolderCalendar, "Calendar", OlItemType.olAppointmentItem},
        {OlDefaultFolders.olFolderContacts, "Contacts", OlItemType.olContactItem},
        {OlDefaultFolders.olFolderJournal, "Journal", OlItemType.olJournalItem},
        {OlDefaultFolders.olFolderNotes, "Notes", OlItemType.olNoteItem},
        {OlDefaultFolders.olFolderTasks, "Tasks", OlItemType.olTaskItem}}

    Friend ReadOnly Path As String
    Friend ReadOnly Gate As New Object()
    Friend StoreID As String = ""
    Friend ReadOnly Roots As New List(Of MAPIFolder)
    Friend ReadOnly FoldersById As New Dictionary(Of String, MAPIFolder)
    Friend ReadOnly ItemsById As New Dictionary(Of String, OutlookItem)
    Friend CurrentFolderId As String = ""
    Friend UserName As String = ""
    Friend UserAddress As String = ""
    ''' <summary>Address book: each entry is {name, address}.</summary>
    Friend ReadOnly AddressEntries As New List(Of String())
    Friend ReadOnly [NameSpace] As [NameSpace]
    Friend ReadOnly Explorer As Explorer
    Friend ReadOnly Inspectors As Inspectors
    ''' <summary>True while the inspector opened last is in front of the explorer.</summary>
    Friend InspectorInFront As Boolean

    Private stamp As String = ""
    Private context As SynchronizationContext
    Private ReadOnly poller As System.Threading.Timer
    Private pollPosted As Integer

    ''' <summary>The store of this process for the file named by OUTLOOK_STORE; read again if it changed.</summary>
    Friend Shared Function Open() As Store
        Dim p As String = Environment.GetEnvironmentVariable("OUTLOOK_STORE")
        If String.IsNullOrEmpty(p) Then
            p = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "outlook-store.xml")
        End If
        p = IO.Path.GetFullPath(p)
        Dim s As Store = Nothing
        SyncLock OpenStores
            If Not OpenStores.TryGetValue(p, s) Then
                s = New Store(p)
                OpenStores(p) = s
            End If
        End SyncLock
        s.CaptureContext()
        s.Refresh()
        Return s
    End Function

    Private Sub New(ByVal filePath As String)
        Path = filePath
        [NameSpace] = New [NameSpace](Me)
        Explorer = New Explorer(Me)
        Inspectors = New Inspectors(Me)
        SyncLock Gate
            WithFileLock(Sub()
                             If File.Exists(Path) Then
                                 If LoadFile(Nothing) Then WriteFile()
                             Else
                                 CreateDefault()
                                 WriteFile()
                             End If
                         End Sub)
        End SyncLock
        poller = New System.Threading.Timer(AddressOf Poll, Nothing, 1000, 1000)
    End Sub

    ''' <summary>Remembers the first synchronization context seen (the UI thread's), for events.</summary>
    Friend Sub CaptureContext()
        If context Is Nothing AndAlso SynchronizationContext.Current IsNot Nothing Then
            context = SynchronizationContext.Current
        End If
    End Sub

    Friend Shared Function NewId() As String
        Return "00000000" & Guid.NewGuid().ToString("N").ToUpperInvariant()
    End Function

    ' ---------------------------------------------------------------- reading and writing

    Private Function CurrentStamp() As String
        Dim fi As New FileInfo(Path)
        If Not fi.Exists Then Return ""
        Return fi.LastWriteTimeUtc.Ticks.ToString() & ":" & fi.Length.ToString()
    End Function

    ''' <summary>Reads the file again if another process changed it. Raises ItemAdd for new items.</summary>
    Friend Sub Refresh(Optional ByVal direct As Boolean = False)
        Dim pending As New List(Of PendingAdd)
        SyncLock Gate
            If CurrentStamp() = stamp Then Return
            Try
                LoadFile(pending)
            Catch ex As IOException
                Return
            Catch ex As System.Xml.XmlException
                Return
            End Try
        End SyncLock
        Raise(pending, direct)
    End Sub

    ''' <summary>Applies a change under the file lock, on the latest content, and writes the store.</summary>
    Friend Sub Change(ByVal action As Action(Of List(Of PendingAdd)))
        Dim pending As New List(Of PendingAdd)
        SyncLock Gate
            WithFileLock(Sub()
                             If File.Exists(Path) AndAlso CurrentStamp() <> stamp Then LoadFile(pending)
                             action(pending)
                             WriteFile()
                         End Sub)
        End SyncLock
        Raise(pending, False)
    End Sub

    Private Sub WithFileLock(ByVal body As Action)
        Dim lockPath As String = Path & ".lock"
        Directory.CreateDirectory(IO.Path.GetDirectoryName(Path))
        Dim fs As FileStream = Nothing
        Dim deadline As DateTime = DateTime.UtcNow.AddSeconds(15)
        Do
            Try
                fs = New FileStream(lockPath, FileMode.CreateNew, FileAccess.Write, FileShare.None)
            Catch ex As IOException
                Try
                    If (DateTime.UtcNow - File.GetLastWriteTimeUtc(lockPath)).TotalSeconds > 10 Then File.Delete(lockPath)
                Catch
                End Try
                If DateTime.UtcNow > deadline Then Throw New IOException("The store is locked: " & lockPath)
                Thread.Sleep(15)
            End Try
        Loop While fs Is Nothing
        Try
            body()
        Finally
            fs.Dispose()
            Try
                File.Delete(lockPath)
            Catch
            End Try
        End Try
    End Sub

    Private Sub WriteFile()
        Dim tmp As String = Path & "." & Process.GetCurrentProcess().Id.ToString() & ".tmp"
        ' Line breaks as entities keep a body's CR LF, which reading the file would make a bare LF.
        Using w As Xml.XmlWriter = Xml.XmlWriter.Create(tmp, New Xml.XmlWriterSettings With {.Indent = True, .NewLineHandling = Xml.NewLineHandling.Entitize})
            ToXml().Save(w)
        End Using
        If File.Exists(Path) Then
            File.Replace(tmp, Path, Nothing)
        Else
            File.Move(tmp, Path)
        End If
        stamp = CurrentStamp()
    End Sub

    Private Function ToXml() As XDocument
        Dim root As New XElement("OutlookStore",
            New XAttribute("storeId", StoreID),
            New XAttribute("currentFolder", CurrentFolderId),
            New XAttribute("userName", UserName),
            New XAttribute("userAddress", UserAddress))
        Dim book As New XElement("AddressBook")
        For Each e As String() In AddressEntries
            book.Add(New XElement("AddressEntry", New XAttribute("name", e(0)), New XAttribute("address", e(1))))
        Next
        root.Add(book)
        For Each f As MAPIFolder In Roots
            root.Add(FolderXml(f))
        Next
        Return New XDocument(root)
    End Function

    Private Function FolderXml(ByVal f As MAPIFolder) As XElement
        Dim e As New XElement("Folder",
            New XAttribute("name", f.NameValue),
            New XAttribute("entryId", f.EntryIdValue),
            New XAttribute("itemType", CInt(f.ItemType)))
        If f.CurrentViewName <> "" Then e.Add(New XAttribute("currentView", f.CurrentViewName))
        For Each v As View In f.CustomViews
            v.Dirty = False
            e.Add(New XElement("View", New XAttribute("name", v.NameValue), New XAttribute("type", CInt(v.ViewTypeValue)),
                               New XAttribute("saveOption", CInt(v.SaveOptionValue)), v.XmlValue))
        Next
        For Each it As OutlookItem In f.ItemList
            If it.SavedXml IsNot Nothing Then e.Add(New XElement(it.SavedXml))
        Next
        For Each c As MAPIFolder In f.Children
            e.Add(FolderXml(c))
        Next
        Return e
    End Function

    Private Shared Function Attr(ByVal e As XElement, ByVal name As String) As String
        Dim a As XAttribute = e.Attribute(name)
        If a Is Nothing Then Return ""
        Return a.Value
    End Function

    ''' <summary>Reads the file into the objects of this process. True when missing EntryIDs were made up.</summary>
    Private Function LoadFile(ByVal pending As List(Of PendingAdd)) As Boolean
        Dim fileStamp As String = CurrentStamp()
        Dim doc As XDocument = Nothing
        For attempt As Integer = 1 To 5
            Try
                doc = XDocument.Load(Path)
                Exit For
            Catch ex As Exception When (TypeOf ex Is IOException OrElse TypeOf ex Is System.Xml.XmlException) AndAlso attempt < 5
                Thread.Sleep(30)
                fileStamp = CurrentStamp()
            End Try
        Next
        Dim generated As Boolean = False
        Dim root As XElement = doc.Root
        StoreID = Attr(root, "storeId")
        If StoreID = "" Then
            StoreID = NewId()
            generated = True
        End If
        CurrentFolderId = Attr(root, "currentFolder")
        UserName = Attr(root, "userName")
        UserAddress = Attr(root, "userAddress")
        AddressEntries.Clear()
        Dim book As XElement = root.Element("AddressBook")
        If book IsNot Nothing Then
            For Each ae As XElement In book.Elements("AddressEntry")
                AddressEntries.Add(New String() {Attr(ae, "name"), Attr(ae, "address")})
            Next
        End If

        Dim seenFolders As New HashSet(Of String)
        Dim seenItems As New HashSet(Of String)
        Dim newRoots As New List(Of MAPIFolder)
        For Each fe As XElement In root.Elements("Folder")
            newRoots.Add(LoadFolder(fe, Nothing, seenFolders, seenItems, pending, generated))
        Next
        Roots.Clear()
        Roots.AddRange(newRoots)
        For Each id As String In FoldersById.Keys.ToList()
            If Not seenFolders.Contains(id) Then FoldersById.Remove(id)
        Next
        For Each id As String In ItemsById.Keys.ToList()
            If Not seenItems.Contains(id) Then
                Dim it As OutlookItem = ItemsById(id)
                it.PendingFolder = it.Folder
                it.Folder = Nothing
                it.IsDeleted = True
                ItemsById.Remove(id)
            End If
        Next
        If Roots.Count = 0 Then
            CreateDefault()
            generated = True
        End If
        If Not FoldersById.ContainsKey(CurrentFolderId) Then
            Dim inbox As MAPIFolder = FindDefaultFolder(OlDefaultFolders.olFolderInbox)
            CurrentFolderId = If(inbox Is Nothing, Roots(0).EntryIdValue, inbox.EntryIdValue)
        End If
        stamp = fileStamp
        Return generated
    End Function

    Private Function LoadFolder(ByVal fe As XElement, ByVal parent As MAPIFolder, ByVal seenFolders As HashSet(Of String),
                                ByVal seenItems As HashSet(Of String), ByVal pending As List(Of PendingAdd), ByRef generated As Boolean) As MAPIFolder
        Dim id As String = Attr(fe, "entryId")
        If id = "" Then
            id = NewId()
            generated = True
        End If
        seenFolders.Add(id)
        Dim f As MAPIFolder = Nothing
        If Not FoldersById.TryGetValue(id, f) Then
            f = New Folder(Me, id)
            FoldersById(id) = f
        End If
        f.NameValue = Attr(fe, "name")
        f.ParentFolder = parent
        Dim t As String = Attr(fe, "itemType")
        If t <> "" Then
            f.ItemType = CType(CInt(t), OlItemType)
        Else
            f.ItemType = InferItemType(f.NameValue, parent)
        End If
        f.CurrentViewName = Attr(fe, "currentView")

        Dim views As New List(Of View)
        For Each ve As XElement In fe.Elements("View")
            Dim name As String = Attr(ve, "name")
            Dim v As View = f.CustomViews.FirstOrDefault(Function(x) String.Equals(x.NameValue, name, StringComparison.OrdinalIgnoreCase))
            If v Is Nothing Then v = New View(f, name, False)
            Dim vt As String = Attr(ve, "type")
            v.ViewTypeValue = CType(If(vt = "", 0, CInt(vt)), OlViewType)
            Dim so As String = Attr(ve, "saveOption")
            v.SaveOptionValue = CType(If(so = "", 0, CInt(so)), OlViewSaveOption)
            If Not v.Dirty Then v.XmlValue = ve.Value
            views.Add(v)
        Next
        For Each v As View In f.CustomViews
            If v.Dirty AndAlso Not views.Contains(v) Then views.Add(v)
        Next
        f.CustomViews = views

        Dim before As New HashSet(Of OutlookItem)(f.ItemList)
        Dim list As New List(Of OutlookItem)
        For Each ie As XElement In fe.Elements("Item")
            Dim iid As String = Attr(ie, "entryId")
            If iid = "" Then
                iid = NewId()
                ie.SetAttributeValue("entryId", iid)
                generated = True
            End If
            If seenItems.Contains(iid) Then Continue For
            seenItems.Add(iid)
            Dim cls As String = Attr(ie, "class")
            If cls = "" Then
                cls = DefaultClass(CType(f.ItemType, ItemKind))
                ie.SetAttributeValue("class", cls)
            End If
            Dim kind As ItemKind = KindForClass(cls, CType(f.ItemType, ItemKind))
            Dim it As OutlookItem = Nothing
            ItemsById.TryGetValue(iid, it)
            If it Is Nothing OrElse it.Kind <> kind Then
                it = NewItemObject(kind)
                it.EntryIdValue = iid
                ItemsById(iid) = it
                it.LoadFrom(ie)
            ElseIf Not it.Dirty AndAlso (it.SavedXml Is Nothing OrElse Not XNode.DeepEquals(it.SavedXml, ie)) Then
                it.LoadFrom(ie)
            End If
            it.SavedXml = New XElement(ie)
            it.Folder = f
            it.PendingFolder = Nothing
            it.IsDeleted = False
            list.Add(it)
            If pending IsNot Nothing AndAlso Not before.Contains(it) AndAlso f.ItemsObject IsNot Nothing AndAlso f.ItemsObject.HasItemAddHandlers Then
                pending.Add(New PendingAdd With {.Target = f.ItemsObject, .Item = it})
            End If
        Next
        f.ItemList = list

        Dim kids As New List(Of MAPIFolder)
        For Each ce As XElement In fe.Elements("Folder")
            kids.Add(LoadFolder(ce, f, seenFolders, seenItems, pending, generated))
        Next
        f.Children = kids
        Return f
    End Function

    ''' <summary>A folder without an itemType attribute: by its default-folder name, else as its parent.</summary>
    Private Function InferItemType(ByVal name As String, ByVal parent As MAPIFolder) As OlItemType
        If parent IsNot Nothing AndAlso parent.ParentFolder Is Nothing Then
            For i As Integer = 0 To DefaultFolderTable.GetUpperBound(0)
                If String.Equals(CStr(DefaultFolderTable(i, 1)), name, StringComparison.OrdinalIgnoreCase) Then
                    Return CType(DefaultFolderTable(i, 2), OlItemType)
                End If
            Next
        End If
        If parent IsNot Nothing Then Return parent.ItemType
        Return OlItemType.olMailItem
    End Function

    Private Sub CreateDefault()
        StoreID = NewId()
        If UserName = "" Then UserName = Environment.UserName
        Dim root As MAPIFolder = NewFolder("Personal Folders", OlItemType.olMailItem, Nothing)
        Roots.Add(root)
        For i As Integer = 0 To DefaultFolderTable.GetUpperBound(0)
            root.Children.Add(NewFolder(CStr(DefaultFolderTable(i, 1)), CType(DefaultFolderTable(i, 2), OlItemType), root))
        Next
        CurrentFolderId = FindDefaultFolder(OlDefaultFolders.olFolderInbox).EntryIdValue
    End Sub

    ''' <summary>Makes a folder object (the caller adds it to its parent's children and writes the store).</summary>
    Friend Function NewFolder(ByVal name As String, ByVal type As OlItemType, ByVal parent As MAPIFolder) As MAPIFolder
        Dim f As New Folder(Me, NewId())
        f.NameValue = name
        f.ItemType = type
        f.ParentFolder = parent
        FoldersById(f.EntryIdValue) = f
        Return f
    End Function

    ' ---------------------------------------------------------------- default folders, classes, items

    Friend Function FindDefaultFolder(ByVal which As OlDefaultFolders) As MAPIFolder
        If Roots.Count = 0 Then Return Nothing
        Dim name As String = Nothing
        For i As Integer = 0 To DefaultFolderTable.GetUpperBound(0)
            If CType(DefaultFolderTable(i, 0), OlDefaultFolders) = which Then name = CStr(DefaultFolderTable(i, 1))
        Next
        ' Only the ten default folders listed in DefaultFolderTable are known here, so any other
        ' number, such as olFolderJunk, throws this COMException in this stub, unlike Outlook,
        ' which returns that default folder.
        If name Is Nothing Then Throw New System.Runtime.InteropServices.COMException("The default folder " & CInt(which) & " is not available.")
        Return Roots(0).Children.FirstOrDefault(Function(c) String.Equals(c.NameValue, name, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>The default folder, made when the store has none (call inside Change).</summary>
    Friend Function DefaultFolderLocked(ByVal which As OlDefaultFolders) As MAPIFolder
        Dim f As MAPIFolder = FindDefaultFolder(which)
        If f Is Nothing Then
            For i As Integer = 0 To DefaultFolderTable.GetUpperBound(0)
                If CType(DefaultFolderTable(i, 0), OlDefaultFolders) = which Then
                    f = NewFolder(CStr(DefaultFolderTable(i, 1)), CType(DefaultFolderTable(i, 2), OlItemType), Roots(0))
                    Roots(0).Children.Add(f)
                End If
            Next
        End If
        Return f
    End Function

    ''' <summary>The default folder, made and written when the store has none.</summary>
    Friend Function DefaultFolder(ByVal which As OlDefaultFolders) As MAPIFolder
        Refresh()
        SyncLock Gate
            Dim f As MAPIFolder = FindDefaultFolder(which)
            If f IsNot Nothing Then Return f
        End SyncLock
        Dim made As MAPIFolder = Nothing
        Change(Sub(p) made = DefaultFolderLocked(which))
        Return made
    End Function

    Friend Shared Function DefaultFolderFor(ByVal kind As ItemKind) As OlDefaultFolders
        Select Case kind
            Case ItemKind.Appointment : Return OlDefaultFolders.olFolderCalendar
            Case ItemKind.Contact : Return OlDefaultFolders.olFolderContacts
            Case ItemKind.Task : Return OlDefaultFolders.olFolderTasks
            Case ItemKind.Journal : Return OlDefaultFolders.olFolderJournal
            Case ItemKind.Note : Return OlDefaultFolders.olFolderNotes
            Case ItemKind.Mail : Return OlDefaultFolders.olFolderDrafts
            Case Else : Return OlDefaultFolders.olFolderInbox
        End Select
    End Function

    Friend Shared Function DefaultClass(ByVal kind As ItemKind) As String
        Select Case kind
            Case ItemKind.Appointment : Return "IPM.Appointment"
            Case ItemKind.Contact : Return "IPM.Contact"
            Case ItemKind.Task : Return "IPM.Task"
            Case ItemKind.Journal : Return "IPM.Activity"
            Case ItemKind.Note : Return "IPM.StickyNote"
            Case ItemKind.Post : Return "IPM.Post"
            Case ItemKind.Report : Return "REPORT.IPM.Note.NDR"
            Case Else : Return "IPM.Note"
        End Select
    End Function

    ''' <summary>The item type for a message class ("IPM.Contact.X" is a contact); unknown ones take the folder's.</summary>
    Friend Shared Function KindForClass(ByVal cls As String, ByVal fallback As ItemKind) As ItemKind
        Dim u As String = cls.ToUpperInvariant()
        If u.StartsWith("REPORT.") Then Return ItemKind.Report
        ' The table has no meeting or distribution-list classes, so "IPM.Schedule.Meeting.Request"
        ' or "IPM.DistList" takes the fallback kind (the folder's type, e.g. a ContactItem in
        ' Contacts), unlike Outlook, which gives a MeetingItem or a DistListItem.
        Dim table As Object(,) = {{"IPM.NOTE", ItemKind.Mail}, {"IPM.POST", ItemKind.Post}, {"IPM.CONTACT", ItemKind.Contact},
                                  {"IPM.APPOINTMENT", ItemKind.Appointment}, {"IPM.TASK", ItemKind.Task},
                                  {"IPM.ACTIVITY", ItemKind.Journal}, {"IPM.STICKYNOTE", ItemKind.Note}}
        For i As Integer = 0 To table.GetUpperBound(0)
            Dim c As String = CStr(table(i, 0))
            If u = c OrElse u.StartsWith(c & ".") Then Return CType(table(i, 1), ItemKind)
        Next
        Return fallback
    End Function

    Friend Function NewItemObject(ByVal kind As ItemKind) As OutlookItem
        Dim it As OutlookItem
        Select Case kind
            Case ItemKind.Appointment : it = New AppointmentItem()
            Case ItemKind.Contact : it = New ContactItem()
            Case ItemKind.Task : it = New TaskItem()
            Case ItemKind.Journal : it = New JournalItem()
            Case ItemKind.Note : it = New NoteItem()
            Case ItemKind.Post : it = New PostItem()
            Case ItemKind.Report : it = New ReportItem()
            Case Else : it = New MailItem()
        End Select
        it.Store = Me
        Return it
    End Function

    ''' <summary>A new, unsaved item of the given class; Save puts it into the given folder.</summary>
    Friend Function CreateUnsaved(ByVal cls As String, ByVal fallback As ItemKind, ByVal target As MAPIFolder) As OutlookItem
        Dim it As OutlookItem = NewItemObject(KindForClass(cls, fallback))
        it.Props("MessageClass") = cls
        it.PendingFolder = target
        Return it
    End Function

    ''' <summary>Moves the mail waiting in the Outbox to Sent Items.</summary>
    Friend Sub DeliverNow()
        Change(Sub(p)
                   Dim outbox As MAPIFolder = FindDefaultFolder(OlDefaultFolders.olFolderOutbox)
                   If outbox Is Nothing Then Return
                   Dim sent As MAPIFolder = DefaultFolderLocked(OlDefaultFolders.olFolderSentMail)
                   For Each it As OutlookItem In outbox.ItemList.ToList()
                       it.Props("SentOn") = DateTime.Now
                       it.CommitTo(sent, p)
                   Next
               End Sub)
    End Sub

    ''' <summary>The folder dialog (owner: a Form or Nothing); the chosen folder, or Nothing when cancelled.</summary>
    Friend Function PickFolder(ByVal owner As Object, ByVal initial As MAPIFolder) As MAPIFolder
        Using dlg As New PickFolderDialog([NameSpace], initial)
            Dim result As Windows.Forms.DialogResult
            If TypeOf owner Is Windows.Forms.IWin32Window Then
                result = dlg.ShowDialog(CType(owner, Windows.Forms.IWin32Window))
            Else
                result = dlg.ShowDialog()
            End If
            If result <> Windows.Forms.DialogResult.OK Then Return Nothing
            Return dlg.Chosen
        End Using
    End Function

    ' ---------------------------------------------------------------- events

    Private Function AnyListeners() As Boolean
        SyncLock Gate
            For Each f As MAPIFolder In FoldersById.Values
                If f.ItemsObject IsNot Nothing AndAlso f.ItemsObject.HasItemAddHandlers Then Return True
            Next
        End SyncLock
        Return False
    End Function

    ''' <summary>About once a second: looks for changes made by other processes while someone listens to ItemAdd.</summary>
    Private Sub Poll(ByVal state As Object)
        Try
            If Not AnyListeners() Then Return
            Dim ctx As SynchronizationContext = context
            If ctx Is Nothing Then
                Refresh(True)
            ElseIf Interlocked.Exchange(pollPosted, 1) = 0 Then
                ctx.Post(Sub(o)
                             Interlocked.Exchange(pollPosted, 0)
                             Try
                                 Refresh(True)
                             Catch ex As Exception
                                 Console.Error.WriteLine("Outlook stand-in: " & ex.Message)
                             End Try
                         End Sub, Nothing)
            End If
        Catch ex As Exception
            Console.Error.WriteLine("Outlook stand-in: " & ex.Message)
        End Try
    End Sub

    ''' <summary>Raises ItemAdd: on the captured context's thread (posted), or here when there is none.</summary>
    Private Sub Raise(ByVal pending As List(Of PendingAdd), ByVal direct As Boolean)
        If pending.Count = 0 Then Return
        Dim ctx As SynchronizationContext = context
        If direct OrElse ctx Is Nothing Then
            For Each p As PendingAdd In pending
                p.Target.RaiseItemAdd(p.Item)
            Next
        Else
            ctx.Post(Sub(o)
                         For Each p As PendingAdd In pending
                             p.Target.RaiseItemAdd(p.Item)
                         Next
                     End Sub, Nothing)
        End If
    End Sub

    ' ---------------------------------------------------------------- value helpers

    Friend Shared ReadOnly EmptyDate As New DateTime(4501, 1, 1)

    Friend Shared Function FormatValue(ByVal v As Object) As String
        If v Is Nothing Then Return ""
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture)
        If TypeOf v Is Boolean Then Return If(CBool(v), "true", "false")
        If TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        Return v.ToString()
    End Function

    ''' <summary>Kind letters: S text, D date, I integer, N number, B yes/no, O object (not stored).</summary>
    Friend Shared Function ParseValue(ByVal s As String, ByVal kind As Char) As Object
        Select Case kind
            Case "D"c
                Dim d As DateTime
                If DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
                Return EmptyDate
            Case "I"c
                Dim i As Double
                If Double.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, i) Then Return CInt(i)
                Return 0
            Case "N"c
                Dim n As Double
                If Double.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, n) Then Return n
                Return 0.0
            Case "B"c
                Dim t As String = s.Trim().ToLowerInvariant()
                Return t = "true" OrElse t = "1" OrElse t = "yes" OrElse t = "-1"
            Case Else
                Return s
        End Select
    End Function

    Friend Shared Function ConvertTo(ByVal v As Object, ByVal kind As Char) As Object
        Select Case kind
            Case "D"c : Return CDate(v)
            Case "I"c : Return CInt(v)
            Case "N"c : Return CDbl(v)
            Case "B"c : Return CBool(v)
            Case Else : Return CStr(v)
        End Select
    End Function

    Friend Shared Function EmptyValue(ByVal kind As Char) As Object
        Select Case kind
            Case "D"c : Return EmptyDate
            Case "I"c : Return 0
            Case "N"c : Return 0.0
            Case "B"c : Return False
            Case Else : Return ""
        End Select
    End Function

    Friend Shared Function KindOfUserType(ByVal t As OlUserPropertyType) As Char
        Select Case t
            Case OlUserPropertyType.olDateTime : Return "D"c
            Case OlUserPropertyType.olYesNo : Return "B"c
            Case OlUserPropertyType.olInteger, OlUserPropertyType.olDuration : Return "I"c
            ' olCurrency is kept as a Double in this stub, so Value returns a Double, unlike
            ' Outlook, whose currency property comes through interop as a Decimal.
            Case OlUserPropertyType.olNumber, OlUserPropertyType.olCurrency, OlUserPropertyType.olPercent : Return "N"c
            Case Else : Return "S"c
        End Select
    End Function
End Class
