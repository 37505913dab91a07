' Stand-in for Outlook itself as the program that loads the add-in. It opens the store of the
' Outlook stand-in (stubs/Outlook, the file named by OUTLOOK_STORE), creates the add-in's
' AddinModule with that Application as HostApplication, raises the start-up events of the
' Add-in Express stand-in (stubs/AddinExpress) and runs the WinForms message loop. Lines typed on
' standard input play the user and Outlook's events (see mCommands, or type "help"); each runs on
' the UI thread and ends with the line ">". The windows and tray balloons that the add-in shows
' are printed as they open, and again when what they show changes.
' Start: OUTLOOK_STORE=store.xml MONO_IOMAP=all xvfb-run -a mono OutlookHost.exe

Module mHost

    Friend App As Outlook.Application
    Friend Addin As AddinModule
    Friend AppEvents As ADXOutlookAppEvents

    Private ui As SynchronizationContext
    Private ReadOnly windowOpened As New ManualResetEvent(False)
    Private ReadOnly seenForms As New Dictionary(Of Form, String)
    Private ReadOnly hookedIcons As New HashSet(Of NotifyIcon)
    Private WithEvents watchTimer As System.Windows.Forms.Timer
    Private ReadOnly outputLock As New Object

    <STAThread()>
    Sub Main()
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("OUTLOOK_STORE")) Then
            Console.Error.WriteLine("Set OUTLOOK_STORE to a store file (a copy of stubs/Outlook/example-store.xml).")
            Environment.Exit(2)
        End If
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        AddHandler Application.ThreadException, Sub(s, e) Say("error: " & e.Exception.Message)
        ' Outlook's objects raise their events on the context they see first: this thread's.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        ui = SynchronizationContext.Current
        watchTimer = New System.Windows.Forms.Timer With {.Interval = 200}
        watchTimer.Start()
        Dim reader As New Thread(AddressOf ReadCommands)
        reader.IsBackground = True
        reader.Start()
        Application.Run()
        Environment.Exit(0)
    End Sub

    ''' <summary>Loads the add-in as Outlook does at its start.</summary>
    Private Sub StartAddin()
        App = New Outlook.Application()
        ' Outlook opens on the Inbox.
        App.ActiveExplorer().CurrentFolder = App.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
        Addin = New AddinModule()
        Addin.HostApplication = App
        AppEvents = Addin.GetContainer().Components.OfType(Of ADXOutlookAppEvents)().FirstOrDefault()
        Addin.RaiseAddinInitialize()
        Addin.RaiseOnRibbonBeforeCreate("Microsoft.Outlook.Explorer")
        Addin.RaiseAddinStartupComplete()
        Say("Outlook started with " & Environment.GetEnvironmentVariable("OUTLOOK_STORE") & "; folder " &
            App.ActiveExplorer().CurrentFolder.FolderPath & ". Type help for the commands.")
    End Sub

    ''' <summary>Reads the typed lines; each runs on the UI thread, "wait" lets the loop run meanwhile.</summary>
    Private Sub ReadCommands()
        RunOnUi(AddressOf StartAddin)
        Do
            Say(">")
            Dim line As String = Console.In.ReadLine()
            If line Is Nothing Then line = "quit"
            line = line.Trim()
            If line = "" Then Continue Do
            Dim word As String = line.Split(" "c)(0).ToLowerInvariant()
            If word = "wait" Then
                Dim seconds As Double
                If Not Double.TryParse(line.Substring(4).Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, seconds) Then seconds = 1
                Thread.Sleep(CInt(seconds * 1000))
                ui.Send(Sub(state) Watch(), Nothing)
                Say("waited " & seconds & " s")
            ElseIf word = "quit" Then
                RunOnUi(AddressOf Quit, False)
                Exit Do
            Else
                RunOnUi(Sub() mCommands.Run(line))
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Runs work on the UI thread and waits for it, or only until it opens a modal window (which
    ''' runs its own loop there, so the next lines can still act, e.g. "press OK").
    ''' </summary>
    Private Sub RunOnUi(ByVal work As Action, Optional ByVal watchAfter As Boolean = True)
        Dim done As New ManualResetEvent(False)
        windowOpened.Reset()
        ui.Post(Sub(state)
                    Try
                        work()
                    Catch ex As Exception
                        Say("error: " & ex.Message)
                    Finally
                        done.Set()
                    End Try
                End Sub, Nothing)
        If WaitHandle.WaitAny(New WaitHandle() {done, windowOpened}) = 1 Then
            Say("(a window is open: the command goes on when it closes)")
        ElseIf watchAfter Then
            ui.Send(Sub(state) Watch(), Nothing)
        End If
    End Sub

    ''' <summary>Ends at once, also from inside a window's loop.</summary>
    Private Sub Quit()
        If AppEvents IsNot Nothing Then AppEvents.RaiseQuit()
        Say("Outlook closed")
        Environment.Exit(0)
    End Sub

    Friend Sub Say(ByVal text As String)
        SyncLock outputLock
            Console.Out.WriteLine(text)
            Console.Out.Flush()
        End SyncLock
    End Sub

    Private Sub watchTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles watchTimer.Tick
        Watch()
    End Sub

    ''' <summary>Prints each window and tray balloon that opened since the last look (UI thread).</summary>
    Friend Sub Watch()
        For Each gone As Form In seenForms.Keys.Where(Function(f) f.IsDisposed OrElse Not f.Visible).ToList()
            seenForms.Remove(gone)
        Next
        For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
            HookIcons(frm)
            If Not frm.Visible Then Continue For
            ' Mono draws a balloon as a form that keeps its title and text in private fields.
            Dim shown As String = If(frm.GetType().Name = "BalloonWindow", "balloon: " & PrivateText(frm, "title") & ": " & PrivateText(frm, "text"),
                                     If(frm.Modal, "window: ", "form: ") & frm.Text & TextOf(frm))
            ' A window is printed again when what it shows has changed.
            Dim before As String = Nothing
            If seenForms.TryGetValue(frm, before) AndAlso before = shown Then Continue For
            seenForms(frm) = shown
            Say(shown)
            If frm.Modal AndAlso before Is Nothing Then windowOpened.Set()
        Next
    End Sub

    ''' <summary>Looks again as soon as a tray icon of the form shows a balloon.</summary>
    Private Sub HookIcons(ByVal frm As Form)
        For Each fi As FieldInfo In frm.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fi.FieldType IsNot GetType(NotifyIcon) Then Continue For
            Dim icon As NotifyIcon = CType(fi.GetValue(frm), NotifyIcon)
            If icon IsNot Nothing AndAlso hookedIcons.Add(icon) Then AddHandler icon.BalloonTipShown, Sub(s, e) Watch()
        Next
    End Sub

    Private Function PrivateText(ByVal o As Object, ByVal name As String) As String
        Dim fi As FieldInfo = o.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
        If fi Is Nothing Then Return ""
        Return CStr(fi.GetValue(o))
    End Function

    ''' <summary>A message box's text, or what the window's labels and multi-line text boxes show.</summary>
    Private Function TextOf(ByVal frm As Form) As String
        Dim text As String = PrivateText(frm, "msgbox_text")
        If text = "" Then text = String.Join(" | ", Texts(frm).Select(Function(t) t.Trim()).Where(Function(t) t <> ""))
        text = text.Replace(vbCrLf, " ").Replace(vbLf, " ")
        If text.Length > 600 Then text = text.Substring(0, 600) & "..."
        Return If(text = "", "", ": " & text)
    End Function

    Private Iterator Function Texts(ByVal parent As Control) As IEnumerable(Of String)
        For Each c As Control In parent.Controls
            If c.Visible AndAlso (TypeOf c Is Label OrElse (TypeOf c Is TextBox AndAlso CType(c, TextBox).Multiline)) Then Yield c.Text
            For Each t As String In Texts(c)
                Yield t
            Next
        Next
    End Function
End Module
