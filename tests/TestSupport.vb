Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' What the tests share: a fresh Outlook store, a SharePoint stand-in server on a copy of its
''' example data, and a watch that closes the project's modal dialogs and records what they said.
''' </summary>
Public Module TestSupport
    Public ReadOnly TestsFolder As String = IO.Path.GetDirectoryName(GetType(TestSupport).Assembly.Location)
    Public ReadOnly RepoRoot As String = IO.Path.GetFullPath(IO.Path.Combine(TestsFolder, "..", "..", "..", ".."))

    ''' <summary>
    ''' Points the Outlook stand-in at a new copy of the example store and opens it as the process
    ''' exe does.
    ''' </summary>
    Public Function NewOutlookStore() As Outlook.Application
        Dim strStore As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        IO.File.Copy(IO.Path.Combine(RepoRoot, "stubs", "Outlook", "example-store.xml"), strStore)
        Environment.SetEnvironmentVariable("OUTLOOK_STORE", strStore)
        mOutlookCode.oua = Nothing
        mOutlookCode.ounCurrNameSpace = Nothing
        mRedemption.objRedemption = Nothing
        mOutlookCode.subGetRootCurrent(Outlook.OlDefaultFolders.olFolderInbox)
        Return mOutlookCode.oua
    End Function
End Module
