Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Starts the host over a fresh copy of the example store and checks start-up: the hidden form
''' appears, the licence window shows the trial, and a message sent over the pipe from this test
''' process becomes a tray balloon.
''' </summary>
Public Class AddinStartTests
    <Fact>
    Public Sub StartUp_ChecksTheTrialShowsTheTrayAndTakesPipeMessages()
        ' Disposing the host at the end sends quit and kills it after ten seconds if it has not
        ' exited, so a failed assertion does not leave the process running.
        Using objHost As New AddinHost
            Assert.True(objHost.WaitFor("form: frmSilent"))
            ' Lets the host run its start-up before the menu is clicked.
            objHost.Send("wait 8")
            objHost.Send("click License Information")
            Assert.True(objHost.WaitFor("days left to evaluate the product"))
            objHost.Send("press close")

            ' Sent from the test process, not typed to the host, so it reaches the add-in as
            ' another program's message would; the balloon text is then awaited in the host's
            ' output.
            mCommonCodes.subSendMessage("100042")
            Assert.True(objHost.WaitFor("balloon: New Item Published in SharePoint!: New Item #42 published in SharePoint List"))
            ' Checks every kept line of output, so an error window shown at any point of the run
            ' fails the test.
            Assert.DoesNotContain(objHost.Output, Function(s) s.StartsWith("window: Unknown Exception"))
        End Using
    End Sub
End Class

''' <summary>
''' The add-in's commands as a user gives them in the Outlook host, for a fresh user whose Contacts
''' folder is mapped to the SharePoint stand-in's Contacts list (FullName to Title, Email1Address
''' to Email) with the login remembered. The test's own Outlook stand-in opens the host's store;
''' files and pages that the add-in opens are written to Opened by a stand-in xdg-open.
''' </summary>
Public Class AddinCommandTests
    Implements IDisposable

    ''' <summary>
    ''' Created first in the constructor: ListURL and the proxy address both read from it.
    ''' </summary>
    Private ReadOnly objServer As SharePointServer
    Private ReadOnly oufContacts As Outlook.MAPIFolder
    ''' <summary>
    ''' A fresh temp path per test instance; the xdg-open script appends each argument it gets to
    ''' this file, and the script itself lives in the folder of the same name plus -bin.
    ''' </summary>
    Private ReadOnly strOpened As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Handed to each host started by StartHost, so PATH and the proxy apply to the host process
    ''' only, not to this one.
    ''' </summary>
    Private ReadOnly objEnvironment As New Dictionary(Of String, String)

    Public Sub New()
        objServer = New SharePointServer("2000|2025-01-01|2.0.0.0")
        ' The store must exist before the next line, which takes its default Contacts folder.
        NewOutlookStore()
        oufContacts = mOutlookCode.ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
        ' Wipes the add-in's registry settings so each test starts as a new user; False keeps this
        ' from throwing when the key is not there.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\DPOS", False)
        ' Written after the wipe so that the wipe does not remove it.
        WriteSettingToRegistry("", "intAutoUpdate", "0")
        objServer.RememberLogin()
        Dim objLists As New cConfiguredLists
        ' Fields are separated by |: folder EntryID, folder path, message class, two empty fields,
        ' list URL, list name, an empty field, then the mappings; mappings are joined by : and
        ' each is Outlook field;SharePoint field, so this maps FullName to Title and Email1Address
        ' to Email.
        objLists.FromString(oufContacts.EntryID & "|" & oufContacts.FolderPath & "|IPM.Contact|||" & ListURL & "|Contacts||FullName;Title:Email1Address;Email")
        Dim objSettings As New cGlobalSettings
        objSettings.ReadSettings(False)
        ' Stored in the registry before any host starts, so the host process finds the mapping
        ' when it loads.
        objSettings.SaveConfiguredList("ConfiguredLists", objLists.ToStringValues())

        IO.Directory.CreateDirectory(strOpened & "-bin")
        ' Written with LF line ends for the shell; the script appends its first argument as one
        ' line to the strOpened file.
        IO.File.WriteAllText(strOpened & "-bin/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" >> " & strOpened & vbLf)
        ' Waited on so the script is executable before any host can call it.
        Process.Start("chmod", "+x " & strOpened & "-bin/xdg-open").WaitForExit()
        ' Put first on PATH so the host finds this script before any system xdg-open, and no real
        ' browser opens.
        objEnvironment("PATH") = strOpened & "-bin:" & Environment.GetEnvironmentVariable("PATH")
        ' Sends the host's HTTP requests to the test server, so requests made by URL, such as the
        ' update check's, are answered by it.
        objEnvironment("http_proxy") = "http://127.0.0.1:" & objServer.Port & "/"
    End Sub

    Private ReadOnly Property ListURL As String
        Get
            ' Every Publish To menu entry and expected page URL in these tests is built from this.
            Return objServer.SiteURL & "/projects"
        End Get
    End Property

    ''' <summary>
    ''' The host over the test's store, in Contacts once the start-up (licence check) has run.
    ''' </summary>
    Private Function StartHost() As AddinHost
        ' Takes the store path from this process's OUTLOOK_STORE, so the host and this test's
        ' Outlook objects work on one file and changes made on either side are seen by the other;
        ' left unset, AddinHost would copy a fresh store instead.
        Dim objHost As New AddinHost(Environment.GetEnvironmentVariable("OUTLOOK_STORE"), objEnvironment)
        ' Lets the host run its start-up, including the licence check, before the first command.
        objHost.Send("wait 8")
        objHost.Send("folder Contacts")
        Return objHost
    End Function

    ''' <summary>
    ''' The server's Contacts items as "ID|Title|Email".
    ''' </summary>
    Private Function Rows() As String()
        ' Each Item of the list titled Contacts becomes its ID followed by its Value elements in
        ' document order, joined by |; an item with ID 2 and values T and E gives 2|T|E. Rows
        ' follow the order the server file holds them in.
        Return (From l In objServer.Data().Descendants("List") Where l.@Title = "Contacts" From i In l.Elements("Item")
                Select i.@ID & "|" & String.Join("|", i.Elements("Value").Select(Function(v) v.Value))).ToArray()
    End Function

    Private Function Contact(ByVal intIndex As Integer) As Object
        ' Outlook item collections are indexed from 1.
        Return oufContacts.Items(intIndex)
    End Function

    Private Function Tag(ByVal intIndex As Integer, Optional ByVal strName As String = "SharePointItemID") As String
        ' Reads a property that the add-in writes on the item; the tests expect an empty string
        ' once the item is untagged or withdrawn.
        Return mRedemption.GetFieldValueFromItem(Contact(intIndex), strName, vbString, False)
    End Function

    ''' <summary>What xdg-open was handed, once that is intLines lines or 20 s have passed (it runs apart from the host).</summary>
    Private Function Opened(ByVal intLines As Integer) As String
        Dim strText As String = ""
        ' Polls up to 40 times at 500 ms, so at most 20 seconds; on timeout the partial text is
        ' returned and the caller's assertion shows it.
        For i As Integer = 1 To 40
            strText = If(IO.File.Exists(strOpened), IO.File.ReadAllText(strOpened), "")
            ' Counts non-empty lines only, so the trailing line feed does not add one.
            If strText.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length >= intLines Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Return strText
    End Function

    <Fact>
    Public Sub ContactsFolder_ConfigurePublishUpdateOpenUntagWithdrawViewAndPublishTheFolder()
        Using objHost As AddinHost = StartHost()
            ' The chooser runs as a separate process, not as a host window, so its title is looked
            ' for among all X windows for up to 30 seconds.
            objHost.Send("click Configure SharePoint Lists for this folder")
            Dim blnChooser As Boolean = False
            For i As Integer = 1 To 30
                blnChooser = AddinHost.WindowTitles().Contains("Configure SharePoint Lists for 'Contacts' folder")
                If blnChooser Then Exit For
                Threading.Thread.Sleep(1000)
            Next
            ' Ended before the assertion so a failed wait does not leave the chooser running; its
            ' command line carries the folder's EntryID.
            AddinHost.EndProcessesWith(oufContacts.EntryID)
            Assert.True(blnChooser)

            objHost.Send("select 1,2")
            objHost.Send("menu Publish To...")
            objHost.Send("click Contacts (" & ListURL & ")")
            ' Publishing the two selected contacts gives server IDs 1 and 2 in selection order,
            ' and each item is tagged with its ID, list name and site.
            Assert.True(objHost.WaitFor("New Item #2 published in SharePoint List"))
            Assert.Equal({"1|Anna Berg|anna.berg@example.com", "2|Bob Stone|bob@example.com"}, Rows())
            Assert.Equal({"1", "Contacts", ListURL, "2"}, {Tag(1), Tag(1, "SharePointList"), Tag(1, "SharePointSite"), Tag(2)})

            objHost.Send("select 1")
            ' controls lists the host's buttons, which carry the selected item's SharePoint ID in
            ' their labels.
            Dim colControls As List(Of String) = objHost.Send("controls")
            For Each strButton As String In {"Update #1", "Untag #1", "Withdraw #1", "Open #1"}
                Assert.Contains(colControls, Function(s) s.Contains("button " & strButton))
            Next

            ' Changed and saved through the test's own Outlook objects; the shared store file lets
            ' the host's Update send the new address.
            Contact(1).Email1Address = "anna@berg.example"
            Contact(1).Save()
            objHost.Send("click Update #1")
            Assert.True(objHost.WaitFor("Existing Item #1 updated in SharePoint List"))
            Assert.Equal("1|Anna Berg|anna@berg.example", Rows()(0))

            objHost.Send("click Open #1")
            ' Open hands the item's display form URL, with its ID, to xdg-open.
            Assert.Equal(ListURL & "/Lists/Contacts/DispForm.aspx?ID=1" & vbLf, Opened(1))

            ' Untag only clears the item's tag: row 1 stays on the server, as the later row checks
            ' show.
            objHost.Send("click Untag #1")
            Assert.Equal("", Tag(1))

            objHost.Send("select 2")
            ' Withdraw asks for confirmation; after Yes both the server row and the tag go.
            objHost.Send("click Withdraw #2")
            objHost.Send("press Yes")
            Assert.True(objHost.WaitFor("Item #2 removed from the SharePoint List"))
            Assert.Equal({"1|Anna Berg|anna@berg.example"}, Rows())
            Assert.Equal("", Tag(2))

            objHost.Send("menu Current View")
            objHost.Send("click Items grouped by SharePoint List")
            ' The view chosen in the host is read back through the test's own folder object.
            Assert.Equal("Items grouped by SharePoint List", oufContacts.CurrentView.Name)

            ' Both are untagged now, so the folder publishes both anew.
            objHost.Send("menu Publish Folder To...")
            objHost.Send("click Contacts (" & ListURL & ")")
            objHost.Send("press Yes")
            ' The folder-wide publish asks for confirmation first; IDs are not reused, so the two
            ' untagged items become rows 3 and 4 beside row 1 kept from before the untag.
            Assert.True(objHost.WaitFor("New Item #4 published in SharePoint List"))
            Assert.Equal({"1|Anna Berg|anna@berg.example", "3|Anna Berg|anna@berg.example", "4|Bob Stone|bob@example.com"}, Rows())
            Assert.DoesNotContain(objHost.Output, Function(s) s.StartsWith("window: Unknown Exception"))
        End Using
    End Sub

    <Fact>
    Public Sub Preferences_TheNextStartPublishesTheFolderWithoutAsking()
        Using objHost As AddinHost = StartHost()
            ' The two presses turn the folder-publish confirmation off and opening the published
            ' item in the browser on, as the second host's behaviour shows.
            objHost.Send("click Preferences")
            objHost.Send("press When publishing the whole contents of a folder, prompt me for confirmation to go ahead")
            objHost.Send("press Open the newly published SharePoint item in a web browser")
            ' Saved, then this host quits when disposed; the next host reads the saved preferences
            ' at its start.
            objHost.Send("press Save")
        End Using
        Using objHost As AddinHost = StartHost()
            objHost.Send("menu Publish Folder To...")
            objHost.Send("click Contacts (" & ListURL & ")")
            ' No Yes is pressed here: with the prompt off, the folder publish runs straight away.
            Assert.True(objHost.WaitFor("New Item #1 published in SharePoint List"))
            ' Bob carries the SharePoint ID 7 of another list, so the folder skips him.
            Assert.Equal({"1|Anna Berg|anna.berg@example.com"}, Rows())
            ' After a folder publish, the list's all-items page is opened rather than an item's
            ' form.
            Assert.Equal(ListURL & "/Lists/Contacts/AllItems.aspx" & vbLf, Opened(1))

            ' Added by the test, it becomes the third item of Contacts and is published alone as
            ' server item 2.
            Dim objCara As Object = oufContacts.Items.Add(Outlook.OlItemType.olContactItem)
            objCara.FullName = "Cara Lind"
            objCara.Save()
            objHost.Send("select 3")
            objHost.Send("menu Publish To...")
            objHost.Send("click Contacts (" & ListURL & ")")
            Assert.True(objHost.WaitFor("New Item #2 published in SharePoint List"))
            ' Opened(2) waits for the second line; EndsWith because the first line is the list
            ' page from the folder publish.
            Assert.EndsWith(ListURL & "/Lists/Contacts/DispForm.aspx?ID=2" & vbLf, Opened(2))
            ' No window of any kind appeared, so neither publish asked for confirmation.
            Assert.DoesNotContain(objHost.Output, Function(s) s.StartsWith("window: "))
        End Using
    End Sub

    <Fact>
    Public Sub Automation_AContactAddedToTheMonitoredFolderIsPublishedByItself()
        Using objHost As AddinHost = StartHost()
            ' Sets up automatic publishing of the Contacts folder to the mapped list, saves, and
            ' closes the last question with Not now.
            objHost.Send("click Automatic Publishing...")
            objHost.Send("press Select Folder ...")
            objHost.Send("press Contacts")
            objHost.Send("press OK")
            objHost.Send("press Confirm & Add")
            objHost.Send("type SharePoint List = Contacts (" & ListURL & ")")
            objHost.Send("press Save Changes")
            objHost.Send("press Not now")

            ' No command tells the host to publish: WaitFor's wait commands let it run until it
            ' has picked up the new item by itself.
            Dim objCara As Object = oufContacts.Items.Add(Outlook.OlItemType.olContactItem)
            objCara.FullName = "Cara Lind"
            objCara.Email1Address = "cara@example.com"
            objCara.Save()
            Assert.True(objHost.WaitFor("New Item #1 published in SharePoint List"))
            Assert.Equal({"1|Cara Lind|cara@example.com"}, Rows())
        End Using
    End Sub

    <Fact>
    Public Sub HelpMenu_UpdatesLicenceHelpVideoProductPageAndAbout()
        Using objHost As AddinHost = StartHost()
            ' The test server reports a newer build, the one given when it was created, so the
            ' add-in offers the download and Yes opens it.
            objHost.Send("click Check Updates")
            Assert.Contains(objHost.Output, Function(s) s.StartsWith("window: Personal DataPublisher Addin: A new version of Personal DataPublisher Addin is available (Build: 2.0.0.0"))
            objHost.Send("press Yes")
            Assert.Equal("https://www.addin-updates.example/downloads/PersonalDataPublisherSetup_x64.exe" & vbLf, Opened(1))
            ' Removed so that Opened counts lines from zero again.
            IO.File.Delete(strOpened)
            ' A version file beside the server's data makes it report a version no newer than the
            ' add-in's; deleting it below leaves the check with no answer and a different balloon.
            IO.File.WriteAllText(objServer.DataFile & ".version.txt", "900|2020-01-01|0.9.0.0")
            objHost.Send("click Check Updates")
            Assert.True(objHost.WaitFor("balloon: Personal DataPublisher: No version newer than (Version 1.0.0.0) released yet!"))
            IO.File.Delete(objServer.DataFile & ".version.txt")
            objHost.Send("click Check Updates")
            Assert.True(objHost.WaitFor("balloon: Personal DataPublisher: Unable to check for a newer version!"))

            objHost.Send("click License Information")
            objHost.Send("type Registered Email = pat.doe@example.com")
            objHost.Send("type Registration Key = PAT-MADE-THIS-UP")
            objHost.Send("press Activate")
            Assert.True(objHost.WaitFor("Invalid license information!"))
            objHost.Send("press close")
            ' Cleared so the WaitFor below can match only text from the reopened licence window.
            objHost.Output.Clear()
            objHost.Send("click License Information")
            Assert.True(objHost.WaitFor("days left to evaluate the product"))
            objHost.Send("press Purchase a License")
            ' The file was removed earlier, so this page is its first line.
            Assert.Equal("http://www.vendor.example/DataPublisherSP/Purchase.asp" & vbLf, Opened(1))
            objHost.Send("press close")

            ' Each xdg-open has written its page before the next click, so the pages stand in the clicks' order.
            objHost.Send("click Help Topics")
            Opened(2)
            objHost.Send("click Video Tour")
            Opened(3)
            ' Home Page is not waited for here; Opened(4) below waits for its line.
            objHost.Send("click Home Page")
            objHost.Send("click About")
            Assert.Contains(objHost.Output, Function(s) s.StartsWith("window: About Personal DataPublisher Addin: Personal DataPublisher Addin Version 1.0.0.0"))
            objHost.Send("press OK")
            Assert.Equal({"http://www.vendor.example/DataPublisherSP/Purchase.asp", IO.Path.Combine(TestsFolder, "PersonalDataPublisher.pdf"), "http://www.vendor.example/DataPublisherSP/VideoTour.asp", "http://www.vendor.example/DataPublisherSP/"},
                         Opened(4).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clears the monitored-folder list the automation test saves, so it does not carry into
        ' later tests.
        WriteSettingToRegistry("", "PersonalMonitoredFoldersList", "")
        objServer.Dispose()
    End Sub
End Class
