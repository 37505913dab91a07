Imports PeldeNor.PersonalDataPublisherAddin

<Collection("Addin")>
Public Class AddinStartTests
    Private ReadOnly objHost As AddinHost

    Public Sub New(ByVal host As AddinHost)
        objHost = host
    End Sub

    <Fact>
    Public Sub StartUp_ChecksTheTrialShowsTheTrayAndTakesPipeMessages()
        Dim blnStarted As Boolean = objHost.WaitFor(Function() Not fSilentForm.timerStartup.Enabled AndAlso mLicense.intRemainingdays <> 0)
        Assert.Equal("", String.Join(vbLf, objHost.Watch.Seen))
        Assert.True(blnStarted)
        Assert.True(mLicense.blnEval)
        Assert.False(mLicense.blnRegistered)
        Assert.InRange(mLicense.intRemainingdays, 1, 30)
        Assert.True(fSilentForm.objNI.Visible)

        mCommonCodes.subSendMessage("100042")
        Assert.True(objHost.WaitFor(Function() objHost.Balloons().Contains("New Item #42 published in SharePoint List")))
    End Sub
End Class
