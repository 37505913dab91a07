''' <summary>
''' Shared state of the hosting program. The add-in fills objRegistrySettings at start-up; the
''' process exe fills it in Main.
''' </summary>
Public Module mAddin
    Public objRegistrySettings As cGlobalSettings
End Module
