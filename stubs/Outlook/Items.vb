' Stands in for: Outlook's item types MailItem, PostItem, ContactItem, AppointmentItem, TaskItem,
' JournalItem, NoteItem and ReportItem (Microsoft.Office.Interop.Outlook), with the properties the
' project reads and writes (early or late bound) and those ItemProperties lists for each type. A
' property never set reads as its empty value: "" / 0 / #1/1/4501# / False, as in Outlook.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

''' <summary>A built-in property: name, Outlook type, and kind letter (see Store.ParseValue).</summary>
Friend Class PropDef
    Friend ReadOnly Name As String
    Friend ReadOnly Type As OlUserPropertyType
    Friend ReadOnly Kind As Char

    Friend Sub New(ByVal n As String, ByVal t As Integer, ByVal k As Char)
        Name = n
        Type = CType(t, OlUserPropertyType)
        Kind = k
    End Sub
End Class

''' <summary>What every item type has: the common properties, collections and methods.</summary>
Public MustInherit Class OutlookItem
    Friend Store As Store
    Friend EntryIdValue As String = ""
    Friend Folder As MAPIFolder
    Friend PendingFolder As MAPIFolder
    ''' <summary>Changed here since the last save; a reload leaves it as it is.</summary>
    Friend Dirty As Boolean
    Friend IsDeleted As Boolean
    ''' <summary>The item as last saved or read, as written to the store file.</summary>
    Friend SavedXml As XElement
    Friend ReadOnly Props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Friend ReadOnly UserProps As New List(Of UserProperty)
    Friend ReadOnly AttachmentList As New List(Of Attachment)
    Private userPropertiesObject As UserProperties
    Private attachmentsObject As Attachments

    Friend MustOverride ReadOnly Property Kind As ItemKind
    ''' <summary>The built-in properties of this type beyond the common ones, in ItemProperties order.</summary>
    Friend MustOverride ReadOnly Property Defs As PropDef()

    Friend Shared ReadOnly CommonDefs As PropDef() = {
        New PropDef("Subject", 1, "S"c), New PropDef("Body", 1, "S"c), New PropDef("CreationTime", 5, "D"c),
        New PropDef("LastModificationTime", 5, "D"c), New PropDef("MessageClass", 1, "S"c), New PropDef("EntryID", 1, "S"c),
        New PropDef("Categories", 11, "S"c), New PropDef("Importance", 20, "I"c),
        New PropDef("Sensitivity", 20, "I"c), New PropDef("BillingInformation", 1, "S"c),
        New PropDef("Companies", 1, "S"c), New PropDef("Mileage", 1, "S"c), New PropDef("UnRead", 6, "B"c)}

    Private Shared ReadOnly DefCache As New Dictionary(Of Type, List(Of PropDef))

    ''' <summary>All built-in properties that ItemProperties lists for this item, in order.</summary>
    Friend Function AllDefs() As List(Of PropDef)
        SyncLock DefCache
            Dim l As List(Of PropDef) = Nothing
            If Not DefCache.TryGetValue(Me.GetType(), l) Then
                l = New List(Of PropDef)(CommonDefs)
                l.AddRange(Defs)
                l.Add(New PropDef("Attachments", 0, "O"c))
                DefCache(Me.GetType()) = l
            End If
            Return l
        End SyncLock
    End Function

    Friend Function FindDef(ByVal name As String) As PropDef
        Return AllDefs().FirstOrDefault(Function(d) String.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function KindOf(ByVal name As String) As Char
        Dim d As PropDef = FindDef(name)
        If d Is Nothing OrElse d.Kind = "O"c Then Return "S"c
        Return d.Kind
    End Function

    ' ---------------------------------------------------------------- stored values

    Friend Function GetValue(ByVal name As String) As Object
        Store.Refresh()
        SyncLock Store.Gate
            Dim v As Object = Nothing
            If Props.TryGetValue(name, v) Then Return v
        End SyncLock
        Return Store.EmptyValue(KindOf(name))
    End Function

    Friend Sub SetValue(ByVal name As String, ByVal value As Object)
        Dim k As Char = KindOf(name)
        SyncLock Store.Gate
            If value Is Nothing Then
                Props.Remove(name)
            Else
                Props(name) = Store.ConvertTo(value, k)
            End If
            Dirty = True
        End SyncLock
    End Sub

    Private Function Has(ByVal name As String) As Boolean
        Store.Refresh()
        SyncLock Store.Gate
            Return Props.ContainsKey(name)
        End SyncLock
    End Function

    ''' <summary>A built-in property by name, through the typed member when there is one (ItemProperty.Value).</summary>
    Friend Function GetByName(ByVal name As String) As Object
        Dim pi As PropertyInfo = FindMember(name)
        If pi IsNot Nothing Then Return pi.GetValue(Me, Nothing)
        Return GetValue(name)
    End Function

    Friend Sub SetByName(ByVal name As String, ByVal value As Object)
        Dim pi As PropertyInfo = FindMember(name)
        If pi Is Nothing Then
            SetValue(name, value)
        ElseIf Not pi.CanWrite Then
            Throw New COMException("The property " & name & " is read-only.")
        Else
            pi.SetValue(Me, Microsoft.VisualBasic.CompilerServices.Conversions.ChangeType(value, pi.PropertyType), Nothing)
        End If
    End Sub

    Private Function FindMember(ByVal name As String) As PropertyInfo
        For Each pi As PropertyInfo In Me.GetType().GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            If String.Equals(pi.Name, name, StringComparison.OrdinalIgnoreCase) AndAlso pi.GetIndexParameters().Length = 0 Then Return pi
        Next
        Return Nothing
    End Function

    ' ---------------------------------------------------------------- body text and HTML

    Friend Shared Function TextToHtml(ByVal text As String) As String
        Return "<html><body>" & Net.WebUtility.HtmlEncode(text).Replace(vbCrLf, "<br>").Replace(vbLf, "<br>") & "</body></html>"
    End Function

    Friend Shared Function HtmlToText(ByVal html As String) As String
        Dim s As String = Regex.Replace(html, "<(head|style|script)[^>]*>.*?</\1>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        s = Regex.Replace(s, "<br\s*/?>|</p>|</div>|</tr>", vbCrLf, RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "<[^>]*>", "")
        Return Net.WebUtility.HtmlDecode(s).Trim()
    End Function

    ''' <summary>The HTML body: as set, or made from the plain body.</summary>
    Friend Function GetHtml() As String
        If Has("HTMLBody") Then Return CStr(GetValue("HTMLBody"))
        Dim b As String = Body
        If b = "" Then Return ""
        Return TextToHtml(b)
    End Function

    ''' <summary>Sets the HTML body; the plain body follows, and the format becomes HTML.</summary>
    Friend Sub SetHtml(ByVal html As String)
        SyncLock Store.Gate
            Props("HTMLBody") = If(html, "")
            Props("Body") = HtmlToText(If(html, ""))
            Props("BodyFormat") = CInt(OlBodyFormat.olFormatHTML)
            Dirty = True
        End SyncLock
    End Sub

    ' ---------------------------------------------------------------- common properties

    Public Overridable Property Subject As String
        Get
            Return CStr(GetValue("Subject"))
        End Get
        Set(ByVal value As String)
            SetValue("Subject", value)
        End Set
    End Property

    ''' <summary>The plain body; on an item with an HTML body, setting it replaces the HTML too.</summary>
    Public Property Body As String
        Get
            If Not Has("Body") AndAlso Has("HTMLBody") Then Return HtmlToText(CStr(GetValue("HTMLBody")))
            Return CStr(GetValue("Body"))
        End Get
        Set(ByVal value As String)
            SyncLock Store.Gate
                Props("Body") = If(value, "")
                If Props.ContainsKey("HTMLBody") Then Props("HTMLBody") = TextToHtml(If(value, ""))
                Dirty = True
            End SyncLock
        End Set
    End Property

    Public ReadOnly Property CreationTime As Date
        Get
            Return CDate(GetValue("CreationTime"))
        End Get
    End Property

    Public ReadOnly Property LastModificationTime As Date
        Get
            Return CDate(GetValue("LastModificationTime"))
        End Get
    End Property

    Public Property MessageClass As String
        Get
            Return CStr(GetValue("MessageClass"))
        End Get
        Set(ByVal value As String)
            SetValue("MessageClass", value)
        End Set
    End Property

    ''' <summary>"" until the item is saved.</summary>
    Public ReadOnly Property EntryID As String
        Get
            Return EntryIdValue
        End Get
    End Property

    ''' <summary>The folder holding the item (for an unsaved item: the folder Save will use).</summary>
    Public ReadOnly Property Parent As Object
        Get
            Store.Refresh()
            If Folder IsNot Nothing Then Return Folder
            Return PendingFolder
        End Get
    End Property

    Public ReadOnly Property Attachments As Attachments
        Get
            If attachmentsObject Is Nothing Then attachmentsObject = New Attachments(Me)
            Return attachmentsObject
        End Get
    End Property

    Public ReadOnly Property UserProperties As UserProperties
        Get
            If userPropertiesObject Is Nothing Then userPropertiesObject = New UserProperties(Me)
            Return userPropertiesObject
        End Get
    End Property

    ''' <summary>The built-in properties of the type, then the item's user properties (Item: 0-based or name).</summary>
    Public ReadOnly Property ItemProperties As ItemProperties
        Get
            Return New ItemProperties(Me)
        End Get
    End Property

    ' ---------------------------------------------------------------- saving, reading back

    Friend Function ToXml() As XElement
        SyncLock Store.Gate
            Dim e As New XElement("Item", New XAttribute("entryId", EntryIdValue), New XAttribute("class", CStr(GetValue("MessageClass"))))
            For Each kv As KeyValuePair(Of String, Object) In Props
                If Not String.Equals(kv.Key, "MessageClass", StringComparison.OrdinalIgnoreCase) Then
                    e.Add(New XElement(kv.Key, Store.FormatValue(kv.Value)))
                End If
            Next
            For Each u As UserProperty In UserProps
                e.Add(New XElement("UserProperty", New XAttribute("name", u.NameValue), New XAttribute("type", CInt(u.TypeValue)), Store.FormatValue(u.ValueRaw)))
            Next
            For Each a As Attachment In AttachmentList
                Dim ae As New XElement("Attachment", New XAttribute("fileName", a.FileNameValue), Convert.ToBase64String(a.Data))
                If a.ContentId <> "" Then ae.Add(New XAttribute("contentId", a.ContentId))
                e.Add(ae)
            Next
            Return e
        End SyncLock
    End Function

    Friend Sub LoadFrom(ByVal e As XElement)
        Props.Clear()
        Dim cls As XAttribute = e.Attribute("class")
        Props("MessageClass") = If(cls Is Nothing, Store.DefaultClass(Kind), cls.Value)
        Dim users As New List(Of UserProperty)
        Dim atts As New List(Of Attachment)
        For Each c As XElement In e.Elements()
            Select Case c.Name.LocalName
                Case "UserProperty"
                    Dim n As String = If(c.Attribute("name") Is Nothing, "", c.Attribute("name").Value)
                    Dim t As OlUserPropertyType = OlUserPropertyType.olText
                    If c.Attribute("type") IsNot Nothing Then t = CType(CInt(c.Attribute("type").Value), OlUserPropertyType)
                    Dim u As UserProperty = UserProps.FirstOrDefault(Function(x) String.Equals(x.NameValue, n, StringComparison.OrdinalIgnoreCase))
                    If u Is Nothing Then u = New UserProperty(Me, n, t)
                    u.TypeValue = t
                    u.ValueRaw = Store.ParseValue(c.Value, Store.KindOfUserType(t))
                    users.Add(u)
                Case "Attachment"
                    Dim fn As String = If(c.Attribute("fileName") Is Nothing, "attachment", c.Attribute("fileName").Value)
                    Dim cid As String = If(c.Attribute("contentId") Is Nothing, "", c.Attribute("contentId").Value)
                    atts.Add(New Attachment(Me, fn, cid, Convert.FromBase64String(c.Value)))
                Case Else
                    Props(c.Name.LocalName) = Store.ParseValue(c.Value, KindOf(c.Name.LocalName))
            End Select
        Next
        UserProps.Clear()
        UserProps.AddRange(users)
        AttachmentList.Clear()
        AttachmentList.AddRange(atts)
        Dirty = False
    End Sub

    ''' <summary>Puts the item (as it is now) into the folder and records it as saved (inside Store.Change).</summary>
    Friend Sub CommitTo(ByVal target As MAPIFolder, ByVal pending As List(Of PendingAdd))
        Dim arriving As Boolean = Folder IsNot target
        Dim now As DateTime = DateTime.Now
        now = now.AddTicks(-(now.Ticks Mod TimeSpan.TicksPerSecond))
        If EntryIdValue = "" Then EntryIdValue = Store.NewId()
        If Not Props.ContainsKey("CreationTime") Then Props("CreationTime") = now
        Props("LastModificationTime") = now
        If arriving Then
            If Folder IsNot Nothing Then Folder.ItemList.Remove(Me)
            target.ItemList.Add(Me)
            If target.ItemsObject IsNot Nothing AndAlso target.ItemsObject.HasItemAddHandlers Then
                pending.Add(New PendingAdd With {.Target = target.ItemsObject, .Item = Me})
            End If
        End If
        Folder = target
        PendingFolder = Nothing
        IsDeleted = False
        Store.ItemsById(EntryIdValue) = Me
        SavedXml = ToXml()
        Dirty = False
    End Sub

    Friend Function SaveTargetLocked() As MAPIFolder
        If Folder IsNot Nothing Then Return Folder
        If PendingFolder IsNot Nothing AndAlso Store.FoldersById.ContainsKey(PendingFolder.EntryIdValue) Then Return PendingFolder
        Return Store.DefaultFolderLocked(Store.DefaultFolderFor(Kind))
    End Function

    ''' <summary>Writes the item to the store; a new item goes to its folder (CreateItem: the default folder of its type).</summary>
    Public Sub Save()
        Store.Change(Sub(p) CommitTo(SaveTargetLocked(), p))
    End Sub

    ''' <summary>Moves the item to Deleted Items; in Deleted Items (or unsaved) it is gone for good.</summary>
    Public Sub Delete()
        Store.Inspectors.CloseFor(Me)
        If EntryIdValue = "" OrElse IsDeleted Then
            IsDeleted = True
            Return
        End If
        Store.Change(Sub(p)
                         If IsDeleted Then Return
                         Dim bin As MAPIFolder = Store.DefaultFolderLocked(OlDefaultFolders.olFolderDeletedItems)
                         If Folder Is bin Then
                             Folder.ItemList.Remove(Me)
                             Store.ItemsById.Remove(EntryIdValue)
                             PendingFolder = Folder
                             Folder = Nothing
                             IsDeleted = True
                         Else
                             If Dirty AndAlso SavedXml IsNot Nothing Then LoadFrom(SavedXml)
                             CommitTo(bin, p)
                         End If
                     End Sub)
    End Sub

    ''' <summary>A saved copy in the same folder.</summary>
    Public Function Copy() As Object
        Dim c As OutlookItem = Store.NewItemObject(Kind)
        SyncLock Store.Gate
            For Each kv As KeyValuePair(Of String, Object) In Props
                If Not String.Equals(kv.Key, "CreationTime", StringComparison.OrdinalIgnoreCase) Then c.Props(kv.Key) = kv.Value
            Next
            For Each u As UserProperty In UserProps
                Dim cu As New UserProperty(c, u.NameValue, u.TypeValue)
                cu.ValueRaw = u.ValueRaw
                c.UserProps.Add(cu)
            Next
            For Each a As Attachment In AttachmentList
                c.AttachmentList.Add(New Attachment(c, a.FileNameValue, a.ContentId, a.Data))
            Next
        End SyncLock
        Store.Change(Sub(p) c.CommitTo(SaveTargetLocked(), p))
        Return c
    End Function

    ''' <summary>Moves (and saves) the item; returns it (same object, same EntryID).</summary>
    Public Function Move(ByVal DestFldr As MAPIFolder) As Object
        Store.Change(Sub(p) CommitTo(DestFldr, p))
        Return Me
    End Function

    ''' <summary>Closes the item's inspector; olSave/olPromptForSave save changes, olDiscard drops them.</summary>
    Public Sub Close(ByVal SaveMode As OlInspectorClose)
        If SaveMode = OlInspectorClose.olDiscard Then
            SyncLock Store.Gate
                If Dirty AndAlso SavedXml IsNot Nothing Then LoadFrom(SavedXml)
            End SyncLock
        ElseIf Dirty OrElse EntryIdValue = "" Then
            Save()
        End If
        Store.Inspectors.CloseFor(Me)
    End Sub

    ''' <summary>Opens the item in an inspector (Application.ActiveInspector; Inspectors.NewInspector).</summary>
    Public Sub Display(Optional ByVal Modal As Object = Nothing)
        ' The Modal argument is ignored in this stub, and the item is only passed to
        ' Store.Inspectors.Show. In Outlook, Modal True opens a modal inspector and the call
        ' blocks until it closes.
        Store.Inspectors.Show(Me)
    End Sub

    ''' <summary>Writes the item to a file: olTXT/olRTF/olDoc as text, olHTML as HTML, the rest (olMSG) as the item's store XML.</summary>
    Public Sub SaveAs(ByVal Path As String, Optional ByVal Type As Object = Nothing)
        Dim t As OlSaveAsType = OlSaveAsType.olMSG
        If Type IsNot Nothing AndAlso Not TypeOf Type Is System.Reflection.Missing Then t = CType(CInt(Type), OlSaveAsType)
        ' Only olTXT and olHTML produce Outlook's kind of output here. olRTF and olDoc write the
        ' same "Subject:" line and plain body instead of Rich Text or Word content. olMSG and
        ' every other type write the item's store XML from ToXml rather than an Outlook .msg file.
        Select Case t
            Case OlSaveAsType.olTXT, OlSaveAsType.olRTF, OlSaveAsType.olDoc
                File.WriteAllText(Path, "Subject: " & Subject & vbCrLf & vbCrLf & Body)
            Case OlSaveAsType.olHTML
                File.WriteAllText(Path, GetHtml())
            Case Else
                ToXml().Save(Path)
        End Select
    End Sub
End Class

Public Class MailItem
    Inherits OutlookItem

    Friend Overrides ReadOnly Property Kind As ItemKind
        Get
            Return ItemKind.Mail
        End Get
    End Property

    Private Shared ReadOnly MyDefs As PropDef() = {
        New PropDef("To", 1, "S"c), New PropDef("CC", 1, "S"c), New PropDef("BCC", 1, "S"c),
        New PropDef("SenderName", 1, "S"c), New PropDef("SenderEmailAddress", 1, "S"c),
        New PropDef("SentOn", 5, "D"c), New PropDef("ReceivedTime", 5, "D"c), New PropDef("FlagRequest", 1, "S"c),
        New PropDef("FlagDueBy", 5, "D"c), New PropDef("FlagIcon", 20, "I"c),
        New PropDef("ReadReceiptRequested", 6, "B"c), New PropDef("ReplyRecipientNames", 1, "S"c),
        New PropDef("ConversationTopic", 1, "S"c), New PropDef("DownloadState", 20, "I"c),
        New PropDef("ExpiryTime", 5, "D"c), New PropDef("DeferredDeliveryTime", 5, "D"c),
        New PropDef("HTMLBody", 1, "S"c), New PropDef("BodyFormat", 20, "I"c), New PropDef("FlagStatus", 20, "I"c),
        New PropDef("Recipients", 0, "O"c)}

    Friend Overrides ReadOnly Property Defs As PropDef()
        Get
            Return MyDefs
        End Get
    End Property

    Public Property [To] As String
        Get
            Return CType(GetValue("To"), String)
        End Get
        Set(ByVal value As String)
            SetValue("To", value)
        End Set
    End Property

    Public Property FlagRequest As String
        Get
            Return CType(GetValue("FlagRequest"), String)
        End Get
        Set(ByVal value As String)
            SetValue("FlagRequest", value)
        End Set
    End Property

    Public Property HTMLBody As String
        Get
            Return GetHtml()
        End Get
        Set(ByVal value As String)
            SetHtml(value)
        End Set
    End Property

    Public Property BodyFormat As OlBodyFormat
        Get
            Return BodyFormatOf(Me)
        End Get
        Set(ByVal value As OlBodyFormat)
            SetBodyFormat(Me, value)
        End Set
    End Property

    Public Property FlagStatus As OlFlagStatus
        Get
            Return CType(GetValue("FlagStatus"), OlFlagStatus)
        End Get
        Set(ByVal value As OlFlagStatus)
            SetValue("FlagStatus", CInt(value))
        End Set
    End Property

    ''' <summary>Read from To, CC and BCC.</summary>
    Public ReadOnly Property Recipients As Recipients
        Get
            Return New Recipients(Store, [To], CStr(GetValue("CC")), CStr(GetValue("BCC")))
        End Get
    End Property

    ''' <summary>Sends the mail: it goes to Sent Items with its recipients (To/CC/BCC must not all be empty). A sent mail is not sent again.</summary>
    Public Sub Send()
        If Trim([To] & CStr(GetValue("CC")) & CStr(GetValue("BCC"))) = "" Then Throw New COMException("Outlook does not recognize one or more names.")
        If Props.ContainsKey("SentOn") Then Throw New COMException("The item has been moved or deleted.")
        ' Nothing is transmitted in this stub. The mail is stamped with SentOn and a sender, then
        ' committed directly to Sent Items inside Store.Change. Outlook instead queues it in the
        ' Outbox and hands it to a mail transport before it reaches Sent Items.
        Store.Change(Sub(p)
                         Dim now As DateTime = DateTime.Now
                         Props("SentOn") = now.AddTicks(-(now.Ticks Mod TimeSpan.TicksPerSecond))
                         If Not Props.ContainsKey("SenderName") Then Props("SenderName") = Store.UserName
                         If Not Props.ContainsKey("SenderEmailAddress") Then Props("SenderEmailAddress") = Store.UserAddress
                         CommitTo(Store.DefaultFolderLocked(OlDefaultFolders.olFolderSentMail), p)
                     End Sub)
        Store.Inspectors.CloseFor(Me)
    End Sub

    Friend Shared Function BodyFormatOf(ByVal it As OutlookItem) As OlBodyFormat
        Dim v As Object = Nothing
        it.Store.Refresh()
        SyncLock it.Store.Gate
            If it.Props.TryGetValue("BodyFormat", v) Then Return CType(CInt(v), OlBodyFormat)
            If it.Props.ContainsKey("HTMLBody") Then Return OlBodyFormat.olFormatHTML
        End SyncLock
        Return OlBodyFormat.olFormatPlain
    End Function

    Friend Shared Sub SetBodyFormat(ByVal it As OutlookItem, ByVal value As OlBodyFormat)
        Dim b As String = it.Body
        SyncLock it.Store.Gate
            it.Props("BodyFormat") = CInt(value)
            If value = OlBodyFormat.olFormatHTML Then
                If Not it.Props.ContainsKey("HTMLBody") Then it.Props("HTMLBody") = TextToHtml(b)
            Else
                it.Props.Remove("HTMLBody")
                it.Props("Body") = b
            End If
            it.Dirty = True
        End SyncLock
    End Sub
End Class

Public Class PostItem
    Inherits OutlookItem

    Friend Overrides ReadOnly Property Kind As ItemKind
        Get
            Return ItemKind.Post
        End Get
    End Property

    Private Shared ReadOnly MyDefs As PropDef() = {
        New PropDef("SenderName", 1, "S"c), New PropDef("SenderEmailAddress", 1, "S"c),
        New PropDef("SentOn", 5, "D"c), New PropDef("ReceivedTime", 5, "D"c), New PropDef("ExpiryTime", 5, "D"c),
        New PropDef("ConversationTopic", 1, "S"c),
        New PropDef("HTMLBody", 1, "S"c), New PropDef("BodyFormat", 20, "I"c)}

    Friend Overrides ReadOnly Property Defs As PropDef()
        Get
            Return MyDefs
        End Get
    End Property

    Public Property HTMLBody As String
        Get
            Return GetHtml()
        End Get
        Set(ByVal value As String)
            SetHtml(value)
        End Set
    End Property

    Public Property BodyFormat As OlBodyFormat
        Get
            Return MailItem.BodyFormatOf(Me)
        End Get
        Set(ByVal value As OlBodyFormat)
            MailItem.SetBodyFormat(Me, value)
        End Set
    End Property
End Class

Public Class ContactItem
    Inherits OutlookItem

    Friend Overrides ReadOnly Property Kind As ItemKind
        Get
            Return ItemKind.Contact
        End Get
    End Property

    Private Shared ReadOnly MyDefs As PropDef() = {
        New PropDef("FullName", 1, "S"c),
        New PropDef("FirstName", 1, "S"c), New PropDef("MiddleName", 1, "S"c), New PropDef("LastName", 1, "S"c),
        New PropDef("Title", 1, "S"c), New PropDef("Suffix", 1, "S"c), New PropDef("NickName", 1, "S"c),
        New PropDef("FileAs", 1, "S"c), New PropDef("CompanyName", 1, "S"c), New PropDef("Department", 1, "S"c),
        New PropDef("JobTitle", 1, "S"c), New PropDef("OfficeLocation", 1, "S"c),
        New PropDef("ManagerName", 1, "S"c), New PropDef("AssistantName", 1, "S"c),
        New PropDef("Profession", 1, "S"c), New PropDef("Gender", 20, "I"c), New PropDef("Spouse", 1, "S"c),
        New PropDef("Children", 1, "S"c), New PropDef("Email1Address", 1, "S"c),
        New PropDef("Email1DisplayName", 1, "S"c), New PropDef("Email2Address", 1, "S"c),
        New PropDef("Email3Address", 1, "S"c), New PropDef("IMAddress", 1, "S"c),
        New PropDef("BusinessTelephoneNumber", 1, "S"c), New PropDef("HomeTelephoneNumber", 1, "S"c),
        New PropDef("MobileTelephoneNumber", 1, "S"c), New PropDef("BusinessFaxNumber", 1, "S"c),
        New PropDef("PagerNumber", 1, "S"c), New PropDef("BusinessAddress", 1, "S"c),
        New PropDef("BusinessAddressStreet", 1, "S"c), New PropDef("BusinessAddressCity", 1, "S"c),
        New PropDef("BusinessAddressState", 1, "S"c), New PropDef("BusinessAddressPostalCode", 1, "S"c),
        New PropDef("BusinessAddressCountry", 1, "S"c), New PropDef("HomeAddress", 1, "S"c),
        New PropDef("HomeAddressStreet", 1, "S"c), New PropDef("HomeAddressCity", 1, "S"c),
        New PropDef("HomeAddressState", 1, "S"c), New PropDef("HomeAddressPostalCode", 1, "S"c),
        New PropDef("HomeAddressCountry", 1, "S"c), New PropDef("SelectedMailingAddress", 20, "I"c),
        New PropDef("WebPage", 1, "S"c), New PropDef("Birthday", 5, "D"c), New PropDef("Anniversary", 5, "D"c)}

    Friend Overrides ReadOnly Property Defs As PropDef()
        Get
            Return MyDefs
        End Get
    End Property

    ''' <summary>As set, else made from FirstName, MiddleName and LastName.</summary>
    Public Property FullName As String
        Get
            Dim v As String = CStr(GetValue("FullName"))
            If v <> "" Then Return v
            Return Regex.Replace(CStr(GetValue("FirstName")) & " " & CStr(GetValue("MiddleName")) & " " & CStr(GetValue("LastName")), "\s+", " ").Trim()
        End Get
        Set(ByVal value As String)
            ' Here setting FullName only stores the string and leaves FirstName, MiddleName and
            ' LastName unchanged. Outlook instead splits an assigned full name into those name
            ' parts.
            SetValue("FullName", value)
        End Set
    End Property

    ''' <summary>As set, else the FullName.</summary>
    Public Overrides Property Subject As String
        Get
            Dim v As String = MyBase.Subject
            If v <> "" Then Return v
            Return FullName
        End Get
        Set(ByVal value As String)
            MyBase.Subject = value
        End Set
    End Property

    Public Property Email1Address As String
        Get
            Return CType(GetValue("Email1Address"), String)
        End Get
        Set(ByVal value As String)
            SetValue("Email1Address", value)
        End Set
    End Property

End Class

Public Class AppointmentItem
    Inherits OutlookItem

    Friend Overrides ReadOnly Property Kind As ItemKind
        Get
            Return ItemKind.Appointment
        End Get
    End Property

    Private Shared ReadOnly MyDefs As PropDef() = {
        New PropDef("Start", 5, "D"c), New PropDef("End", 5, "D"c), New PropDef("Location", 1, "S"c),
        New PropDef("Duration", 7, "I"c), New PropDef("AllDayEvent", 6, "B"c), New PropDef("BusyStatus", 20, "I"c),
        New PropDef("Organizer", 1, "S"c), New PropDef("RequiredAttendees", 1, "S"c),
        New PropDef("OptionalAttendees", 1, "S"c), New PropDef("Resources", 1, "S"c),
        New PropDef("ReminderSet", 6, "B"c), New PropDef("ReminderMinutesBeforeStart", 20, "I"c),
        New PropDef("IsRecurring", 6, "B"c), New PropDef("MeetingStatus", 20, "I"c),
        New PropDef("ResponseStatus", 20, "I"c), New PropDef("RecurrenceState", 20, "I"c),
        New PropDef("Recipients", 0, "O"c)}

    Friend Overrides ReadOnly Property Defs As PropDef()
        Get
            Return MyDefs
        End Get
    End Property

    ''' <summary>Read from RequiredAttendees, OptionalAttendees and Resources.</summary>
    Public ReadOnly Property Recipients As Recipients
        Get
            Return New Recipients(Store, CStr(GetValue("RequiredAttendees")), CStr(GetValue("OptionalAttendees")), CStr(GetValue("Resources")))
        End Get
    End Property
End Class

Public Class TaskItem
    Inherits OutlookItem

    Friend Overrides ReadOnly Property Kind As ItemKind
        Get
            Return ItemKind.Task
        End Get
    End Property

    Private Shared ReadOnly MyDefs As PropDef() = {
        New PropDef("StartDate", 5, "D"c), New PropDef("DueDate", 5, "D"c), New PropDef("DateCompleted", 5, "D"c),
        New PropDef("Status", 20, "I"c), New PropDef("PercentComplete", 12, "I"c), New PropDef("Complete", 6, "B"c),
        New PropDef("Owner", 1, "S"c), New PropDef("Ownership", 20, "I"c), New PropDef("DelegationState", 20, "I"c),
        New PropDef("Role", 1, "S"c), New PropDef("TotalWork", 7, "I"c), New PropDef("ActualWork", 7, "I"c),
        New PropDef("ReminderSet", 6, "B"c), New PropDef("ReminderTime", 5, "D"c),
        New PropDef("Recipients", 0, "O"c)}

    Friend Overrides ReadOnly Property Defs As PropDef()
        Get
            Return MyDefs
        End Get
    End Property

    ''' <summary>Always empty here (no assigned tasks).</summary>
    Public ReadOnly Property Recipients As Recipients
        Get
            ' This stub always returns an empty collection, unlike Outlook, where a task assigned
            ' to others lists its assignees here.
            Return New Recipients(Store)
        End Get
    End Property
End Class

Public Class JournalItem
    Inherits OutlookItem

    Friend Overrides ReadOnly Property Kind As ItemKind
        Get
            Return ItemKind.Journal
        End Get
    End Property

    Private Shared ReadOnly MyDefs As PropDef() = {
        New PropDef("Type", 1, "S"c), New PropDef("Start", 5, "D"c), New PropDef("End", 5, "D"c),
        New PropDef("Duration", 7, "I"c), New PropDef("ContactNames", 1, "S"c),
        New PropDef("Recipients", 0, "O"c)}

    Friend Overrides ReadOnly Property Defs As PropDef()
        Get
            Return MyDefs
        End Get
    End Property

    ''' <summary>Read from ContactNames.</summary>
    Public ReadOnly Property Recipients As Recipients
        Get
            Return New Recipients(Store, CStr(GetValue("ContactNames")))
        End Get
    End Property
End Class

Public Class NoteItem
    Inherits OutlookItem

    Friend Overrides ReadOnly Property Kind As ItemKind
        Get
            Return ItemKind.Note
        End Get
    End Property

    Friend Overrides ReadOnly Property Defs As PropDef()
        Get
            Return New PropDef() {}
        End Get
    End Property

    ''' <summary>As in Outlook: the first line of the body.</summary>
    Public Overrides Property Subject As String
        Get
            Dim b As String = Body
            Dim i As Integer = b.IndexOfAny(New Char() {ChrW(13), ChrW(10)})
            Return If(i < 0, b, b.Substring(0, i))
        End Get
        Set(ByVal value As String)
            Throw New COMException("The subject of a note is the first line of its body.")
        End Set
    End Property
End Class

Public Class ReportItem
    Inherits OutlookItem

    Friend Overrides ReadOnly Property Kind As ItemKind
        Get
            Return ItemKind.Report
        End Get
    End Property

    Friend Overrides ReadOnly Property Defs As PropDef()
        Get
            Return New PropDef() {}
        End Get
    End Property
End Class
