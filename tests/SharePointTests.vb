''' <summary>
''' Each test starts its own server process over a fresh copy of the example data, so changes made
''' by one test never reach another. The tests call the SharePoint code directly, then reload the
''' server's data file to check what was written. Most tests first store a remembered login so that
''' no login form is needed, and end by asserting that the dialog watch recorded nothing. The login
''' test instead answers the first login form itself and checks the warning that follows.
''' </summary>
Public Class SharePointTests

    ''' <summary>
    ''' The data file is reloaded on every call, so the result shows every write the server has made
    ''' so far.
    ''' </summary>
    Private Shared Function Tasks(ByVal sp As SharePointServer) As XElement
        Return sp.Data()...<List>.First(Function(l) l.@Title = "Tasks")
    End Function

    ''' <summary>
    ''' Connects to the Tasks list as the mapping forms do.
    ''' </summary>
    Private Shared Function Connect(ByVal sp As SharePointServer) As cSharePointConnection
        Dim objConnection As New cSharePointConnection With {.ServerPath = sp.SiteURL, .ListName = "Tasks", .ListGUID = ""}
        ' Asserting here stops the test at the connection step instead of letting a later call
        ' fail for a less clear reason.
        Assert.True(objConnection.ConnectLists(False))
        Return objConnection
    End Function

    <Fact>
    Public Sub GetAllLists_ListsTheSiteLists()
        Using sp As New SharePointServer, dlg As New DialogWatch
            sp.RememberLogin()
            Dim dicLists = New cSharePointConnection().GetAllLists(sp.SiteURL)
            Assert.Equal({"Tasks", "Mail Archive"}, dicLists.Values.Select(Function(f) f.sName))
            ' Keys are the lower-cased site URL followed by the list's all-items view path, so the
            ' lookup must lower-case the site URL too.
            Dim objTasks As cField = dicLists(sp.SiteURL.ToLower() & "/lists/tasks/allitems.aspx")
            Assert.Equal("{6A1C2D34-0B5E-4F67-8A9B-C0D1E2F3A4B5}", objTasks.GUID)
            Assert.Empty(dlg.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub GetListFields_ReadsTheListFields()
        Using sp As New SharePointServer, dlg As New DialogWatch
            sp.RememberLogin()
            Dim dicFields = Connect(sp).GetListFields("Tasks", True)
            Assert.Equal({"Title", "Status", "Body", "DueDate", "Created"}, dicFields.Keys)
            Assert.Equal("Due Date", dicFields("DueDate").Attributes("DisplayName").Value)
            ' Reads the second choice node under the Status field's first child, which checks that
            ' the field's choices come back in data-file order.
            Assert.Equal("Closed", dicFields("Status").FirstChild.ChildNodes(1).InnerText)
            Assert.Empty(dlg.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub AddSingleField_AddsTheFieldToTheList()
        Using sp As New SharePointServer, dlg As New DialogWatch
            sp.RememberLogin()
            Assert.True(Connect(sp).AddSingleField("Sender Name", "Text"))
            Dim objField = Tasks(sp).<Field>.Single(Function(f) f.@DisplayName = "Sender Name")
            Assert.Equal("Text", objField.@Type)
            Assert.Empty(dlg.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub PerformSharePointOperation_CreatesUpdatesAndDeletesAnItem()
        Using sp As New SharePointServer, dlg As New DialogWatch
            sp.RememberLogin()
            ' The operation and delete calls below read this shared selected list, so it must be
            ' set before either is called.
            objSelectedConfigureList = New cConfiguredList With {.ListSiteURL = sp.SiteURL, .ListName = "Tasks", .ListGUID = ""}
            Dim dicFields As New Dictionary(Of String, cNameValuePair)
            ' The angle brackets and ampersand check that the value survives XML escaping on its
            ' way to the server and back.
            dicFields("Title") = New cNameValuePair With {.FieldName = "Title", .FieldValue = "Call <Bob> & Co"}
            Dim strMode As String = "New"
            Dim strID As String = PerformSharePointOperation(strMode, dicFields, New Dictionary(Of String, cNameValuePair))
            ' The example data holds only item 1, so the server gives the new item ID 2.
            Assert.Equal("2", strID)
            Assert.Equal("Call <Bob> & Co", Tasks(sp).<Item>.Single(Function(i) i.@ID = "2").<Value>.Single().Value)

            dicFields("Title").FieldValue = "Called Bob"
            strMode = "Update"
            Assert.Equal("2", PerformSharePointOperation(strMode, dicFields, New Dictionary(Of String, cNameValuePair), "2"))
            ' The mode is passed by reference, and a successful update of a known ID leaves it as
            ' Update.
            Assert.Equal("Update", strMode)
            Assert.Equal("Called Bob", Tasks(sp).<Item>.Single(Function(i) i.@ID = "2").<Value>.Single().Value)

            Assert.True(DeleteItemFromSharePoint("2"))
            Assert.Equal({"1"}, Tasks(sp).<Item>.Select(Function(i) i.@ID))
            Assert.Empty(dlg.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub UnknownItemID_UpdateIsPublishedAsNewAndDeleteCountsAsDone()
        Using sp As New SharePointServer, dlg As New DialogWatch
            sp.RememberLogin()
            objSelectedConfigureList = New cConfiguredList With {.ListSiteURL = sp.SiteURL, .ListName = "Tasks", .ListGUID = ""}
            Dim dicFields As New Dictionary(Of String, cNameValuePair)
            dicFields("Title") = New cNameValuePair With {.FieldName = "Title", .FieldValue = "Lost item"}
            Dim strMode As String = "Update"
            ' ID 99 is unknown to the server, so the update is published as a new item with ID 2,
            ' and the mode is switched to New.
            Assert.Equal("2", PerformSharePointOperation(strMode, dicFields, New Dictionary(Of String, cNameValuePair), "99"))
            Assert.Equal("New", strMode)
            Assert.Equal({"1", "2"}, Tasks(sp).<Item>.Select(Function(i) i.@ID))

            ' Deleting an unknown ID still reports success and leaves the list unchanged.
            Assert.True(DeleteItemFromSharePoint("99"))
            Assert.Equal({"1", "2"}, Tasks(sp).<Item>.Select(Function(i) i.@ID))
            Assert.Empty(dlg.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub Login_WrongPasswordShowsTheWarningAndCancelEndsTheLoop()
        Dim intAnswered As Integer = 0
        ' The first login form gets a wrong password; the watch then closes the next one, which
        ' counts as Cancel.
        Using sp As New SharePointServer, dlg As New DialogWatch(
            Function(frm)
                ' Only the first login form is answered here; returning False for any other form
                ' leaves it to the watch.
                If TypeOf frm IsNot login OrElse intAnswered > 0 Then Return False
                intAnswered += 1
                frm.Controls.Find("txtUserName", True)(0).Text = "alice"
                frm.Controls.Find("txtPassword", True)(0).Text = "wrong"
                CType(frm.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                Return True
            End Function)
            ' Cancelling the login loop makes GetAllLists return Nothing instead of a dictionary.
            Assert.Null(New cSharePointConnection().GetAllLists(sp.SiteURL))
            Assert.Equal(1, intAnswered)
            Assert.Equal(1, dlg.Seen.Count)
            Assert.Contains("Invalid Username or Password", dlg.Of_("login").Single())
        End Using
    End Sub
End Class
