' Stands in for: Redemption's Safe*Item objects (Redemption.SafeMailItem, SafeContactItem,
' SafeAppointmentItem, SafeTaskItem, SafeJournalItem, SafePostItem, SafeReportItem) and their
' attachments. A Safe object wraps a stand-in Outlook item (set its Item property) and reads and
' acts through to it. Created with CreateObject("Redemption.SafeMailItem") etc.
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>MAPI property tags known here (the high 16 bits are the property id).</summary>
Friend Module PropTags
    Friend Const PR_MESSAGE_CLASS As Integer = &H1A
    Friend Const PR_SUBJECT As Integer = &H37
    Friend Const PR_SENDER_NAME As Integer = &HC1A
    Friend Const PR_SENDER_EMAIL_ADDRESS As Integer = &HC1F
    Friend Const PR_DISPLAY_BCC As Integer = &HE02
    Friend Const PR_DISPLAY_CC As Integer = &HE03
    Friend Const PR_DISPLAY_TO As Integer = &HE04
    Friend Const PR_ATTACH_SIZE As Integer = &HE20
    Friend Const PR_BODY As Integer = &H1000
    Friend Const PR_HTML As Integer = &H1013
    Friend Const PR_DISPLAY_NAME As Integer = &H3001
    Friend Const PR_ATTACH_DATA_BIN As Integer = &H3701
    Friend Const PR_ATTACH_FILENAME As Integer = &H3704
    Friend Const PR_ATTACH_LONG_FILENAME As Integer = &H3707
    Friend Const PR_ATTACH_CONTENT_ID As Integer = &H3712

    Friend Function PropId(ByVal tag As Integer) As Integer
        Return (tag >> 16) And &HFFFF
    End Function

    Friend Function IsBinary(ByVal tag As Integer) As Boolean
        Return (tag And &HFFFF) = &H102
    End Function

    ''' <summary>What an absent property reads as: "" for a string tag (type 001E/001F), an empty array for binary, else 0.</summary>
    Friend Function EmptyOf(ByVal tag As Integer) As Object
        Select Case tag And &HFFFF
            Case &H1E, &H1F : Return ""
            Case &H102 : Return New Byte() {}
            Case Else : Return 0
        End Select
    End Function

    Friend Function AsTagValue(ByVal tag As Integer, ByVal s As String) As Object
        If IsBinary(tag) Then Return Text.Encoding.UTF8.GetBytes(s)
        Return s
    End Function

    Friend Function AsText(ByVal v As Object) As String
        If TypeOf v Is Byte() Then Return Text.Encoding.UTF8.GetString(CType(v, Byte()))
        Return CStr(v)
    End Function
End Module

''' <summary>What every Safe*Item has. Item must be set to a stand-in Outlook item before use.</summary>
Public MustInherit Class SafeItem
    Private itemValue As Object

    ''' <summary>The wrapped Outlook item.</summary>
    Public Property Item As Object
        Get
            Return itemValue
        End Get
        Set(ByVal value As Object)
            If value IsNot Nothing AndAlso Not TypeOf value Is Outlook.OutlookItem Then
                Throw New COMException("Item must be an Outlook item.")
            End If
            itemValue = value
        End Set
    End Property

    Friend ReadOnly Property OItem As Outlook.OutlookItem
        Get
            If itemValue Is Nothing Then Throw New COMException("The Item property is not set.")
            Return CType(itemValue, Outlook.OutlookItem)
        End Get
    End Property

    Public Property Body As String
        Get
            Return OItem.Body
        End Get
        Set(ByVal value As String)
            OItem.Body = value
        End Set
    End Property

    ''' <summary>The item's HTML body (for an item without one, made from its plain body).</summary>
    Public Property HTMLBody As String
        Get
            Return OItem.GetHtml()
        End Get
        Set(ByVal value As String)
            OItem.SetHtml(value)
        End Set
    End Property

    ''' <summary>
    ''' A MAPI property by tag: subject, body, HTML, message class, sender, display To/CC/BCC. Others
    ''' read as "" (string tags) or 0; setting them does nothing.
    ''' </summary>
    Public Property Fields(ByVal PropTag As Integer) As Object
        Get
            Dim it As Outlook.OutlookItem = OItem
            Select Case PropId(PropTag)
                Case PR_SUBJECT : Return AsTagValue(PropTag, it.Subject)
                Case PR_BODY : Return AsTagValue(PropTag, it.Body)
                Case PR_HTML : Return AsTagValue(PropTag, it.GetHtml())
                Case PR_MESSAGE_CLASS : Return AsTagValue(PropTag, it.MessageClass)
                Case PR_SENDER_NAME : Return AsTagValue(PropTag, CStr(it.GetByName("SenderName")))
                Case PR_SENDER_EMAIL_ADDRESS : Return AsTagValue(PropTag, CStr(it.GetByName("SenderEmailAddress")))
                Case PR_DISPLAY_TO : Return AsTagValue(PropTag, CStr(it.GetByName("To")))
                Case PR_DISPLAY_CC : Return AsTagValue(PropTag, CStr(it.GetByName("CC")))
                Case PR_DISPLAY_BCC : Return AsTagValue(PropTag, CStr(it.GetByName("BCC")))
                Case Else : Return EmptyOf(PropTag)
            End Select
        End Get
        Set(ByVal value As Object)
            Dim it As Outlook.OutlookItem = OItem
            Select Case PropId(PropTag)
                Case PR_SUBJECT : it.Subject = AsText(value)
                Case PR_BODY : it.Body = AsText(value)
                Case PR_HTML : it.SetHtml(AsText(value))
                Case PR_MESSAGE_CLASS : it.MessageClass = AsText(value)
            End Select
        End Set
    End Property

    Public ReadOnly Property Attachments As SafeAttachments
        Get
            Return New SafeAttachments(OItem)
        End Get
    End Property

    ''' <summary>Sends the wrapped item (a mail goes to Sent Items).</summary>
    Public Sub Send()
        CallByName(OItem, "Send", CallType.Method)
    End Sub

    ''' <summary>Saves the wrapped item to a file, as the item's own SaveAs does.</summary>
    Public Sub SaveAs(ByVal Path As String, Optional ByVal Type As Object = Nothing)
        CallByName(OItem, "SaveAs", CallType.Method, Path, Type)
    End Sub
End Class

<ProgId("Redemption.SafeMailItem")>
Public Class SafeMailItem
    Inherits SafeItem
End Class

<ProgId("Redemption.SafeContactItem")>
Public Class SafeContactItem
    Inherits SafeItem
End Class

<ProgId("Redemption.SafeAppointmentItem")>
Public Class SafeAppointmentItem
    Inherits SafeItem
End Class

<ProgId("Redemption.SafeTaskItem")>
Public Class SafeTaskItem
    Inherits SafeItem
End Class

<ProgId("Redemption.SafeJournalItem")>
Public Class SafeJournalItem
    Inherits SafeItem
End Class

<ProgId("Redemption.SafePostItem")>
Public Class SafePostItem
    Inherits SafeItem
End Class

<ProgId("Redemption.SafeReportItem")>
Public Class SafeReportItem
    Inherits SafeItem
End Class

''' <summary>The attachments of the wrapped item (Item: 1-based). For Each walks the live collection by index, as a COM enumerator does.</summary>
Public Class SafeAttachments
    Implements IEnumerable
    Private ReadOnly owner As Outlook.OutlookItem

    Friend Sub New(ByVal it As Outlook.OutlookItem)
        owner = it
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return owner.Attachments.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As SafeAttachment
        Get
            Return New SafeAttachment(owner.Attachments.Item(Index))
        End Get
    End Property

    Public Iterator Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Dim i As Integer = 1
        Do While i <= Count
            Yield Item(i)
            i += 1
        Loop
    End Function
End Class

Public Class SafeAttachment
    Private ReadOnly att As Outlook.Attachment

    Friend Sub New(ByVal a As Outlook.Attachment)
        att = a
    End Sub

    Public ReadOnly Property FileName As String
        Get
            Return att.FileName
        End Get
    End Property

    Public ReadOnly Property DisplayName As String
        Get
            Return att.DisplayName
        End Get
    End Property

    Public ReadOnly Property Size As Integer
        Get
            Return att.Size
        End Get
    End Property

    Public Sub SaveAsFile(ByVal Path As String)
        att.SaveAsFile(Path)
    End Sub

    ''' <summary>Removes the attachment from the item; kept when the item is saved.</summary>
    Public Sub Delete()
        att.Delete()
    End Sub

    ''' <summary>Content ID &amp;H3712001E ("" when none), file name, display name, size, data; others ""/0.</summary>
    Public Property Fields(ByVal PropTag As Integer) As Object
        Get
            Select Case PropId(PropTag)
                Case PR_ATTACH_CONTENT_ID : Return AsTagValue(PropTag, att.ContentId)
                Case PR_ATTACH_FILENAME, PR_ATTACH_LONG_FILENAME : Return AsTagValue(PropTag, att.FileName)
                Case PR_DISPLAY_NAME : Return AsTagValue(PropTag, att.DisplayName)
                Case PR_ATTACH_SIZE : Return att.Size
                Case PR_ATTACH_DATA_BIN : Return att.Data
                Case Else : Return EmptyOf(PropTag)
            End Select
        End Get
        Set(ByVal value As Object)
            If PropId(PropTag) = PR_ATTACH_CONTENT_ID Then
                att.ContentId = AsText(value)
                att.Owner.Dirty = True
            End If
        End Set
    End Property
End Class
