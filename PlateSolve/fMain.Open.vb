' Main-form logic for starting up, opening images and calibrating them, with image data kept in
' slot 0 of arrays shared by the other parts of fMain. At load, the form builds fifteen
' image-selector buttons, restores its window size and position from Config, and checks the star
' catalogs. It then reads the command line: one argument opens a file, a second argument of
' "solve" also runs a plate match, and five arguments solve the image and write a _PS3.txt result
' file before the process ends. OpenImageAndDisplay calls OpenImage, then optional dark/flat
' calibration and hot-pixel removal, then clears slots 1 to 15 and resets the view and dependent
' forms. ImageNum and NumImages choose the slot the display code reads, and -1 means no image.
#Region " Imports "

Imports System.IO
Imports System.IO.Ports
Imports Microsoft.VisualBasic
Imports System.Threading
Imports System.Globalization
Imports System.Collections.ObjectModel
Imports ValleRa.MatchLib
Imports ValleRa.ImageLib
Imports ValleRa.PSFLib
Imports ValleRa.PhotometryLib
Imports ValleRa.CalibrationLib
Imports ValleRa.MathLib
Imports ValleRa.StringLib
Imports ValleRa
#End Region
Partial Public Class fMain

#Region " Constants "

#End Region

#Region " Structures "

#End Region

#Region " Variables "

    Public PlateSolveName As String = Application.ProductName
    Public PlateSolveVersion As String = New Version(FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion).ToString(3)
    ''' <summary>
    ''' An upper bound of 2000 gives 2001 entries, indices 0 to 2000.
    ''' </summary>
    Public CatPlate(2000) As ValleRa.MathLib.Vect2
    Public CatPlateSeqNum(2000) As Int32
    ''' <summary>
    ''' Upper bound 15 gives sixteen slots, 0 to 15, indexed by image number. Load creates only
    ''' fifteen buttons, numbered 0 to 14.
    ''' </summary>
    Public Extracted(15) As ValleRa.MatchLib.PlateListType
    Public MatchList(15) As ValleRa.MatchLib.MatchListType
    Public UndoImage As New ImageLib.ImageType
    Public ImageData(15) As ImageLib.ImageType
    Public FullFileName(15) As String
    Public Dark As New ImageLib.ImageType
    Public Flat As New ImageLib.ImageType
    Public cmdShowImage(15) As Button
    Public ImPSF As New ImageLib.ImageType
    Public SaveSpeckleFile As String = ""
    Public PhotometryFull As Int32 = 567
    Public PhotometryShort As Int32 = 373
    ''' <summary>
    ''' Set to False when the program is started with command-line arguments, so errors on that path
    ''' raise no message boxes.
    ''' </summary>
    Public ShowMsg As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region " Form Sizing "

    ''' <summary>
    ''' Minimizing or restoring the main form does the same to every open form, so tool windows
    ''' follow it. A maximize is not passed on.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        If WindowState = FormWindowState.Minimized Then
            For Each Frm As Form In Application.OpenForms
                Frm.WindowState = FormWindowState.Minimized
            Next
        ElseIf WindowState = FormWindowState.Normal Then
            For Each Frm As Form In Application.OpenForms
                Frm.WindowState = FormWindowState.Normal
            Next
        End If
    End Sub

#End Region

