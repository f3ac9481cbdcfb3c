''' <summary>
''' Holds the program's settings in one module-wide Configuration value and moves them between
''' defaults, open forms and a binary file in the user's local application data folder. ReadConfig
''' fills Config with InitConfig's defaults, then replaces them with the deserialized file when one
''' exists, going back to the defaults if the stored VersionCode differs. UpdateConfig copies window
''' bounds and a few control values from whichever known forms are open into Config. WriteConfig
''' runs UpdateConfig before serializing, so the file reflects the screen at save time. Until
''' InitConfig or ReadConfig runs, every field of Config holds its zero, False or Nothing value.
''' </summary>
Module mConfig

    ''' <summary>
    ''' Folder for the settings file, a PlateSolve3 subfolder of the current user's local
    ''' application data; WriteConfig creates it when it is missing.
    ''' </summary>
    Private ReadOnly Property ConfigPath As String
        Get
            Return IO.Path.Combine(Environment.GetFolderPath( _
                Environment.SpecialFolder.LocalApplicationData), "PlateSolve3")
        End Get
    End Property

    ''' <summary>
    ''' Full path of the settings file. ReadConfig and WriteConfig both use it, so changing the file
    ''' name leaves any file already saved unread.
    ''' </summary>
    Private ReadOnly Property FullConfigPath As String
        Get
            Return IO.Path.Combine(ConfigPath, "PlateSolve.cfg")
        End Get
    End Property

    ''' <summary>
    ''' The binary settings file stores this structure's fields, so saved files are tied to its
    ''' layout. ReadConfig compares VersionCode to discard files written with a different code.
    ''' </summary>
    <Serializable> _
    Public Structure Configuration
        Public MaxStarSize As Double
        Public MaxTDist As Double
        Public VoteThreshold As Double
        Public DetThreshold As Double
        Public EdgeExclude As Double
        Public MinSNR As Double
        Public MaxStretch As Double
        Public MaxSkew As Double
        Public MinStarSize As Integer
        Public MaxStars As Integer
        Public MaxError As Double
        Public BGDiam0 As Double
        Public ApDiam As Double
        Public AspectRatio As Double
        Public ImageSizeX As Double
        Public ImageSizeY As Double
        Public ImageSizeUnits As Double
        Public OpenDir As String
        Public SaveDir As String
        Public FocusRunDir As String
        Public EnableDistortion As Boolean
        Public EnableDeep As Boolean
        Public Epoch As Double
        Public CatDir As String
        Public BGDiam1 As Double
        Public AutoAp As Boolean
        ''' <summary>
        ''' 0, 1 or 2, set by UpdateConfig from the photometry form's RMS, Gaussian-model and Moffat
        ''' radio buttons respectively.
        ''' </summary>
        Public DiamType As Integer
        Public PeakTracing As Boolean
        Public DarkDir As String
        Public FlatDir As String
        Public DriftCalDir As String
        Public DarkFile As String
        Public FlatFile As String
        Public AutoCal As Boolean
        Public HotPixel As Boolean
        Public XSizeDefault As Double
        Public YSizeDefault As Double
        Public FitType As Integer
        Public FormWidth As Integer
        Public FormHeight As Integer
        Public FormTop As Integer
        Public FormLeft As Integer
        Public FocusRunTop As Integer
        Public FocusRunLeft As Integer
        Public ParmsTop As Integer
        Public ParmsLeft As Integer
        Public HistogramTop As Integer
        Public HistogramLeft As Integer
        Public HistogramWidth As Integer
        Public HistogramHeight As Integer
        Public HistogramScaling As Integer
        Public FITSTop As Integer
        Public FITSLeft As Integer
        Public FITSWidth As Integer
        Public FITSHeight As Integer
        Public SetCalTop As Integer
        Public SetCalLeft As Integer
        Public PhotometryTop As Integer
        Public PhotometryLeft As Integer
        Public AbAnaTop As Integer
        Public AbAnaLeft As Integer
        Public PSTop As Integer
        Public PSLeft As Integer
        Public PSDTop As Integer
        Public PSDLeft As Integer
        Public ImageAnaTop As Integer
        Public ImageAnaLeft As Integer
        Public PhotometryOnTop As Boolean
        Public SpeckleOnTop As Boolean
        Public Saturation As Double
        Public PixSize As Double
        Public Lambda As Double
        Public FocalLength As Double
        Public Diam As Double
        Public CO As Double
        Public FocusSF As Double
        Public Seeing As Double
        Public DontShowCatConfig As Boolean
        Public GaussianRadius As Double
        Public DeconExpon As Double
        Public UseIntFilter As Boolean
        Public UseGauFilter As Boolean
        Public SpeckleTop As Integer
        Public SpeckleLeft As Integer
        Public ReduceTop As Integer
        Public ReduceLeft As Integer
        Public RadiusHP As Double
        Public UseHPFilter As Boolean
        Public MaxMatchTime As Double
        Public CatalogDepth As Double
        Public SpeckleCalASPerPix As Double
        Public SpeckleCalCamAngle As Double
        Public SpeckleInputDir As String
        Public SpeckleOutputDir As String
        Public PSDDir As String
        ''' <summary>
        ''' Compared by ReadConfig against the value InitConfig assigns; a file carrying any other
        ''' value is replaced by defaults.
        ''' </summary>
        Public VersionCode As Integer
        Public CDK700Ur As Double
        Public CDK700Vr As Double
        Public CDK700Theta As Double
        Public CDK700AlpfaM As Double
        Public CDK700Xr As Double
        Public CDK700Yr As Double
        Public CDK700R2 As Double
        Public CDK700Phi0 As Double
        Public CDK700PhiM As Double
        Public CDK700RATarg As String
        Public CDK700DecTarg As String
        Public FCCalFolder As String
        Public FCImageFolder As String
        Public FCThreshold As Double
        Public TSImageFolder As String
        Public UDCatDir As String
        Public GaiaLocal As Boolean
        Public UC4Local As Boolean
        Public UC4AllSky As Boolean
        Public UC4Triangles As Boolean
        Public GenMatchStarsDir As String
        Public PA_RACenRad As Double
        Public PA_DecCenRad As Double
        Public PA_Xsize As Double
        Public PA_Ysize As Double
        Public PA_Groups As Integer
    End Structure

    ''' <summary>
    ''' Restricts what ReadConfig's deserializer may create. Only a type whose full name matches
    ''' Configuration is returned, whatever assembly name the file records, and any other name stops
    ''' the read with a SerializationException.
    ''' </summary>
    Private NotInheritable Class ConfigBinder
        Inherits Runtime.Serialization.SerializationBinder

        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            If typeName = GetType(Configuration).FullName Then Return GetType(Configuration)
            Throw New Runtime.Serialization.SerializationException("Unexpected type in configuration file: " & typeName)
        End Function
    End Class

    ''' <summary>
    ''' Shared settings used throughout the program. Because Configuration is a structure, code that
    ''' copies Config into a local variable holds a snapshot that later updates or a later
    ''' ReadConfig do not reach.
    ''' </summary>
    Public Config As Configuration

    ''' <summary>
    ''' Assigns the default for each listed field, overwriting whatever Config held. Fields not
    ''' named here, such as the CDK700 values, the FC and TS folders, GenMatchStarsDir, PA_Xsize,
    ''' PA_Ysize and PA_Groups, keep their current values, which are zero or Nothing only when
    ''' nothing was loaded before.
    ''' </summary>
    Public Sub InitConfig()
        With Config
            ' Changing this value makes ReadConfig discard every existing settings file whose
            ' stored code differs.
            .VersionCode = 101000051
            .MaxStarSize = 6.0
            .MaxTDist = 0.01
            .VoteThreshold = 150.0
            .DetThreshold = 6.0
            .EdgeExclude = 0.01
            .MaxStretch = 0.025
            .MaxSkew = 0.025
            .MinStarSize = 3
            .MinSNR = 12.0
            .MaxStars = 500
            .MaxError = 2.0
            .AspectRatio = 1.0
            ' All folder defaults start at the user's Documents folder.
            .OpenDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            .SaveDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            .DarkDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            .FlatDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            .DriftCalDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            .FocusRunDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            .DarkFile = ""
            .FlatFile = ""
            .AutoCal = False
            .HotPixel = False
            .ApDiam = 12.0
            .BGDiam0 = 16.0
            .BGDiam1 = 22.0
            .AutoAp = False
            .ImageSizeUnits = 0.0
            .ImageSizeX = 20.0
            .ImageSizeY = 20.0
            ' Current calendar year, stored as a Double.
            .Epoch = Year(Now)
            .CatDir = IO.Path.Combine(Environment.GetFolderPath( _
                               Environment.SpecialFolder.CommonApplicationData), _
                               "PlateSolve Catalogs", "Kepler") 'default catalog directory
            .UDCatDir = IO.Path.Combine(Environment.GetFolderPath( _
                               Environment.SpecialFolder.CommonApplicationData), _
                               "PlateSolve Catalogs", "UD Catalog") 'default catalog directory
            .EnableDeep = True
            .EnableDistortion = True
            .XSizeDefault = 15.0
            .YSizeDefault = 15.0
            .FitType = 1
            'these are the defaults for all
            .GaiaLocal = True
            .UC4Triangles = True
            .UC4Local = True
            .UC4AllSky = True

            ' Window positions and sizes in screen pixels. UpdateConfig overwrites them from forms
            ' that are open in the normal window state.
            .FormTop = 15
            .FormLeft = 15
            .FormWidth = 780
            .FormHeight = 470
            .FocusRunTop = 30
            .FocusRunLeft = 30
            .ParmsLeft = 30
            .ParmsTop = 30
            .HistogramTop = 30
            .HistogramLeft = 30
            .HistogramWidth = 460
            .HistogramHeight = 300
            .ImageAnaTop = 30
            .ImageAnaLeft = 30
            .SpeckleLeft = 30
            .SpeckleTop = 30
            .ReduceLeft = 30
            .ReduceTop = 30
            .PSTop = 30
            .PSLeft = 30
            .PSDTop = 30
            .PSDLeft = 30
            .FITSTop = 30
            .FITSLeft = 30
            .FITSWidth = 553
            .FITSHeight = 309
            .SetCalTop = 30
            .SetCalLeft = 30
            .PhotometryLeft = 30
            .PhotometryTop = 30
            .AbAnaTop = 30
            .AbAnaLeft = 30
            .DiamType = 0
            .PhotometryOnTop = True
            .SpeckleOnTop = True
            .PixSize = 9.0
            .Lambda = 0.65
            .Saturation = 65000.0
            .FocalLength = 1000.0
            .Diam = 500.0
            .CO = 40.0
            .FocusSF = 1.0
            .Seeing = 1.5
            .DontShowCatConfig = False
            .GaussianRadius = 50
            .UseGauFilter = True
            .UseIntFilter = True
            .DeconExpon = 100
            .RadiusHP = 5
            .UseHPFilter = True
            .PeakTracing = True
            .HistogramScaling = 0
            .MaxMatchTime = 60
            .CatalogDepth = 0.0
            .SpeckleCalASPerPix = 0.0
            .SpeckleCalCamAngle = 0.0
            .SpeckleInputDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            .SpeckleOutputDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            .PSDDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            ' -1E+100 is the library's mark for no starting coordinate.
            .PA_RACenRad = -1.0E+100
            .PA_DecCenRad = -1.0E+100
        End With
    End Sub

    ''' <summary>
    ''' Copies state from open forms into Config without saving it. Each form is read only when an
    ''' instance of its type is open, because naming the form type uses the Visual Basic default
    ''' instance, which would otherwise be created on demand. The form must also be in the normal
    ''' window state, so minimized or maximized bounds never replace the remembered restored ones.
    ''' </summary>
    Public Sub UpdateConfig()
        If fMain.WindowState = FormWindowState.Normal Then
            Config.FormWidth = fMain.Width
            Config.FormHeight = fMain.Height
            Config.FormTop = fMain.Top
            Config.FormLeft = fMain.Left
        End If
        If Application.OpenForms.OfType(Of fFocusRun).Any Then
            If fFocusRun.WindowState = FormWindowState.Normal Then
                Config.FocusRunTop = fFocusRun.Top
                Config.FocusRunLeft = fFocusRun.Left
            End If
        End If
        If Application.OpenForms.OfType(Of fHistogram).Any Then
            If fHistogram.WindowState = FormWindowState.Normal Then
                Config.HistogramLeft = fHistogram.Left
                Config.HistogramTop = fHistogram.Top
                Config.HistogramWidth = fHistogram.Width
                Config.HistogramHeight = fHistogram.Height
            End If
        End If
        If Application.OpenForms.OfType(Of fParms).Any Then
            If fParms.WindowState = FormWindowState.Normal Then
                Config.ParmsTop = fParms.Top
                Config.ParmsLeft = fParms.Left
            End If
        End If
        If Application.OpenForms.OfType(Of fPlateMatch).Any Then
            If fPlateMatch.WindowState = FormWindowState.Normal Then
                Config.PSTop = fPlateMatch.Top
                Config.PSLeft = fPlateMatch.Left
            End If
        End If
        If Application.OpenForms.OfType(Of fPlateSolveDirectory).Any Then
            If fPlateSolveDirectory.WindowState = FormWindowState.Normal Then
                Config.PSDTop = fPlateSolveDirectory.Top
                Config.PSDLeft = fPlateSolveDirectory.Left
            End If
        End If
        If Application.OpenForms.OfType(Of fFITSHeader).Any Then
            If fFITSHeader.WindowState = FormWindowState.Normal Then
                Config.FITSTop = fFITSHeader.Top
                Config.FITSLeft = fFITSHeader.Left
                Config.FITSWidth = fFITSHeader.Width
                Config.FITSHeight = fFITSHeader.Height
            End If
        End If
        If Application.OpenForms.OfType(Of fSetCalibration).Any Then
            If fSetCalibration.WindowState = FormWindowState.Normal Then
                Config.SetCalTop = fSetCalibration.Top
                Config.SetCalLeft = fSetCalibration.Left
            End If
        End If
        If Application.OpenForms.OfType(Of fAtacama).Any Then
            If fAtacama.WindowState = FormWindowState.Normal Then
                Config.ImageAnaTop = fAtacama.Top
                Config.ImageAnaLeft = fAtacama.Left
            End If
        End If
        If Application.OpenForms.OfType(Of fPhotometry).Any Then
            If fPhotometry.WindowState = FormWindowState.Normal Then
                Config.PhotometryTop = fPhotometry.Top
                Config.PhotometryLeft = fPhotometry.Left
                Config.AutoAp = fPhotometry.chkAuto.Checked
                Config.PeakTracing = fPhotometry.chkPeakTracing.Checked
                ' If no radio button is checked, DiamType keeps its previous value.
                If fPhotometry.rbRMS.Checked Then Config.DiamType = 0
                If fPhotometry.rbGaussModel.Checked Then Config.DiamType = 1
                If fPhotometry.rbMoffat.Checked Then Config.DiamType = 2
                Config.PhotometryOnTop = fPhotometry.chkOnTop.Checked
                ' The two calibration values fall back to 0.0 on text that IsNumeric rejects,
                ' while the aperture diameters below keep their previous value. For example, "abc"
                ' in txtASPerPix gives 0.0, but "abc" in txtApOb leaves ApDiam at its earlier
                ' value, such as 12.0. IsNumeric and CDbl both follow the current culture's number
                ' format.
                If IsNumeric(fPhotometry.txtASPerPix.Text) Then Config.SpeckleCalASPerPix = CDbl(fPhotometry.txtASPerPix.Text) Else Config.SpeckleCalASPerPix = 0.0
                If IsNumeric(fPhotometry.txtCamAngle.Text) Then Config.SpeckleCalCamAngle = CDbl(fPhotometry.txtCamAngle.Text) Else Config.SpeckleCalCamAngle = 0.0
                If IsNumeric(fPhotometry.txtApOb.Text) Then Config.ApDiam = CDbl(fPhotometry.txtApOb.Text)
                If IsNumeric(fPhotometry.txtApBG0.Text) Then Config.BGDiam0 = CDbl(fPhotometry.txtApBG0.Text)
                If IsNumeric(fPhotometry.txtApBG1.Text) Then Config.BGDiam1 = CDbl(fPhotometry.txtApBG1.Text)
            End If
        End If
        If Application.OpenForms.OfType(Of fAberrationAnalysis).Any Then
            If fAberrationAnalysis.WindowState = FormWindowState.Normal Then
                Config.AbAnaTop = fAberrationAnalysis.Top
                Config.AbAnaLeft = fAberrationAnalysis.Left
            End If
        End If
        ' Speckle filter settings are saved only while that form is in the normal state. Numeric
        ' boxes that fail IsNumeric leave the stored value unchanged.
        If Application.OpenForms.OfType(Of fSpeckle).Any Then
            If fSpeckle.WindowState = FormWindowState.Normal Then
                Config.UseIntFilter = fSpeckle.chkInterference.Checked
                Config.UseGauFilter = fSpeckle.chkGaussian.Checked
                Config.UseHPFilter = fSpeckle.chkHighPass.Checked
                If IsNumeric(fSpeckle.txtDeconStrength.Text) Then Config.DeconExpon = CDbl(fSpeckle.txtDeconStrength.Text)
                If IsNumeric(fSpeckle.txtRadius.Text) Then Config.GaussianRadius = CDbl(fSpeckle.txtRadius.Text)
                If IsNumeric(fSpeckle.txtRadiusHP.Text) Then Config.RadiusHP = CDbl(fSpeckle.txtRadiusHP.Text)
                Config.SpeckleTop = fSpeckle.Top
                Config.SpeckleLeft = fSpeckle.Left
                Config.SpeckleOnTop = fSpeckle.chkKeepOnTop.Checked
            End If
        End If
        If Application.OpenForms.OfType(Of fReduceMultiple).Any Then
            If fReduceMultiple.WindowState = FormWindowState.Normal Then
                Config.ReduceTop = fReduceMultiple.Top
                Config.ReduceLeft = fReduceMultiple.Left
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves Config to FullConfigPath after refreshing it from open forms, so window bounds and
    ''' form settings are current in the file.
    ''' </summary>
    Public Sub WriteConfig()
        UpdateConfig()
        If Not IO.Directory.Exists(ConfigPath) Then
            IO.Directory.CreateDirectory(ConfigPath)
        End If
        ' The structure is serialized into memory first and then written to disk in a single call.
        Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim ms As New IO.MemoryStream
        bf.Serialize(ms, Config)
        ' Passing False overwrites any existing file instead of appending to it.
        My.Computer.FileSystem.WriteAllBytes(FullConfigPath, ms.GetBuffer, False)
    End Sub

    ''' <summary>
    ''' Starts from defaults, so Config is complete even when no file exists. If reading or
    ''' deserializing throws, the exception reaches the caller with Config still holding those
    ''' defaults, because the assignment never happens.
    ''' </summary>
    Public Sub ReadConfig()
        InitConfig()
        ' Captures the code InitConfig just assigned, which is the one this build expects, before
        ' the file's contents overwrite Config.
        Dim PreviousVersionCode As Integer = Config.VersionCode
        If IO.File.Exists(FullConfigPath) Then
            Dim bf As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            ' Routes type resolution through ConfigBinder, so a file naming any type other than
            ' Configuration fails instead of being loaded.
            bf.Binder = New ConfigBinder
            Dim ba() As Byte = My.Computer.FileSystem.ReadAllBytes(FullConfigPath)
            Config = DirectCast(bf.Deserialize(New IO.MemoryStream(ba)), Configuration)
            ' On a mismatch, InitConfig resets only the fields it lists. The unlisted ones, such
            ' as the CDK700 values, PA_Groups and the FC folders, keep what the file held.
            If PreviousVersionCode <> Config.VersionCode Then
                'config file has wrong contents
                InitConfig()
            End If
        End If
    End Sub

End Module
