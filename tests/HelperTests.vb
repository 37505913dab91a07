Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class HelperTests
    <Fact>
    Public Sub EmptyTicketIDEntryInSubject_RemovesEveryBracedID()
        ' NewOutlookStore returns the application over a fresh store; the mail is only created
        ' here, not saved.
        Dim objMail As Outlook.MailItem = NewOutlookStore().CreateItem(Outlook.OlItemType.olMailItem)
        objMail.Subject = "Re {12} hello {7}"
        mCommonCodes.EmptyTicketIDEntryInSubject(objMail)
        ' Each braced ID is removed with its braces while the spaces around it stay, so two spaces
        ' remain between the first two words and one trails.
        Assert.Equal("Re  hello ", objMail.Subject)
    End Sub

    <Fact>
    Public Sub ConfiguredLists_RoundTripThroughText()
        Dim objLists As New cConfiguredLists
        ' Two lists joined by #SEP#. The first has a folder EntryID and so is folder-specific; the
        ' second leaves EntryID, path and class empty, making it common, and its fourth field, 1,
        ' comes back as strMailPostType.
        objLists.FromString("E1|\\Personal Folders\Contacts|IPM.Contact|0|0|http://sp/sites/team|Contacts|{G}|FullName;Title:Email1Address;Email" & _
                            "#SEP#|||1|0|http://sp/sites/team|Mail||Subject;Title")
        Dim objCopy As New cConfiguredLists
        objCopy.FromString(objLists.ToStringValues())

        ' Folder lists are keyed by EntryID, site and list; common ones by site and list only.
        Dim objFolderList As cConfiguredList = objCopy.DicList(GetKeyNameFolder("E1", "http://sp/sites/team", "Contacts"))
        Assert.True(objFolderList.blnFolderSpecific)
        Assert.Equal("Email", objFolderList.Mappings.GetSharePointField("Email1Address"))
        Dim objCommonList As cConfiguredList = objCopy.DicList(GetKeyName("http://sp/sites/team", "Mail"))
        Assert.False(objCommonList.blnFolderSpecific)
        Assert.Equal("1", objCommonList.strMailPostType)
        ' Writing the copy gives the same text, so a round trip loses nothing.
        Assert.Equal(objLists.ToStringValues(), objCopy.ToStringValues())
    End Sub

    <Fact>
    Public Sub GlobalSettings_WrittenSettingsAreReadBack()
        Dim objSettings As New cGlobalSettings
        objSettings.ReadSettings(False)
        objSettings.intDeleteOutlookItem = -1
        objSettings.intMoveCopyProcessedItemsTo = CopyMoveTo.MovetoOtherMailFolder
        objSettings.strNotifyTheseUsersOnNewContactPublished = "anna.berg@example.com;bob@example.com"
        objSettings.MyUserEmail = "pat.doe@example.com"
        objSettings.WriteSettings()

        Dim objRead As New cGlobalSettings
        objRead.ReadSettings(False)
        Assert.Equal(-1, objRead.intDeleteOutlookItem)
        ' The enum value is read back as its number, 4.
        Assert.Equal(4, objRead.intMoveCopyProcessedItemsTo)
        Assert.Equal("anna.berg@example.com;bob@example.com", objRead.strNotifyTheseUsersOnNewContactPublished)
        Assert.Equal("pat.doe@example.com", objRead.MyUserEmail)
    End Sub

    <Fact>
    Public Sub Credentials_AreStoredEncryptedPerSiteRoot()
        mSharePoint.UserName = "alice"
        mSharePoint.Password = "secret"
        mSharePoint.AuthenticationMode = mSharePoint.SPAuthenticationMode.Forms
        ' Saved from a list's full URL, the credential is stored under the site root, and the
        ' password is not stored as the plain text.
        mCommonCodes.SaveCredential("http://sp.example/sites/team/Lists/Tasks")
        Assert.NotEqual("secret", mCommonCodes.ReadSettingFromRegistry("http://sp.example/", "PWord"))

        mSharePoint.UserName = "" : mSharePoint.Password = "" : mSharePoint.AuthenticationMode = mSharePoint.SPAuthenticationMode.Auto
        ' A different path on the same root, with the host in upper case, still finds it: lookup
        ' goes by site root and ignores the host's case.
        mCommonCodes.ReadCredential("http://SP.example/sites/other")
        Assert.Equal("alice", mSharePoint.UserName)
        Assert.Equal("secret", mSharePoint.Password)
        Assert.Equal(mSharePoint.SPAuthenticationMode.Forms, mSharePoint.AuthenticationMode)
    End Sub
End Class
