' Stands in for: Redemption's RDOSession (ProgId Redemption.RDOSession) with its address book, and
' MAPIUtils (ProgId Redemption.MAPIUtils). The session logs on to the stand-in Outlook store (the
' file named by OUTLOOK_STORE) through the Outlook stand-in's classes; the address book lists the
' store's address entries. The two dialogs are small WinForms forms.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Outlook = Microsoft.Office.Interop.Outlook

<ProgId("Redemption.RDOSession")>
Public Class RDOSession
    Private ns As Outlook.NameSpace

    ''' <summary>Opens the store named by OUTLOOK_STORE. The arguments are ignored.</summary>
    Public Sub Logon(Optional ByVal ProfileName As Object = Nothing, Optional ByVal Password As Object = Nothing,
                     Optional ByVal ShowDialog As Object = Nothing, Optional ByVal NewSession As Object = Nothing,
                     Optional ByVal ParentWindowHandle As Object = Nothing, Optional ByVal NoMailbox As Object = Nothing)
        ns = New Outlook.Application().Session
    End Sub

    Public Sub Logoff()
        ns = Nothing
    End Sub

    Public ReadOnly Property LoggedOn As Boolean
        Get
            Return ns IsNot Nothing
        End Get
    End Property

    ''' <summary>Set: an Outlook NameSpace (Application.Session.MAPIOBJECT) or Application, to share its store.</summary>
    Public Property MAPIOBJECT As Object
        Get
            Return Session
        End Get
        Set(ByVal value As Object)
            If TypeOf value Is Outlook.NameSpace Then
                ns = CType(value, Outlook.NameSpace)
            ElseIf TypeOf value Is Outlook._Application Then
                ns = CType(value, Outlook._Application).Session
            Else
                Throw New COMException("MAPIOBJECT must be an Outlook NameSpace.")
            End If
        End Set
    End Property

    ''' <summary>The Outlook namespace of the store; logs on first when needed.</summary>
    Private ReadOnly Property Session As Outlook.NameSpace
        Get
            If ns Is Nothing Then Logon()
            Return ns
        End Get
    End Property

    Public ReadOnly Property AddressBook As RDOAddressBook
        Get
            Return New RDOAddressBook(Session)
        End Get
    End Property

    ''' <summary>
    ''' Shows the store's folders in a dialog; returns the chosen folder, or Nothing when cancelled.
    ''' Owner: the parent window (a Form), InitialFolder: the folder selected at first.
    ''' </summary>
    Public Function PickFolder(Optional ByVal Owner As Object = Nothing, Optional ByVal InitialFolder As Object = Nothing) As Outlook.MAPIFolder
        Return Session.Store.PickFolder(Owner, TryCast(InitialFolder, Outlook.MAPIFolder))
    End Function

    ''' <summary>Sends what waits in the store's Outbox (it goes to Sent Items).</summary>
    Public Sub DeliverNow(Optional ByVal Flags As Object = Nothing, Optional ByVal ParentWndHandle As Object = Nothing)
        Session.Store.DeliverNow()
    End Sub

    Friend Shared Function ShowModal(ByVal dlg As Form, ByVal owner As Object) As DialogResult
        If TypeOf owner Is IWin32Window Then Return dlg.ShowDialog(CType(owner, IWin32Window))
        Return dlg.ShowDialog()
    End Function
End Class

