Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The process exe's publishing jobs (PublishItems, DeleteItems, ProcessFolder, the notification
''' mail, copy/move) against the SharePoint stand-in's Contacts list, with the example store's two
''' contacts mapped FullName to Title and Email1Address to Email as a folder configuration.
''' </summary>
Public Class PublishTests
    Implements IDisposable

    Private ReadOnly objServer As New SharePointServer
    ''' <summary>
    ''' Every test ends by asserting that this watcher's Seen collection is still empty.
    ''' </summary>
    Private ReadOnly objWatch As New DialogWatch
    Private ReadOnly oufContacts As Outlook.MAPIFolder
    Private ReadOnly objList As New cConfiguredList
    ''' <summary>
    ''' Kept as entry IDs so later lookups go through GetItemFromID rather than folder positions,
    ''' which shift when contacts are added or moved away.
    ''' </summary>
    Private ReadOnly idAnna, idBob As String

    ''' <summary>
    ''' The store is recreated first so the Contacts folder and its items 1 and 2 come from it;
    ''' objList must be complete and selected before UseSettings stores it under ConfigurationKey.
    ''' </summary>
    Public Sub New()
        NewOutlookStore()
        oufContacts = mOutlookCode.ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        idAnna = oufContacts.Items(1).EntryID
        idBob = oufContacts.Items(2).EntryID
        objServer.RememberLogin()
        With objList
            .EntryID = oufContacts.EntryID : .strFolderPath = oufContacts.FolderPath : .strMessageClass = "IPM.Contact"
            .ListSiteURL = objServer.SiteURL & "/projects" : .ListName = "Contacts" : .ListGUID = "" : .blnFolderSpecific = True
            .Mappings = New cMappings
            ' Pairs are separated by ":" and each pair gives the Outlook field, then the list
            ' column after ";".
            .Mappings.FromString("FullName;Title:Email1Address;Email")
        End With
        mVariables.objSelectedConfigureList = objList
        UseSettings()
    End Sub

    ''' <summary>
    ''' Stores the settings with every optional step off but the test's own, and the configuration.
    ''' </summary>
    Private Sub UseSettings(Optional ByVal fnChange As Action(Of cGlobalSettings) = Nothing)
        ' ReadSettings(False) loads the existing values, and the lines after it switch off the
        ' optional steps, with 0 as off; the tests switch a step on with -1.
        Dim objSettings As New cGlobalSettings
        objSettings.ReadSettings(False)
        objSettings.intDeleteOutlookItem = 0 : objSettings.intMoveCopyProcessedItemsTo = 0 : objSettings.intDontAllowRepublish = 0
        objSettings.intNotifyTheseUsersOnNewContactPublished = 0 : objSettings.intDisplayEmailBeforeSending = 0
        objSettings.OpenPublishedItemInWebBrowser = 0
        ' Runs after the defaults, so a test can switch on exactly the steps it checks.
        If fnChange IsNot Nothing Then fnChange(objSettings)
        objSettings.WriteSettings()
        ' Stored under the same key that RunExe passes as field 7, so the exe can find this list's
        ' configuration.
        objSettings.objConfiguredLists.DicList(ConfigurationKey) = objList
        objSettings.SaveConfiguredList("ConfiguredLists", objSettings.objConfiguredLists.ToStringValues())
        ' The in-process settings object is replaced too, so direct calls through mMain use the
        ' values just written.
        mAddin.objRegistrySettings = objSettings
    End Sub

    Private ReadOnly Property ConfigurationKey As String
        Get
            ' The key combines the folder's EntryID, the site URL and the list name, so changing
            ' any of these gives another key.
            Return GetKeyNameFolder(objList.EntryID, objList.ListSiteURL, objList.ListName)
        End Get
    End Property

    ''' <summary>
    ''' Runs the exe with the command line the add-in gives it (spaces as "*", fields 0 to 8, then
    ''' strMore) and waits for it to end; an error report would keep it open.
    ''' </summary>
    Private Sub RunExe(ByVal intAction As Integer, ByVal strEntryIDs As String, Optional ByVal strMore As String = "")
        ' Fields: 0 action, 1 user name, 2 address, 3 folder path, 4 store ID, 5 folder ID, 6 item
        ' IDs joined by vbCrLf, 7 configuration key, 8 "0". For example, strMore "||1" adds an
        ' empty field 9 and "1" as field 10.
        Dim strCommand As String = Join({CStr(intAction), "Pat*Doe", "pat.doe@example.com", Replace(oufContacts.FolderPath, " ", "*"),
                                         oufContacts.StoreID, oufContacts.EntryID, strEntryIDs, ConfigurationKey, "0"}, "|") & strMore
        Dim strExe As String = IO.Path.Combine(TestsFolder, "PeldeNor.PersonalDataPublisherProcess.exe")
        ' The whole command is quoted as one argument to the exe, so the "|" separators and the
        ' vbCrLf between IDs stay within it.
        Using objProcess As Process = Process.Start(New ProcessStartInfo("mono", """" & strExe & """ """ & strCommand & """") With {.UseShellExecute = False})
            ' After 60 seconds the process is killed before failing, so it does not outlive the
            ' test.
            If Not objProcess.WaitForExit(60000) Then
                objProcess.Kill()
                Assert.Fail("The exe did not end: " & strCommand)
            End If
            Assert.Equal(0, objProcess.ExitCode)
        End Using
    End Sub

    ''' <summary>
    ''' The server's Contacts items as "ID|Title|Email".
    ''' </summary>
    Private Function Rows() As String()
        ' Values are joined in element order and rows keep the XML order, so the comparisons in
        ' the tests depend on both orders.
        Return (From l In objServer.Data().Descendants("List") Where l.@Title = "Contacts" From i In l.Elements("Item")
                Select i.@ID & "|" & String.Join("|", i.Elements("Value").Select(Function(v) v.Value))).ToArray()
    End Function

    Private Function Item(ByVal strEntryID As String) As Object
        Return mOutlookCode.ounCurrNameSpace.GetItemFromID(strEntryID, oufContacts.StoreID)
    End Function

    Private Function Tag(ByVal strEntryID As String, ByVal strName As String) As String
        ' A contact without the tag reads as "", which the delete test relies on.
        Return mRedemption.GetFieldValueFromItem(Item(strEntryID), strName, vbString, False)
    End Function

    <Fact>
    Public Sub PublishItems_CreatesTaggedItemsThenUpdatesThem()
        ' An empty ID list publishes nothing.
        RunExe(0, "")
        Assert.Empty(Rows())

        ' The server numbers new items in the order the IDs are given, so Anna gets 1 and Bob gets
        ' 2.
        RunExe(0, idAnna & vbCrLf & idBob)
        Assert.Equal({"1|Anna Berg|anna.berg@example.com", "2|Bob Stone|bob@example.com"}, Rows())
        ' Publishing writes the server ID, list name and site URL back onto each contact.
        Assert.Equal({"1", "Contacts", objList.ListSiteURL}, {Tag(idAnna, "SharePointItemID"), Tag(idAnna, "SharePointList"), Tag(idAnna, "SharePointSite")})
        Assert.Equal({"2", "Contacts", objList.ListSiteURL}, {Tag(idBob, "SharePointItemID"), Tag(idBob, "SharePointList"), Tag(idBob, "SharePointSite")})

        Dim objAnna As Object = Item(idAnna)
        objAnna.Email1Address = "anna@berg.example"
        objAnna.Save()
        ' Because Anna's tags match this list, the run updates row 1 in place instead of adding
        ' row 3.
        RunExe(0, idAnna & vbCrLf & idBob)
        Assert.Equal({"1|Anna Berg|anna@berg.example", "2|Bob Stone|bob@example.com"}, Rows())
        Assert.Empty(objWatch.Seen)
    End Sub

    <Fact>
    Public Sub DeleteItems_RemovesTheServerItemThenUntagsOrDeletesTheContact()
        ' Anna and Bob are published in process first, receiving server IDs 1 and 2.
        mMain.CreateUpdateItemToSharePoint(oufContacts.StoreID, idAnna)
        mMain.CreateUpdateItemToSharePoint(oufContacts.StoreID, idBob)

        ' The trailing field matches the server ID that the publish above gave this contact.
        RunExe(2, idAnna & vbCrLf, "|1")
        Assert.Equal({"2|Bob Stone|bob@example.com"}, Rows())
        ' While intDeleteOutlookItem is 0, the contact stays in Contacts and only loses its tag.
        Assert.Equal("", Tag(idAnna, "SharePointItemID"))
        Assert.DoesNotContain("{", Item(idAnna).Subject)
        Assert.Equal("Contacts", Item(idAnna).Parent.Name)

        ' With deletion on, the contact moves to Deleted Items but stays reachable by its entry
        ' ID.
        UseSettings(Sub(s) s.intDeleteOutlookItem = -1)
        RunExe(2, idBob & vbCrLf, "|2")
        Assert.Empty(Rows())
        Assert.Equal("Deleted Items", Item(idBob).Parent.Name)
        Assert.Empty(objWatch.Seen)
    End Sub

    <Fact>
    Public Sub ProcessFolder_WithTheSkipFlagPublishesOnlyUnpublishedItems()
        ' Anna is published and then changed locally, and Cara is added unpublished; Anna's server
        ' row keeping the old address shows she was skipped.
        mMain.CreateUpdateItemToSharePoint(oufContacts.StoreID, idAnna)
        Dim objAnna As Object = Item(idAnna)
        objAnna.Email1Address = "anna@berg.example"
        objAnna.Save()
        Dim objCara As Object = oufContacts.Items.Add(Outlook.OlItemType.olContactItem)
        objCara.FullName = "Cara Lind"
        objCara.Email1Address = "cara@example.com"
        objCara.Save()

        ' Bob carries the SharePoint ID 7 of another list, so he counts as published too.
        RunExe(3, "", "||1")
        ' Only Cara is added, taking the next ID, 2.
        Assert.Equal({"1|Anna Berg|anna.berg@example.com", "2|Cara Lind|cara@example.com"}, Rows())
        Assert.Equal("2", Tag(objCara.EntryID, "SharePointItemID"))
        Assert.Empty(objWatch.Seen)
    End Sub

    <Fact>
    Public Sub Notification_ANewItemSendsOneMailToTheRecipients()
        UseSettings(Sub(s)
                        s.intNotifyTheseUsersOnNewContactPublished = -1
                        s.strNotifyTheseUsersOnNewContactPublished = "anna.berg@example.com;bob@example.com"
                    End Sub)
        ' The second call is an update of row 1, so only the first call sends a mail, and its
        ' subject carries server ID 1.
        mMain.CreateUpdateItemToSharePoint(oufContacts.StoreID, idAnna)
        mMain.CreateUpdateItemToSharePoint(oufContacts.StoreID, idAnna)

        Dim objSent As Outlook.Items = mOutlookCode.ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderSentMail).Items
        Assert.Equal(1, objSent.Count)
        Assert.Equal("New Outlook contact item #1 published in SharePoint", objSent(1).Subject)
        Assert.Equal("anna.berg@example.com;bob@example.com", objSent(1).To)
        Assert.Empty(objWatch.Seen)
    End Sub

    <Fact>
    Public Sub MoveProcessedItems_PutsThePublishedContactWithoutItsAttachmentsInPublishedItems()
        UseSettings(Sub(s)
                        ' Published contacts move into a "Published Items" subfolder of their own
                        ' folder.
                        s.intMoveCopyProcessedItemsTo = CopyMoveTo.MovetoCurrentFolderSubfolder
                        s.intRetainAttachmentsInSharePoint = -1 : s.intRemoveAttachmentsFromOutlook = -1
                    End Sub)
        Dim objAnna As Object = Item(idAnna)
        ' Three files are written to the temp folder and attached, so removing them from the
        ' contact can be checked.
        For Each strName As String In {"a.txt", "b.txt", "c.txt"}
            IO.File.WriteAllText(IO.Path.Combine(IO.Path.GetTempPath(), strName), strName)
            objAnna.Attachments.Add(IO.Path.Combine(IO.Path.GetTempPath(), strName))
        Next
        objAnna.Save()
        mMain.CreateUpdateItemToSharePoint(oufContacts.StoreID, idAnna)
        Assert.Equal("Published Items", Item(idAnna).Parent.Name)
        ' Only Bob remains in Contacts after Anna moves.
        Assert.Equal(1, oufContacts.Items.Count)
        Assert.Equal(0, Item(idAnna).Attachments.Count)
        Assert.Empty(objWatch.Seen)
    End Sub

    <Fact>
    Public Sub Republish_ItemFromAnotherListIsRefusedOrPublishedAnew()
        ' Bob carries the SharePoint ID 7 without this list's site and name.
        Dim objBob As Object = Item(idBob)
        ' A body is set so the republish can be checked for the URL line placed before it.
        objBob.Body = "Met at the fair."
        objBob.Save()
        ' With republishing refused, nothing is created and Bob keeps the foreign ID 7.
        UseSettings(Sub(s) s.intDontAllowRepublish = -1)
        mMain.CreateUpdateItemToSharePoint(oufContacts.StoreID, idBob)
        Assert.Empty(Rows())
        Assert.Equal("7", Tag(idBob, "SharePointItemID"))

        ' With the default settings, the foreign tag is replaced and Bob becomes row 1.
        UseSettings()
        mMain.CreateUpdateItemToSharePoint(oufContacts.StoreID, idBob)
        Assert.Equal({"1|Bob Stone|bob@example.com"}, Rows())
        Assert.Equal("1", Tag(idBob, "SharePointItemID"))

        ' An update of an item gone from the server publishes it anew.
        Assert.True(mSharePoint.DeleteItemFromSharePoint("1"))
        ' Row 1 is gone, so the update creates row 2 and retags Bob.
        mMain.CreateUpdateItemToSharePoint(oufContacts.StoreID, idBob)
        Assert.Equal({"2|Bob Stone|bob@example.com"}, Rows())
        Assert.Equal("2", Tag(idBob, "SharePointItemID"))
        ' The URL line uses the new ID, for example
        ' ".../projects/Lists/Contacts/DispForm.aspx?ID=2", and is followed by a blank line and
        ' then the earlier body.
        Assert.Equal("SharePoint URL: " & objList.ListSiteURL & "/Lists/Contacts/DispForm.aspx?ID=2" & vbCrLf & vbCrLf & "Met at the fair.", Item(idBob).Body)
        Assert.Empty(objWatch.Seen)
    End Sub

    ''' <summary>
    ''' Disposes the watcher first and then the server.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        objWatch.Dispose()
        objServer.Dispose()
    End Sub
End Class
