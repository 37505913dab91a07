' Starts the add-in's pipe listener and its main and upgrade routines from a small form. On load
' it fills the info label, gives PipeServer its pipe name and this form as owner, then runs the
' listener on a background STA thread, which passes received messages back here through Invoke.
' Each timer disables itself before its call, so it fires once.
Imports PeldeNor.PersonalDataPublisherHelper

Public Class frmSilent

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Uses the Height set by the designer, so it must follow InitializeComponent; a 1040-pixel
        ' working area and a 200-pixel form put the top at y 840, in the bottom-left corner.
        Me.SetDesktopLocation(0, My.Computer.Screen.WorkingArea.Height - Me.Height)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub PopupSystrayBalloonInteractive(ByVal strOpenMSG As String, ByVal strTitle As String)

10:     On Error GoTo err_PopupSystrayBalloonInteractive

20:     With Me.objNI
30:         .ShowBalloonTip(10000, strTitle, strOpenMSG, ToolTipIcon.Info)
40:     End With

50:     Exit Sub

err_PopupSystrayBalloonInteractive:
60:     modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fSilent.PopupSystrayBalloonInteractive")

    End Sub

    Private Sub timerSplash_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerStartup.Tick
        Me.timerStartup.Enabled = False
        mMain.subMain()
    End Sub

    Public Sub DisposeIcon()
        Me.objNI.Dispose()
    End Sub

    ''' <summary>
    ''' pipeName and owner must be set before the thread starts, since createPipeServer reads both;
    ''' the background flag lets the process exit while the listener still blocks waiting for a
    ''' client.
    ''' </summary>
    Private Sub frmSilent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
10:     On Error GoTo err_Load
20:     Dim sTemp As String = ""
        Dim oThread As System.Threading.Thread

        'Splash Screen Label
30:     sTemp = String.Format("Version {0}", My.Application.Info.Version.ToString)
40:     sTemp = sTemp & vbNewLine & My.Application.Info.ProductName
50:     sTemp = sTemp & vbNewLine & My.Application.Info.Copyright

60:     Me.lblInfo.Text = sTemp

        'start pipeserver
70:     PipeServer.pipeName = "PeldeNor.DPOS"
80:     PipeServer.owner = Me

        '// Spin PipeServer off into background thread
90:     Dim ts As New System.Threading.ThreadStart(AddressOf PipeServer.createPipeServer)
100:    oThread = New System.Threading.Thread(ts)
        '// This apartment state is important
110:    oThread.SetApartmentState(Threading.ApartmentState.STA)
120:    oThread.IsBackground = True
130:    oThread.Start()

140:    Exit Sub

err_Load:
150:    modErrorHandling.subGlobalErrorHandler(Err.Description, Err.Number, Erl, "Main.frmSilentClient_Load")

    End Sub

    Private Sub timerUpdateCheck_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerUpdateCheck.Tick
        ' Disabling first makes this a one-shot upgrade check.
        Me.timerUpdateCheck.Enabled = False
        mUpgrade.subCheckUpgrade(True)
    End Sub
End Class
