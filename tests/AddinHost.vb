Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.PersonalDataPublisherAddin

''' <summary>
''' Loads the add-in once for the add-in tests, as the Outlook stand-in does: on its own UI thread
''' with a message loop, the Outlook application as host, and the three start-up events. Tests run
''' their steps on that thread through Run.
''' </summary>
Public Class AddinHost
    Implements IDisposable

    Public Addin As AddinModule
    Public Watch As DialogWatch
    Public App As Outlook.Application
    Private frmUi As Form
    Private ReadOnly objReady As New Threading.ManualResetEvent(False)

    Public Sub New()
        Dim objThread As New Threading.Thread(AddressOf UiThread)
        objThread.SetApartmentState(Threading.ApartmentState.STA)
        objThread.IsBackground = True
        objThread.Start()
        objReady.WaitOne()
        Run(Sub()
                Watch = New DialogWatch
                App = NewOutlookStore()
                Addin = New AddinModule()
                Addin.HostApplication = App
                Addin.RaiseAddinInitialize()
                Addin.RaiseOnRibbonBeforeCreate("Microsoft.Outlook.Explorer")
                Addin.RaiseAddinStartupComplete()
            End Sub)
    End Sub

    Private Sub UiThread()
        frmUi = New Form
        Dim h = frmUi.Handle
        objReady.Set()
        Application.Run()
    End Sub

    Public Sub Run(ByVal fnStep As Action)
        frmUi.Invoke(fnStep)
    End Sub

    Public Function Run(Of T)(ByVal fnStep As Func(Of T)) As T
        Return CType(frmUi.Invoke(fnStep), T)
    End Function

    ''' <summary>
    ''' Lets the add-in's UI thread run (timers, pipe messages) until the condition holds.
    ''' </summary>
    Public Function WaitFor(ByVal fnCondition As Func(Of Boolean), Optional ByVal intSeconds As Integer = 20) As Boolean
        Dim dtEnd As Date = Now.AddSeconds(intSeconds)
        Do Until Now > dtEnd
            If Run(fnCondition) Then Return True
            Threading.Thread.Sleep(200)
        Loop
        Return False
    End Function

    ''' <summary>
    ''' The text of the tray balloons on screen (Mono draws a balloon as a form that keeps its text
    ''' in a private field).
    ''' </summary>
    Public Function Balloons() As List(Of String)
        Return Run(Function() Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "BalloonWindow").Select( _
            Function(f) CStr(f.GetType().GetField("text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f))).ToList())
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub() Application.ExitThread())
    End Sub
End Class

<CollectionDefinition("Addin")>
Public Class AddinCollection
    Implements ICollectionFixture(Of AddinHost)
End Class
