Public Class AddinStartTests
    <Fact>
    Public Sub StartUp_ChecksTheTrialShowsTheTrayAndTakesPipeMessages()
        Using objHost As New AddinHost
            Assert.True(objHost.WaitFor("form: frmSilent"))
            objHost.Send("wait 8")
            objHost.Send("click License Information")
            Assert.True(objHost.WaitFor("days left to evaluate the product"))
            objHost.Send("press close")

            mCommonCodes.subSendMessage("100042")
            Assert.True(objHost.WaitFor("balloon: New Item Published in SharePoint!: New Item #42 published in SharePoint List"))
            Assert.DoesNotContain(objHost.Output, Function(s) s.StartsWith("window: Unknown Exception"))
        End Using
    End Sub
End Class
