' Loads a native COM DLL chosen by process bitness and creates its objects straight from the DLL's
' class factory. Each public factory method passes a fixed class ID to NewRedemptionObject. That
' method holds a shared mutex while it loads the DLL once, caches its DllGetClassObject export as
' a delegate, asks it for IClassFactory and creates an instance as IUnknown. The handle, delegate,
' mutex and interface IDs are shared by all instances. The path fields must be set before the
' first object is requested.
Imports System.Runtime.InteropServices
Imports System.Threading

''' <summary>
''' Loads the appropriate 32-bit/64-bit dll to allow loading of Redemption COM objects
''' </summary>
Partial Public NotInheritable Class cAMTLibLoader

    ''' <summary>
    ''' Only read while no DLL is loaded, so changing either path after a successful load has no
    ''' effect.
    ''' </summary>
    Public Shared DllLocation64Bit As String
    Public Shared DllLocation32Bit As String
    ''' <summary>
    ''' IntPtr.Zero means nothing is loaded yet. Once set, the handle is reused by every later call.
    ''' </summary>
    Private Shared _redemptionDllHandle As IntPtr
    Private Shared _dllGetClassObjectPtr As IntPtr
    Private Shared _dllGetClassObject As DllGetClassObject
    ''' <summary>
    ''' Unnamed, so it serializes threads of this process only. It is created in the shared
    ''' constructor.
    ''' </summary>
    Private Shared _mutex As Mutex
    Private Shared IID_IClassFactory As Guid
    Private Shared IID_IUnknown As Guid

    Private Class Win32NativeMethods
        ''' <summary>
        ''' Ansi, because the names exported by a DLL are ANSI strings.
        ''' </summary>
        <DllImport("kernel32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> _
        Public Shared Function GetProcAddress(ByVal hModule As IntPtr, ByVal lpProcName As String) As IntPtr
        End Function

        <DllImport("kernel32.dll")> _
        Public Shared Function FreeLibrary(ByVal hModule As IntPtr) As Boolean
        End Function

        ''' <summary>
        ''' Unicode, so DLL paths with non-ASCII characters load correctly.
        ''' </summary>
        <DllImport("kernel32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Unicode)> _
        Public Shared Function LoadLibraryW(ByVal lpFileName As String) As IntPtr
        End Function
    End Class

    Private Delegate Function DllCanUnloadNow() As Integer
    ''' <summary>
    ''' Mirrors the DLL's exported signature: the ByRef Guids pass pointers to the class and
    ''' interface IDs, and the object comes back through the out parameter.
    ''' </summary>
    Private Delegate Function DllGetClassObject(ByRef ClassId As Guid, ByRef InterfaceId As Guid, <MarshalAs(UnmanagedType.Interface)> <Out()> ByRef ppunk As Object) As Integer

    ''' <summary>
    ''' Method order must match the COM vtable after the IUnknown methods. Declared as Subs, so a
    ''' failing HRESULT is raised as an exception by interop.
    ''' </summary>
    <ComImport()> <ComVisible(False)> <InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
    <Guid("00000001-0000-0000-C000-000000000046")> _
    Private Interface IClassFactory
        Sub CreateInstance(<MarshalAs(UnmanagedType.Interface)> ByVal pUnkOuter As Object, _
        ByRef refiid As Guid, <MarshalAs(UnmanagedType.Interface)> ByRef ppunk As Object)
        Sub LockServer(ByVal fLock As Boolean)
    End Interface


    ''' <summary>
    ''' Each of these methods only picks a class ID. Loading, locking and creation all happen in
    ''' NewRedemptionObject, which returns Nothing if the instance can't be cast to IUnknown.
    ''' </summary>
    Public Function new_RDOSession() As Object
        Return NewRedemptionObject(New Guid("8A032DDE-213F-4AA8-9C2D-B51AD03F9957"))
    End Function
    
    Public Function SafeMailItem() As Object
        Return NewRedemptionObject(New Guid("1F7C0679-9207-4BB0-A5DE-BD1D6CDF21B6"))
    End Function
    
    Public Function SafeContactItem() As Object
        Return NewRedemptionObject(New Guid("A960A9E5-4AB1-42A2-9AD9-112E3F9144D8"))
    End Function
 
    Public Function SafeAppointmentItem() As Object
        Return NewRedemptionObject(New Guid("C1AAFC20-7F0A-48E5-B84A-6438DCD8F98A"))
    End Function
    
    Public Function SafeTaskItem() As Object
        Return NewRedemptionObject(New Guid("EB3A7CC9-AFC2-42DE-93EB-9B414293AB39"))
    End Function
    
    Public Function SafeJournalItem() As Object
        Return NewRedemptionObject(New Guid("49811747-72DF-444D-B4E1-2A638676F5BE"))
    End Function
    
    Public Function SafeMeetingItem() As Object
        Return NewRedemptionObject(New Guid("246D5888-CCBA-4E73-B90F-7B78D8018D21"))
    End Function
    
    Public Function SafePostItem() As Object
        Return NewRedemptionObject(New Guid("0E044A01-EFA2-48F5-A51A-4811E4492F9C"))
    End Function
    
    Public Function SafeReportItem() As Object
        Return NewRedemptionObject(New Guid("4401F8FC-7DC4-4CED-8374-100AE2460C5E"))
    End Function
    
    Public Function MAPIFolder() As Object
        Return NewRedemptionObject(New Guid("35AFD388-0AC8-4D25-ADFC-4C5A7ADA77C4"))
    End Function
    
    Public Function SafeCurrentUser() As Object
        Return NewRedemptionObject(New Guid("66D3393F-EC25-4996-9499-02C907470C98"))
    End Function
    
    Public Function SafeDistList() As Object
        Return NewRedemptionObject(New Guid("EA9BC245-BE22-4D30-A818-003103229989"))
    End Function
    
    Public Function AddressLists() As Object
        Return NewRedemptionObject(New Guid("9D020EC1-6B43-42CD-957F-F10832A4C9B5"))
    End Function
    
    Public Function MAPITable() As Object
        Return NewRedemptionObject(New Guid("6E87FE75-6B6B-442B-92F2-2EAA1271D24A"))
    End Function
    
    Public Function MAPIUtils() As Object
        Return NewRedemptionObject(New Guid("50E97DD0-0DD8-41E9-A64F-508D78BDEB29"))
    End Function
    
    Public Function SafeInspector() As Object
        Return NewRedemptionObject(New Guid("8FAF150E-CF71-4AE7-B532-6B8A356A450B"))
    End Function

    ''' <summary>
    ''' Loads the DLL and resolves DllGetClassObject on first use. It then gets a class factory for
    ''' the given class ID and creates one instance with it, all while holding _mutex.
    ''' </summary>
    Private Shared Function NewRedemptionObject(ByVal guid As Guid) As IUnknown

        Dim retVal As Object = Nothing

        _mutex.WaitOne()
        Try
            If _redemptionDllHandle.Equals(IntPtr.Zero) Then

                Dim redemptiondll As String

                ' IntPtr.Size is 8 in a 64-bit process, and a native DLL must match the process
                ' bitness to load.
                If IntPtr.Size = 8 Then
                    redemptiondll = DllLocation64Bit
                Else
                    redemptiondll = DllLocation32Bit
                End If

                _redemptionDllHandle = Win32NativeMethods.LoadLibraryW(redemptiondll)
                If _redemptionDllHandle.Equals(IntPtr.Zero) Then
                    Throw New Exception(String.Format("Could not load '{0}'" & vbLf & "Make sure the dll exists.", redemptiondll))
                End If

                _dllGetClassObjectPtr = Win32NativeMethods.GetProcAddress(_redemptionDllHandle, "DllGetClassObject")
                ' The library is freed and the handle reset so a later call retries from
                ' LoadLibraryW instead of using a half-initialized state.
                If _dllGetClassObjectPtr.Equals(IntPtr.Zero) Then
                    Win32NativeMethods.FreeLibrary(_redemptionDllHandle)
                    _redemptionDllHandle = IntPtr.Zero
                    Throw New Exception("Could not retrieve a pointer to the 'DllGetClassObject' function exported by the dll")
                End If
                _dllGetClassObject = CType(Marshal.GetDelegateForFunctionPointer(_dllGetClassObjectPtr, GetType(DllGetClassObject)), DllGetClassObject)

            End If

            ' Any nonzero HRESULT is treated as failure here.
            Dim pUnknown As Object, hr As Integer = _dllGetClassObject.Invoke(guid, IID_IClassFactory, pUnknown)
            If hr <> 0 Then
                Throw New Exception("DllGetClassObject failed")
            End If

            ' The cast queries the returned COM object for IClassFactory.
            Dim classFactory As IClassFactory = CType(pUnknown, IClassFactory)

            Try
                ' Nothing as outer object means no aggregation, and the instance is requested as
                ' IUnknown.
                classFactory.CreateInstance(Nothing, IID_IUnknown, retVal)
            Finally
                ' Runs even if CreateInstance throws, so the factory is not kept after creation.
                Marshal.ReleaseComObject(pUnknown)
                Marshal.ReleaseComObject(classFactory)
            End Try
        Finally
            ' Released in Finally, so a thrown exception never leaves the mutex held. It is
            ' released on the same thread that waited, as Mutex requires.
            _mutex.ReleaseMutex()
        End Try
        Return TryCast(retVal, IUnknown)
    End Function

    Shared Sub New()
        _mutex = New Mutex()
        ' Same IID as the Guid attribute on IClassFactory, and the standard IUnknown IID follows.
        IID_IClassFactory = New Guid("00000001-0000-0000-C000-000000000046")
        IID_IUnknown = New Guid("00000000-0000-0000-C000-000000000046")
    End Sub

End Class