#Region " Form Events "

    Private Sub fMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I As Int32
        Dim FN As String
        Dim DirName As String
        Dim ExceedsScreen As Boolean
        Dim MaxWidth As Double
        Dim MaxHeight As Double
        Dim Argv As ReadOnlyCollection(Of String)
        Dim Param1 As String
        Dim Param2 As String
        Dim Param3 As String
        Dim Param4 As String
        Dim Param5 As String
        Dim Ra As Double
        Dim Dec As Double
        Dim HFD As Double
        Dim NumStar As Double
        Dim mString As String
        Dim Result As Boolean
        Dim PS3 As ValleRa.MatchLib.PlateListType
        Dim Scale As Double
        Dim Rot As Double
        Dim ResultFile As System.IO.StreamWriter

        ' With the invariant culture, CDbl and IsNumeric on the arguments, and the numbers joined
        ' into the result file, always use "." as the decimal separator, whatever the system
        ' locale.
        Thread.CurrentThread.CurrentUICulture = CultureInfo.InvariantCulture
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture

        ' -1 means no image is loaded. PutFileName treats any ImageNum outside 0 to NumImages-1 as
        ' no file.
        NumImages = -1
        ImageNum = -1


        grph = New GraphicsLib(picMain)

        ClearStatus()

        ' All fifteen buttons share one Click handler. It finds which button was clicked from the
        ' button's Top, not from a stored index.
        For I = 0 To 14
            cmdShowImage(I) = New Button
            Panel1.Controls.Add(cmdShowImage(I))
            AddHandler cmdShowImage(I).Click, AddressOf cmdShowImage_Click
        Next

        For I = 0 To 14
            cmdShowImage(I).Height = 22
            cmdShowImage(I).Width = 27
            cmdShowImage(I).Top = 21 * I + 2
            cmdShowImage(I).Text = I + 1
            cmdShowImage(I).ForeColor = System.Drawing.Color.FromArgb(60, 60, 60)
        Next
        cmdShowImage(0).ForeColor = Color.FromArgb(200, 0, 0)
        ' A zero width hides the button strip while only a single image is loaded.
        ' OpenImageAndDisplay hides it again.
        Panel1.Width = 0

        DrawImage()

        Me.Text = PlateSolveName
        picMain.Select()
        ' ReadConfig must run before the Config fields below are read for window geometry and
        ' catalog paths.
        ReadConfig()
        lblStatus.Text = ""

        ToolTip1.SetToolTip(cmdFitImage, "Fit Image to Screen")
        ToolTip1.SetToolTip(cmdZoomIn, "Zoom In")
        ToolTip1.SetToolTip(cmdZoomOut, "Zoom Out")
        ToolTip1.SetToolTip(cmdBrighter, "Brighter")
        ToolTip1.SetToolTip(cmdDimmer, "Dimmer")
        ToolTip1.SetToolTip(cmdAutoScale, "Auto Scale")
        ToolTip1.SetToolTip(cmdOpen, "Open File")
        ToolTip1.SetToolTip(cmdSave, "Save File")
        ToolTip1.SetToolTip(cmdFitsHeader, "Show Fits Header")
        ToolTip1.SetToolTip(chkExtracted, "Toggle Extracted Stars")
        ToolTip1.SetToolTip(chkCatalog, "Toggle Catalog Stars")
        ToolTip1.SetToolTip(cmdNoSymbols, "Remove Symbols")
        ToolTip1.SetToolTip(chkPhotometry, "Toggle Photometry Tool")
        ToolTip1.SetToolTip(cmdPlateMatch, "Plate Match Image")
        ToolTip1.SetToolTip(cmdPrevious, "Previous Image <Shift> <Alt>")
        ToolTip1.SetToolTip(cmdNext, "Next Image <Shift> <Alt>")
        ToolTip1.SetToolTip(lblImageNumber, "Image Number")
        ToolTip1.SetToolTip(cmdLevels, "Set Levels")
        ToolTip1.SetToolTip(chkMatched, "Toggle Matched Stars")
        ToolTip1.SetToolTip(chkOrientation, "Show Image Orientation")

        Me.Width = Config.FormWidth
        Me.Height = Config.FormHeight
        Me.Top = Config.FormTop
        Me.Left = Config.FormLeft


        ' The restored size is raised to at least 736 x 470.
        If Me.Width < 736 Then
            Me.Width = 736
        End If
        If Me.Height < 470 Then
            Me.Height = 470
        End If

        MaxWidth = Screen.PrimaryScreen.WorkingArea.Width
        MaxHeight = Screen.PrimaryScreen.WorkingArea.Height

        ' Only the right and bottom edges are checked. Example: FormLeft 1500 plus Width 800 gives
        ' 2300, which is more than a 1920 working width, so the form is reset to 15,15 with size
        ' 690 x 470.
        ExceedsScreen = (Config.FormLeft + Me.Width > MaxWidth) Or (Config.FormTop + Me.Height > MaxHeight)
        If ExceedsScreen Then
            Me.Top = 15
            Me.Left = 15
            Me.Width = 690
            Me.Height = 470
        End If

        ' The catalog directories must be set before the VerifyCatalog calls below. VB's And does
        ' not short-circuit, so both checks always run.
        ValleRa.GaiaDR2.UDcatDir = Config.UDCatDir
        ValleRa.UCAC4.UCAC4Dir = Config.CatDir

        If Not (ValleRa.UCAC4.VerifyCatalog() And ValleRa.MatchLib.VerifyCatalog()) Then
            If Not Config.DontShowCatConfig Then
                fCatDir.Show()
            End If
        End If

        lblStatus.Left = Me.Width - lblStatus.Width - 20


        'Hides features not enabled
        FocusRunImageAnalysisToolStripMenuItem.Visible = False
        SingleStarFocusRunToolStripMenuItem.Visible = False
        ToolStripMenuItem10.Visible = False

        EnablePlateSolve(False)
        EnableCube(False)
        cmdAtacama.Visible = False
        lblImageNumber.Text = ""

        AddHandler ImageLib.LoadInProgress, AddressOf LoadInProgress
        AddHandler ImageLib.SaveInProgress, AddressOf SaveInProgress

        ' The first argument is always taken as the image path. An exact count of 2 or 5 then
        ' selects one of the extra modes below.
        Argv = My.Application.CommandLineArgs
        If Argv.Count >= 1 Then
            ShowMsg = False
            ImageLib.ShowMessageBox = False
            FN = Argv(0)
            If File.Exists(FN) Then
                OpenImageAndDisplay(FN)
            Else
                If ShowMsg Then MsgBox("Error: File not found: " & FN)
                Me.Close()
                ' The branches below would run on the closed form.
                Exit Sub
            End If

        End If
        ' Here the image has already been opened by the block above, so the plate match runs on
        ' it.
        If Argv.Count = 2 Then

            If (Argv(1) = "solve") Then
                fPlateMatch.Show()
                fPlateMatch.InitForm()
                fPlateMatch.PutStartingValues()
                fPlateMatch.PlateMatchCommand()
            End If

        End If


        ' In five-argument mode the file was already opened above. Here it is solved a second time
        ' through PlateSolveFile, using the RA/Dec hint parsed from the strings. HFD and NumStar
        ' stay 0 when their arguments are not numeric.
        If Argv.Count = 5 Then

            Param1 = Argv(0)  'FileName
            Param2 = Argv(1)  'Ra
            Param3 = Argv(2)  'Dec 
            Param4 = Argv(3)  'Hfd
            Param5 = Argv(4)  'NumStar

            Ra = StrToRARad(Param2)
            Dec = StrToDecRad(Param3)

            If IsNumeric(Param4) Then HFD = CDbl(Param4)
            If IsNumeric(Param5) Then NumStar = CDbl(Param5)
            fPlateMatch.Show()
            fPlateMatch.InitForm()
            fPlateMatch.PutStartingValues()

            'Do plate solve at same time

            Result = PlateSolveFile(Param1, PS3, HFD, NumStar, Ra, Dec)
            Ra = PS3.RARadCen
            Dec = PS3.DecRadCen


            Scale = PS3.Xform.Scale
            Rot = PS3.Xform.Rotation
            ' The result file sits beside the image, so C:\data\m31.fit gives C:\data\m31_PS3.txt.
            mString = Path.Combine(Path.GetDirectoryName(Param1), Path.GetFileNameWithoutExtension(Param1) & "_PS3.txt")


            ' False overwrites any earlier result. The lines written are: the success flag, centre
            ' RA,Dec, scale,rotation, MatchMethod, eight transform terms, U0,V0, then magnitude
            ' offset, WRMS, average background, plate count and matched count.
            ResultFile = New StreamWriter(mString, False)
            ResultFile.WriteLine(Result)
            ResultFile.WriteLine(Ra & "," & Dec)
            ResultFile.WriteLine(Scale & "," & Rot)
            ResultFile.WriteLine(MatchMethod)
            ResultFile.WriteLine(PS3.Xform.A & "," & PS3.Xform.B & "," & PS3.Xform.C & "," & PS3.Xform.D &
                "," & PS3.Xform.Alfa & "," & PS3.Xform.Beta & "," & PS3.Xform.Theta & "," & PS3.Xform.Gamma)
            ResultFile.WriteLine(PS3.Xform.U0 & "," & PS3.Xform.V0)
            ResultFile.WriteLine(PS3.MagOffset & "," & PS3.WRMS & "," & PS3.AveBG & "," & PS3.NumPlate & "," & PS3.NumMatched)

            ' The file must be closed before End. End stops the process at once without raising
            ' FormClosing, so WriteConfig does not run in this mode.
            ResultFile.Close()
            End
        End If

        fPhotometry.Height = 370


        System.Windows.Forms.Application.DoEvents()
        ' The geometry changes above raise picMain Resize events, and IsLoaded stays False until
        ' here so those early events do not redraw.
        IsLoaded = True ' used by picmain resize

    End Sub

    ''' <summary>
    ''' The parameter hides the form's ImageNum field. A negative value means loading has finished
    ''' and clears the text. DoEvents repaints the status bar while the library is still working.
    ''' </summary>
    Private Sub LoadInProgress(ImageNum As Int32)
        statusRA.Text = "Loading " & ImageNum
        If ImageNum < 0 Then
            statusRA.Text = ""
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub SaveInProgress(ImageNum As Int32)
        statusRA.Text = "Writing " & ImageNum
        If ImageNum < 0 Then
            statusRA.Text = ""
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Works out the image slot from the button's position and makes it current, keeping the
    ''' focus-run row and the button highlight in step.
    ''' </summary>
    Private Sub cmdShowImage_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myButton As Button = DirectCast(sender, Button)
        Dim I As Int32

        picMain.Select()
        ' CInt rounds the quotient, so the result matches the 21*I+2 layout used in Load.
        I = CInt((myButton.Top - 2) / 21)
        ImageNum = I
        fFocusRun.SelectRow(I)
        ShowButtonSelected(I)
        DrawImage()

    End Sub

    ''' <summary>
    ''' N must be between 0 and 14, or cmdShowImage(N) is out of range. All buttons are reset to
    ''' grey before the chosen one turns red.
    ''' </summary>
    Public Sub ShowButtonSelected(ByVal N As Int32)
        Dim I As Int32
        For I = 0 To 14
            cmdShowImage(I).ForeColor = System.Drawing.Color.FromArgb(60, 60, 60)
        Next
        cmdShowImage(N).ForeColor = Color.FromArgb(200, 0, 0)
    End Sub


    Private Sub picMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMain.Resize
        If Not IsLoaded Then Exit Sub
        lblStatus.Left = Me.Width - lblStatus.Width - 20
        DrawImage()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        ' Any open histogram window shows the previous image, so it is closed before a new file is
        ' chosen.
        If Application.OpenForms.OfType(Of fHistogram).Any Then fHistogram.Close()
        OpenCommand()

        Application.UseWaitCursor = False
        Application.DoEvents()

    End Sub

    Private Sub OpenCommand()
        Dim FullName As String
        lblStatus.ForeColor = System.Drawing.Color.Black
        OpenFileDialog1.Title = "Select the image file to open"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter + "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter + "|All files|*.*"
        ' FilterIndex is 1-based, so 3 makes "All files" the default filter.
        OpenFileDialog1.FilterIndex = 3

        OpenFileDialog1.InitialDirectory = Config.OpenDir
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            FullName = OpenFileDialog1.FileName
            ' The folder is remembered in Config and saved by WriteConfig when the form closes.
            If FullName <> "" Then Config.OpenDir = Path.GetDirectoryName(FullName)

            OpenImageAndDisplay(FullName)

        End If

    End Sub

    ''' <summary>
    ''' A new file always goes into slot 0. If OpenImage fails, the method returns before the other
    ''' slots or the user interface are reset.
    ''' </summary>
    Public Sub OpenImageAndDisplay(FileName As String)
        Dim I As Int32
        Dim Pix As Bitmap
        Dim ButtonNum As Int32

        If Not OpenImage(FileName, ImageData(0)) Then Exit Sub

        ' ImageNum must be 0 before calibration, because CalibrateImage and RemoveHotPixels are
        ' passed ImageData(ImageNum).
        ImageNum = 0

        If Config.AutoCal Then
            CalibrateImage(ImageData(ImageNum))
        End If

        If Config.HotPixel Then
            RemoveHotPixels(ImageData(ImageNum))
        End If

        Extracted(ImageNum).IsMatched = False

        ' Slots 1 to 15 are freed, and GC.Collect then reclaims their pixel arrays at once rather
        ' than later.
        For I = 1 To 15
            KillImage(ImageData(I))
            KillPlateList(Extracted(I))
        Next

        GC.Collect()
        Application.DoEvents()

        ' The focus-run, histogram and Atacama forms refer to the cleared slots or the old image,
        ' so they are closed.
        If Application.OpenForms.OfType(Of fFocusRun).Any Then fFocusRun.Close()
        If Application.OpenForms.OfType(Of fHistogram).Any Then fHistogram.Close()
        If Application.OpenForms.OfType(Of fAtacama).Any Then fAtacama.Close()

        ' With NumImages at 1, PutFileName accepts ImageNum 0 as a valid image.
        NumImages = 1
        cmdLevels.Enabled = True
        AutoScaleImage()

        Extracted(0).NumPlate = 0
        If ImageNum > -1 Then
            ' Centres the view on the image middle, so a 4096 x 3072 frame gives Icen 2048 and
            ' Jcen 1536.
            Display.Icen = ImageData(ImageNum).N1 / 2
            Display.Jcen = ImageData(ImageNum).N2 / 2
            Display.Zoom = 0
            DrawImage()
        End If

        chkExtracted.Checked = False
        chkMatched.Checked = False
        chkCatalog.Checked = False
        chkOrientation.Checked = False

        fDeconvolution.cmdDeconvolve.Enabled = False

        Panel1.Width = 0

        ' FullFileName(0) has to be set before PutFileName, which reads it for the title bar.
        FullFileName(0) = FileName

        PutFileName()


        fPlateMatch.InitForm()
        fPlateMatch.PutStartingValues()
        EnableCube(False)
        EnablePlateSolve(True)
        NewImageInit() ' Other initialization at reset

        DrawImage()
        If HistogramActive Then fHistogram.ReDrawHistogram()
        PutFITSHeader()
    End Sub

    ''' <summary>
    ''' Sends the image's stored CRPIX, CRVAL, CDELT, CROTA and CD matrix values to fTest, one line
    ''' each.
    ''' </summary>
    Private Sub PutFITSHeader()

        fTest.Put("CRPIX1 = " & ImageData(ImageNum).CRPIX1)
        fTest.Put("CRPIX2 = " & ImageData(ImageNum).CRPIX2)
        fTest.Put("CRVAL1 = " & ImageData(ImageNum).CRVAL1)
        fTest.Put("CRVAL2 = " & ImageData(ImageNum).CRVAL2)

        fTest.Put("CDELT1 = " & ImageData(ImageNum).CDELT1)
        fTest.Put("CDELT2 = " & ImageData(ImageNum).CDELT2)
        fTest.Put("CROTA1 = " & ImageData(ImageNum).CROTA1)
        fTest.Put("CROTA2 = " & ImageData(ImageNum).CROTA2)

        fTest.Put("CD1_1 = " & ImageData(ImageNum).CD1_1)
        fTest.Put("CD1_2 = " & ImageData(ImageNum).CD1_2)
        fTest.Put("CD2_1 = " & ImageData(ImageNum).CD2_1)
        fTest.Put("CD2_2 = " & ImageData(ImageNum).CD2_2)

    End Sub


    ''' <summary>
    ''' Clears the reference and target state in relative astrometry and disables three fPlateMatch
    ''' buttons, so nothing from the previous image carries over.
    ''' </summary>
    Private Sub NewImageInit()
        HaveTarg = False
        HaveRef = False
        fRelativeAstrometry.lblDistAngleImage.Text = "N/A"
        fRelativeAstrometry.lblRARef.Text = "N/A"
        fRelativeAstrometry.lblRATarg.Text = "N/A"
        fRelativeAstrometry.lblSkyOffset.Text = "N/A"
        fRelativeAstrometry.lblXRef.Text = "N/A"
        fRelativeAstrometry.lblXTarg.Text = "N/A"
        fRelativeAstrometry.lblYRef.Text = "N/A"
        fRelativeAstrometry.lblYTarg.Text = "N/A"
        fRelativeAstrometry.lblDecTarg.Text = "N/A"
        fRelativeAstrometry.lblDecRef.Text = "N/A"
        fPlateMatch.cmdShowMatchList.Enabled = False
        fPlateMatch.cmdCoords.Enabled = False
        fPlateMatch.cmdCDK700Transforms.Enabled = False
    End Sub

    ''' <summary>
    ''' Dark and Flat are cached by file name in DarkLoaded and FlatLoaded, so a file is reopened
    ''' only when the Config path changes. If an open fails, the name is not recorded, and the
    ''' subtract or divide step below is skipped.
    ''' </summary>
    Public Sub CalibrateImage(ByRef Im As ImageLib.ImageType)
        Dim DarkSubtracted As Boolean
        Dim FlatDivided As Boolean

        If Config.AutoCal Then
            If (Config.DarkFile <> "" And Config.DarkFile <> DarkLoaded) Then
                ' IF NOT IN MEMORY ALREADY OPEN IT
                Put("Opening Dark")
                DarkSubtracted = OpenImage(Config.DarkFile, Dark)
                If DarkSubtracted Then DarkLoaded = Config.DarkFile ' Flag so don't open again
            End If

            If (Config.DarkFile <> "" And Config.DarkFile = DarkLoaded) Then
                ' Subtract Directly
                DarkSubtracted = DarkSubtract(Im, Dark)
                Put("Subtracting Dark: " & DarkSubtracted)
            End If

            If (Config.FlatFile <> "" And Config.FlatFile <> FlatLoaded) Then

                Put("Opening Flat")
                FlatDivided = OpenImage(Config.FlatFile, Flat)
                If FlatDivided Then FlatLoaded = Config.FlatFile
                ' Normalizing here, inside the reload branch, means a cached flat is normalized
                ' only once and not again for each image.
                FlatNormalize(Flat)    ' Normalize the Flat Field first time only
            End If

            If (Config.FlatFile <> "" And Config.FlatFile = FlatLoaded) Then
                ' Divide Directly
                FlatDivided = FlatDivide(Im, Flat)
                Put("Dividing Flat:" & FlatDivided)
            End If

        End If

        ' Levels are recalculated only when pixel values actually changed.
        If DarkSubtracted Or FlatDivided Then
            GetHistogramAuto(Im)
            SetAutoLevels(Im, 1, 20)
        End If

    End Sub

    ''' <summary>
    ''' Pixel values change after filtering, so the histogram and display levels are recalculated.
    ''' </summary>
    Public Sub RemoveHotPixels(ByRef Im As ImageLib.ImageType)
        HotPixelFilter(Im, 5)
        GetHistogramAuto(Im)
        SetAutoLevels(Im, 1, 20)

    End Sub

    ''' <summary>
    ''' The parameters hide the form's FullFileName and ImageData arrays, so this function fills
    ''' only the structure it is given. An extension not in either list leaves FITSOK False and
    ''' reports the error.
    ''' </summary>
    Public Function OpenImage(ByVal FullFileName As String, ByRef ImageData As ImageLib.ImageType) As Boolean
        Dim FITSOK As Boolean
        Dim Ext As String
        FITSOK = False

        Ext = UCase(Path.GetExtension(FullFileName))
        If Ext = ".FIT" Or Ext = ".FITS" Or Ext = ".FTS" Then

            FITSOK = ReadFITS(FullFileName, ImageData, Nothing, True, 0)

            If FITSOK Then GetMonochrome(ImageData)

            ImageData.FullFileName = FullFileName
        ElseIf Ext = ".JPG" Or Ext = ".JPEG" Or Ext = ".BMP" Or Ext = ".GIF" Or Ext = ".PNG" Then
            FITSOK = LoadImage(FullFileName, ImageData)
            If FITSOK Then GetMonochrome(ImageData)
            ImageData.FullFileName = FullFileName
        End If
        ' Clears the "Loading N" progress text left by LoadInProgress.
        statusRA.Text = ""


        If FITSOK = False Then
            If ShowMsg Then MsgBox("Error: Could not open image: " & FullFileName)
        Else

            ' The histogram bounds are cleared before being recalculated for the newly read
            ' pixels.
            ImageData.HistogramMin = 0
            ImageData.HistogramMax = 0
            ImageData.HistDispMin = 0
            ImageData.HistDispMax = 0
            GetHistogramAuto(ImageData)
            SetAutoLevels(ImageData, 1, 20)

        End If
        Return FITSOK
    End Function

    ''' <summary>
    ''' Shows the trimmed path in the title bar and the size in the status bar. For example, a
    ''' three-plane cube shows "1024 X 768 X 3". With no valid image, only the product name is
    ''' shown.
    ''' </summary>
    Public Sub PutFileName()

        If ImageNum < 0 Or ImageNum >= NumImages Then
            Me.Text = PlateSolveName
            statusSize.Text = ""
        Else
            Dim S As String
            S = TrimDelimited(FullFileName(ImageNum), "\", 80)
            Me.Text = PlateSolveName & " -- " & S
            statusSize.Text = ImageData(ImageNum).N1 & " X " & ImageData(ImageNum).N2
            If ImageData(ImageNum).N3 > 1 Then statusSize.Text = statusSize.Text & " X " & ImageData(ImageNum).N3

        End If

    End Sub
    ''' <summary>
    ''' Uses the same title format as PutFileName but leaves the size status alone.
    ''' </summary>
    Public Sub PutVersionAndText(ByVal S As String)
        Dim B As String
        B = TrimDelimited(S, "\", 80)
        Me.Text = PlateSolveName & " -- " & B
    End Sub

    Private Sub fMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        WriteConfig()
    End Sub


    Public Sub ClearStatus()
        statusRA.Text = ""
        statusDec.Text = ""
        statusAlt.Text = ""
        statusAz.Text = ""
        statusSize.Text = ""
        statusLocation.Text = ""
        statusValue.Text = ""
        statusMag.Text = ""
    End Sub

    ''' <summary>
    ''' Records the press point in both screen and image coordinates. A left button sets Grabbed, a
    ''' right button clears it, and any other button leaves it as it was.
    ''' </summary>
    Private Sub picMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseDown
        Dim MousePos As ValleRa.MathLib.Vect2
        MousePos.X = e.X
        MousePos.Y = e.Y
        MousePosDown = MousePos
        ScreenToImageCoords(MousePos.X, MousePos.Y, ImagePosDown.X, ImagePosDown.Y)
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Grabbed = False
        End If
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Grabbed = True
        End If
    End Sub


#End Region

End Class
