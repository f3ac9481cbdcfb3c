''' <summary>
''' PlateSolve Folder of Images: solves every FITS image of a folder, refines each solution against
''' the Gaia UD catalog and writes it beside the image as name_PA.CSV, the layout that
''' fMakeObservation, fAnalyzeAllPSCSVFiles and fElongation read.
''' </summary>
Public Class fPlateSolveFolder
    Dim ImageFolder As String
    Dim KillProcess As Boolean

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Owner = fMain
        TopLevel = True
        MinimizeBox = False
        MaximizeBox = False

        ' The PA settings are radians; -1E+100 marks no coordinate and a size of 0 none.
        If Config.PA_RACenRad <> -1.0E+100 Then txtRA.Text = RARadtoStrHrMinSec(Config.PA_RACenRad, 1, True)
        If Config.PA_DecCenRad <> -1.0E+100 Then txtDec.Text = DecRadtoStrDegMinSec(Config.PA_DecCenRad, 0, True)
        If Config.PA_Xsize > 0 Then txtXSize.Text = CStr(Math.Round(RadToDeg(Config.PA_Xsize) * 60.0, 2))
        If Config.PA_Ysize > 0 Then txtYSize.Text = CStr(Math.Round(RadToDeg(Config.PA_Ysize) * 60.0, 2))
    End Sub

    Private Sub cmdBrowseDir_Click(sender As Object, e As EventArgs) Handles cmdBrowseDir.Click
        ' The file dialog doubles as a folder picker. With existence checks off, the user can
        ' accept the placeholder name, and only the folder of the returned path is used.
        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.AddExtension = False
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Filter = ""
        OpenFileDialog1.CheckPathExists = False
        OpenFileDialog1.Title = "Please select folder where images are contained."

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ImageFolder = GenLib.GetDirectory(OpenFileDialog1.FileName)
            lblImageDirectory.Text = StringLib.TrimDelimited(ImageFolder, "\", 80)
            GetAllFiles()
        End If
    End Sub

    ''' <summary>
    ''' The FITS files of the image folder by extension, ignoring case, in name order.
    ''' </summary>
    Private Function GetAllFiles() As String()
        Dim FitsFiles As New List(Of String)
        Dim FileExt As String

        For Each sFile As String In IO.Directory.GetFiles(ImageFolder)
            FileExt = UCase(IO.Path.GetExtension(sFile))
            If FileExt = ".FITS" Or FileExt = ".FIT" Or FileExt = ".FTS" Then
                FitsFiles.Add(sFile)
            End If
        Next sFile
        FitsFiles.Sort()

        lblNumFiles.Text = CStr(FitsFiles.Count)
        Return FitsFiles.ToArray()
    End Function

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        If ImageFolder = "" Then
            MsgBox("Please specify an image folder")
            Exit Sub
        End If

        ' An empty or unreadable box gives the no-value marks the library expects.
        Config.PA_RACenRad = StrToRARad(txtRA.Text)
        Config.PA_DecCenRad = StrToDecRad(txtDec.Text)
        Config.PA_Xsize = If(IsNumeric(txtXSize.Text), DegToRad(CDbl(txtXSize.Text) / 60.0), 0.0)
        Config.PA_Ysize = If(IsNumeric(txtYSize.Text), DegToRad(CDbl(txtYSize.Text) / 60.0), 0.0)

        Dim FitsFiles() As String = GetAllFiles()

        ListBox1.Items.Clear()
        cmdStart.Enabled = False
        cmdStop.Select()
        KillProcess = False
        fMain.SetMatchLibParms()
        AddHandler ExtractionInProgress, AddressOf ProgressHandler
        AddHandler MatchInProgress, AddressOf ProgressHandler

        For N As Integer = 0 To FitsFiles.Length - 1
            If KillProcess Then Exit For
            lblStatus.Text = "Image " & N + 1 & " of " & FitsFiles.Length
            lblStatus.ForeColor = Color.DarkRed
            lblFileName.Text = "Working on:  " & StringLib.TrimDelimited(FitsFiles(N), "\", 90)
            Application.DoEvents()

            ProcessImage(FitsFiles(N))
            Application.DoEvents()
        Next

        RemoveHandler ExtractionInProgress, AddressOf ProgressHandler
        RemoveHandler MatchInProgress, AddressOf ProgressHandler
        lblStatus.Text = If(KillProcess, "Stopped", "Finished")
        lblStatus.ForeColor = Color.DarkGreen
        lblStatus2.Text = ""
        lblFileName.Text = ""
        cmdStart.Enabled = True
    End Sub

    ''' <summary>
    ''' Solves one image, refines the solution against Gaia UD and writes name_PA.CSV beside it.
    ''' </summary>
    Private Sub ProcessImage(FileName As String)
        Dim Im As New ImageLib.ImageType
        Dim PL As New PlateListType
        Dim S As String = IO.Path.GetFileName(FileName) & ":  "
        Dim NumGaia As Integer

        Dim Solved As Boolean = PlateSolveFileImData(Im, FileName, PL, Config.PA_Xsize, Config.PA_Ysize, Config.PA_RACenRad, Config.PA_DecCenRad)
        ' An interrupted solve is not listed.
        If KillProcess Then Exit Sub
        If Not Solved Then
            ListBox1.Items.Add(S & "Not solved  Extracted " & PL.NumPlate)
            Exit Sub
        End If

        ' Column 1 keeps the catalogue number the solve gave each star. The refinement numbers only
        ' the stars it matches, so every star starts at -1, the library's mark for no match.
        Dim PSSeqNum(PL.NumPlate) As Integer
        For I As Integer = 0 To PL.NumPlate - 1
            PSSeqNum(I) = PL.Plate(I).SeqNum
            PL.Plate(I).SeqNum = -1
        Next

        lblStatus2.Text = "Gaia UD precise astrometry"
        Application.DoEvents()
        ' 1.0 matches stars out to half the shorter side, the circle that holds the readers'
        ' inclusion circle (94 percent of it by default).
        Dim NumUsed As Integer = GaiaUDPreciseAstrometry(PL, 1.0)
        For I As Integer = 0 To PL.NumPlate - 1
            If PL.Plate(I).SeqNum >= 0 Then NumGaia += 1
        Next

        ' With fewer than 6 Gaia matches the refinement stops before it gives the stars positions.
        If NumGaia < 6 Then
            ListBox1.Items.Add(S & "Solved, but only " & NumGaia & " Gaia UD stars matched; nothing written")
            Exit Sub
        End If

        Dim CSVName As String = IO.Path.Combine(GenLib.GetDirectory(FileName), GenLib.GetFileNameNoExtension(FileName) & "_PA.CSV")
        WritePACSV(CSVName, FileName, Im, PL, PSSeqNum, NumGaia)

        S = S & "RA " & RARadtoStrHrMinSec(PL.RARadCen, 3, True) & "  Dec " & DecRadtoStrDegMinSec(PL.DecRadCen, 2, True)
        S = S & "  Extracted " & PL.NumPlate & "  Gaia matched " & NumGaia & "  3rd order fit " & NumUsed
        ListBox1.Items.Add(S & "  -> " & IO.Path.GetFileName(CSVName))
    End Sub

    ''' <summary>
    ''' Rows 0 to 22 hold one value each in column 0, in the order the readers take them, with its
    ''' name in column 1. Row 23 names the star columns, and every extracted star follows from row
    ''' 24. Angles are in radians; stars without a Gaia match have GaiaSN -1.
    ''' </summary>
    Private Sub WritePACSV(CSVName As String, FileName As String, Im As ImageLib.ImageType, PL As PlateListType, PSSeqNum() As Integer, NumGaia As Integer)
        Dim SW As New IO.StreamWriter(CSVName)
        Dim Sep As String = ","
        Dim GaiaRA, GaiaDec, GMag, GaiaDist As Double

        SW.WriteLine(My.Application.Info.Version.ToString & ",Version")
        SW.WriteLine(NumGaia & ",NumMatched")
        SW.WriteLine(PL.RARadCen & ",RACenRad")
        SW.WriteLine(PL.DecRadCen & ",DecCenRad")
        SW.WriteLine(PL.NumPlate & ",NumExtracted")
        SW.WriteLine(PL.WRMS & ",WRMS")
        SW.WriteLine(PL.Xform.Scale & ",ImScale(pix/rad)")
        SW.WriteLine(PL.AveBG & ",AveBG")
        SW.WriteLine(PL.MagOffset & ",MagOffset")
        SW.WriteLine(HeaderNumber(Im, "AIRMASS") & ",Airmass")
        SW.WriteLine(Im.JD & ",JD")
        SW.WriteLine(Im.Exposure & ",Exposure")
        SW.WriteLine(PL.ApRad & ",ApRadius")
        SW.WriteLine(PL.BG1Rad & ",BG0Radius")
        SW.WriteLine(PL.BG2Rad & ",BG1Radius")
        SW.WriteLine(Im.N1 & ",N1")
        SW.WriteLine(Im.N2 & ",N2")
        SW.WriteLine(Im.DateObsStr & ",DATE-OBS")
        SW.WriteLine(HeaderNumber(Im, "OBJCTALT") & ",Alt")
        SW.WriteLine(HeaderNumber(Im, "OBJCTAZ") & ",Az")
        SW.WriteLine(PL.Xform.Theta & ",Theta")
        SW.WriteLine(Im.Filter & ",Filter")
        SW.WriteLine(FileName & ",FileName")
        SW.WriteLine("N,SeqNum,Xcen,Ycen,RARad,DecRad,Total,Max,RMS,SNR,AR,BGAve,BGSig,Theta,GaiaSN,GaiaRARad,GaiaDecRad,GaiaDistRad")

        For I As Integer = 0 To PL.NumPlate - 1
            With PL.Plate(I)
                GaiaRA = 0.0 : GaiaDec = 0.0 : GaiaDist = 0.0
                If .SeqNum >= 0 Then
                    GaiaDR2.GetUDcatRARadDecRadMag(GaiaDR2.ReadUDRecordBySeqNum(.SeqNum), GaiaRA, GaiaDec, GMag, MatchLib.Epoch)
                    GaiaDist = DistanceRADec(GaiaRA, GaiaDec, .RARad, .DecRad)
                End If
                SW.WriteLine(I & Sep & PSSeqNum(I) & Sep & .Xcen & Sep & .Ycen & Sep & .RARad & Sep & .DecRad & Sep & .Total & Sep & .Max & Sep & .RMS & Sep &
                             .SNR & Sep & .AR & Sep & .BGAve & Sep & .BGSig & Sep & .Theta & Sep & .SeqNum & Sep & GaiaRA & Sep & GaiaDec & Sep & GaiaDist)
            End With
        Next

        SW.Close()
    End Sub

    ''' <summary>
    ''' A header keyword as a number, 0 when it is missing or not numeric, since the readers take
    ''' these rows as numbers.
    ''' </summary>
    Private Function HeaderNumber(Im As ImageLib.ImageType, Keyword As String) As Double
        Dim S As String = ImageLib.GetKeyWordParmStr(Im.Header, Im.NumHeader, Keyword)
        If IsNumeric(S) Then Return CDbl(S)
        Return 0.0
    End Function

    Private Sub ProgressHandler(ByVal S As String)
        lblStatus2.Text = S
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Stops after the current image, and asks the library to give up on that one.
    ''' </summary>
    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
        KillProcess = True
        MatchLib.KillProcess()
    End Sub

End Class
