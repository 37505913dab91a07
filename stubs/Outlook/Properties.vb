' Stands in for: Outlook's UserProperties, UserProperty, ItemProperties, ItemProperty, Attachments
' and Attachment (Microsoft.Office.Interop.Outlook). Changes made through them are kept when the
' item is saved, as in Outlook.
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>An item's user-defined properties (Item: 1-based index or name).</summary>
Public Class UserProperties
    Inherits OneBasedCollection(Of UserProperty)
    Private ReadOnly owner As OutlookItem

    Friend Sub New(ByVal it As OutlookItem)
        owner = it
    End Sub

    Protected Overrides Function Members() As List(Of UserProperty)
        owner.Store.Refresh()
        SyncLock owner.Store.Gate
            Return owner.UserProps.ToList()
        End SyncLock
    End Function

    Default Public Overrides ReadOnly Property Item(ByVal Index As Object) As UserProperty
        Get
            If TypeOf Index Is String Then
                Dim u As UserProperty = Find(CStr(Index))
                If u Is Nothing Then Throw New COMException("The property " & CStr(Index) & " could not be found.")
                Return u
            End If
            Return MyBase.Item(Index)
        End Get
    End Property

    ''' <summary>The property with that name, or Nothing.</summary>
    Public Function Find(ByVal Name As String, Optional ByVal Custom As Object = Nothing) As UserProperty
        Return Members().FirstOrDefault(Function(x) String.Equals(x.NameValue, Name, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Adds a property (or returns the one of that name); its value starts empty.</summary>
    Public Function Add(ByVal Name As String, ByVal Type As OlUserPropertyType, Optional ByVal AddToFolderFields As Object = Nothing,
                        Optional ByVal DisplayFormat As Object = Nothing) As UserProperty
        Dim u As UserProperty = Find(Name)
        If u IsNot Nothing Then Return u
        u = New UserProperty(owner, Name, Type)
        u.ValueRaw = Store.EmptyValue(Store.KindOfUserType(Type))
        SyncLock owner.Store.Gate
            owner.UserProps.Add(u)
            owner.Dirty = True
        End SyncLock
        Return u
    End Function

    Public Sub Remove(ByVal Index As Integer)
        SyncLock owner.Store.Gate
            owner.UserProps.RemoveAt(Index - 1)
            owner.Dirty = True
        End SyncLock
    End Sub
End Class

Public Class UserProperty
    Friend ReadOnly Owner As OutlookItem
    Friend ReadOnly NameValue As String
    Friend TypeValue As OlUserPropertyType
    Friend ValueRaw As Object

    Friend Sub New(ByVal it As OutlookItem, ByVal n As String, ByVal t As OlUserPropertyType)
        Owner = it
        NameValue = n
        TypeValue = t
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return NameValue
        End Get
    End Property

    Public ReadOnly Property Type As OlUserPropertyType
        Get
            Return TypeValue
        End Get
    End Property

    Public Property Value As Object
        Get
            Owner.Store.Refresh()
            Return ValueRaw
        End Get
        Set(ByVal v As Object)
            SyncLock Owner.Store.Gate
                ValueRaw = If(v Is Nothing, Store.EmptyValue(Store.KindOfUserType(TypeValue)), Store.ConvertTo(v, Store.KindOfUserType(TypeValue)))
                Owner.Dirty = True
            End SyncLock
        End Set
    End Property
End Class

''' <summary>
''' All properties of an item: the built-in ones of its type (Outlook's names and types; object-valued
''' ones such as Attachments and Recipients as olOutlookInternal), then its user properties.
''' Item takes a 0-based index or a name (Nothing when there is no such property).
''' </summary>
Public Class ItemProperties
    Implements IEnumerable
    Private ReadOnly list As New List(Of ItemProperty)

    Friend Sub New(ByVal it As OutlookItem)
        For Each d As PropDef In it.AllDefs()
            list.Add(New ItemProperty(it, d.Name, d.Type, False))
        Next
        For Each u As UserProperty In it.UserProperties
            list.Add(New ItemProperty(it, u.NameValue, u.TypeValue, True))
        Next
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As ItemProperty
        Get
            If TypeOf Index Is String Then
                Return list.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
            End If
            Return list(CInt(Index))
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator()
    End Function