<ProgId("Redemption.MAPIUtils")>
Public Class MAPIUtils
    ''' <summary>Sends what waits in the store's Outbox (it goes to Sent Items).</summary>
    Public Sub DeliverNow(Optional ByVal Flags As Object = Nothing, Optional ByVal ParentWndHandle As Object = Nothing)
        Dim app As New Outlook.Application()
        app.Session.Store.DeliverNow()
    End Sub
End Class

''' <summary>The address book: the store file's AddressBook entries (name and e-mail address).</summary>
Public Class RDOAddressBook
    Private ReadOnly ns As Outlook.NameSpace

    Friend Sub New(ByVal n As Outlook.NameSpace)
        ns = n
    End Sub

    Public ReadOnly Property AddressEntries As RDOAddressEntries
        Get
            ns.Store.Refresh()
            Dim l As New List(Of RDOAddressEntry)
            SyncLock ns.Store.Gate
                For Each e As String() In ns.Store.AddressEntries
                    l.Add(New RDOAddressEntry(e(0), e(1)))
                Next
            End SyncLock
            Return New RDOAddressEntries(l)
        End Get
    End Property

    ''' <summary>
    ''' Shows the entries with check boxes; returns the checked ones, or Nothing when cancelled.
    ''' OneAddress: at most one can be checked. Owner: the parent window (a Form).
    ''' </summary>
    Public Function ShowAddressBook(Optional ByVal Title As String = "Select Names", Optional ByVal OneAddress As Boolean = False,
                                    Optional ByVal Owner As Object = Nothing) As RDOAddressEntries
        Using dlg As New AddressBookDialog(AddressEntries, Title, OneAddress)
            If RDOSession.ShowModal(dlg, Owner) <> DialogResult.OK Then Return Nothing
            Return New RDOAddressEntries(dlg.Chosen)
        End Using
    End Function
End Class

''' <summary>Address entries (Item: 1-based).</summary>
Public Class RDOAddressEntries
    Inherits Outlook.OneBasedCollection(Of RDOAddressEntry)
    Private ReadOnly list As List(Of RDOAddressEntry)

    Friend Sub New(ByVal l As List(Of RDOAddressEntry))
        list = l
    End Sub

    Protected Overrides Function Members() As List(Of RDOAddressEntry)
        Return list
    End Function
End Class

Public Class RDOAddressEntry
    Private ReadOnly nameValue As String
    Private ReadOnly addressValue As String

    Friend Sub New(ByVal n As String, ByVal a As String)
        nameValue = n
        addressValue = a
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

    Public ReadOnly Property SMTPAddress As String
        Get
            Return addressValue
        End Get
    End Property
End Class

''' <summary>The address book: form "RedemptionAddressBook", list "lstEntries" ("Name &lt;address&gt;"), buttons "btnOK", "btnCancel".</summary>
Friend Class AddressBookDialog
    Inherits Form
    Private ReadOnly list As New CheckedListBox()
    Private ReadOnly entries As New List(Of RDOAddressEntry)
    Friend Chosen As New List(Of RDOAddressEntry)

    Friend Sub New(ByVal all As RDOAddressEntries, ByVal title As String, ByVal oneAddress As Boolean)
        Name = "RedemptionAddressBook"
        Text = title
        ClientSize = New Drawing.Size(360, 320)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        list.Name = "lstEntries"
        list.CheckOnClick = True
        list.SetBounds(8, 8, 344, 266)
        list.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Controls.Add(list)
        For Each e As RDOAddressEntry In all
            entries.Add(e)
            list.Items.Add(e.Name & " <" & e.Address & ">")
        Next
        Dim ok As New Button()
        ok.Name = "btnOK"
        ok.Text = "OK"
        ok.DialogResult = DialogResult.OK
        ok.SetBounds(196, 284, 76, 26)
        ok.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Dim cancel As New Button()
        cancel.Name = "btnCancel"
        cancel.Text = "Cancel"
        cancel.DialogResult = DialogResult.Cancel
        cancel.SetBounds(276, 284, 76, 26)
        cancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Controls.Add(ok)
        Controls.Add(cancel)
        AcceptButton = ok
        CancelButton = cancel
        If oneAddress Then
            AddHandler list.ItemCheck, Sub(s, e)
                                           If e.NewValue = CheckState.Checked Then
                                               For i As Integer = 0 To list.Items.Count - 1
                                                   If i <> e.Index Then list.SetItemChecked(i, False)
                                               Next
                                           End If
                                       End Sub
        End If
        AddHandler FormClosing, Sub(s, e)
                                    If DialogResult = DialogResult.OK Then
                                        Chosen.Clear()
                                        For Each i As Integer In list.CheckedIndices
                                            Chosen.Add(entries(i))
                                        Next
                                    End If
                                End Sub
    End Sub
End Class
