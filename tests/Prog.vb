Imports PlateSolve
Imports PlateSolve.My

''' <summary>
''' The program's own default form instances, driven on the UI thread as a user drives them.
''' </summary>
Friend Module Prog
    Public ReadOnly Property Forms As MyProject.MyForms
        Get
            Return MyProject.Forms
        End Get
    End Property

    ''' <summary>The command line that fMain_Load reads, in place of the test runner's own.</summary>
    Public Sub CommandLine(ParamArray Args() As String)
        GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine",
            Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)(Args))
    End Sub

    ''' <summary>Shows the main window (its Load reads the config) with the synthetic catalog configured.</summary>
    Public Sub Start()
        Sky.MakeCatalog()
        CommandLine()
        If Not Forms.fMain.Visible Then Forms.fMain.Show()
        Config.CatDir = Sky.CatDir
        Config.UDCatDir = Sky.UDDir
        ValleRa.UCAC4.UCAC4Dir = Sky.CatDir
        ValleRa.GaiaDR2.UDcatDir = Sky.UDDir
        UI.Pump()
    End Sub

    ''' <summary>A mouse event on a control or tool strip item, as the user's mouse raises it (Kind: MouseClick, MouseDown, MouseMove, MouseUp, MouseWheel).</summary>
    Public Sub Mouse(C As Object, Kind As String, X As Integer, Y As Integer,
                     Optional Button As Windows.Forms.MouseButtons = Windows.Forms.MouseButtons.Left, Optional Delta As Integer = 0)
        C.GetType().GetMethod("On" & Kind, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {New Windows.Forms.MouseEventArgs(Button, 1, X, Y, Delta)})
        UI.Pump()
    End Sub

    ''' <summary>Opens a file the way File > Open Image does after its dialog.</summary>
    Public Sub Open(FileName As String)
        Start()
        Forms.fMain.OpenImageAndDisplay(FileName)
        UI.Pump()
    End Sub
End Module