End Class

Public Class ItemProperty
    Private ReadOnly owner As OutlookItem
    Private ReadOnly nameValue As String
    Private ReadOnly typeValue As OlUserPropertyType
    Private ReadOnly userValue As Boolean

    Friend Sub New(ByVal it As OutlookItem, ByVal n As String, ByVal t As OlUserPropertyType, ByVal isUser As Boolean)
        owner = it
        nameValue = n
        typeValue = t
        userValue = isUser
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return nameValue
        End Get
    End Property

    Public ReadOnly Property Type As OlUserPropertyType
        Get
            Return typeValue
        End Get
    End Property

    Public ReadOnly Property IsUserProperty As Boolean
        Get
            Return userValue
        End Get
    End Property

    ''' <summary>The same value as the item's member (or user property) of that name.</summary>
    Public Property Value As Object
        Get
            If userValue Then Return owner.UserProperties.Item(nameValue).Value
            Return owner.GetByName(nameValue)
        End Get
        Set(ByVal v As Object)
            If userValue Then
                owner.UserProperties.Item(nameValue).Value = v
            Else
                owner.SetByName(nameValue, v)
            End If
        End Set
    End Property
End Class

''' <summary>An item's attachments (Item: 1-based). Add takes a file path.</summary>
Public Class Attachments
    Inherits OneBasedCollection(Of Attachment)
    Private ReadOnly owner As OutlookItem

    Friend Sub New(ByVal it As OutlookItem)
        owner = it
    End Sub

    ''' <summary>A snapshot, so Delete inside For Each is fine.</summary>
    Protected Overrides Function Members() As List(Of Attachment)
        owner.Store.Refresh()
        SyncLock owner.Store.Gate
            Return owner.AttachmentList.ToList()
        End SyncLock
    End Function

    Public Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing, Optional ByVal Position As Object = Nothing,
                        Optional ByVal DisplayName As Object = Nothing) As Attachment
        Dim path As String = CStr(Source)
        Dim name As String = path.Split("\"c, "/"c).Last()
        Dim a As New Attachment(owner, name, "", File.ReadAllBytes(path))
        SyncLock owner.Store.Gate
            owner.AttachmentList.Add(a)
            owner.Dirty = True
        End SyncLock
        Return a
    End Function
End Class

Public Class Attachment
    Friend ReadOnly Owner As OutlookItem
    Friend ReadOnly FileNameValue As String
    ''' <summary>The MIME content ID (cid: in an HTML body); "" for a plain attachment. Read by Redemption's Fields(&amp;H3712001E).</summary>
    Friend ContentId As String
    Friend ReadOnly Data As Byte()

    Friend Sub New(ByVal it As OutlookItem, ByVal name As String, ByVal cid As String, ByVal bytes As Byte())
        Owner = it
        FileNameValue = name
        ContentId = If(cid, "")
        Data = bytes
    End Sub

    Public ReadOnly Property FileName As String
        Get
            Return FileNameValue
        End Get
    End Property

    Public ReadOnly Property DisplayName As String
        Get
            Return FileNameValue
        End Get
    End Property

    Public ReadOnly Property Size As Integer
        Get
            Return Data.Length
        End Get
    End Property

    ''' <summary>1-based position in the item's attachments.</summary>
    Public ReadOnly Property Index As Integer
        Get
            Return Owner.AttachmentList.IndexOf(Me) + 1
        End Get
    End Property

    Public ReadOnly Property Parent As Object
        Get
            Return Owner
        End Get
    End Property

    Public Sub SaveAsFile(ByVal Path As String)
        File.WriteAllBytes(Path, Data)
    End Sub

    ''' <summary>Removes the attachment; kept when the item is saved.</summary>
    Public Sub Delete()
        SyncLock Owner.Store.Gate
            Owner.AttachmentList.Remove(Me)
            Owner.Dirty = True
        End SyncLock
    End Sub
End Class
