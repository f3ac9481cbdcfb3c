' Builds and displays speckle-interferometry results for a double star from averaged power spectra
' of a target and, optionally, a reference star. Each spectrum comes from a FITS file that is
' either already a single plane or a cube of frames, which ProcessCube reduces to a mean power
' spectrum; the target is held in ImDSPSD and the reference in ImPSFPSD. DisplayPS then
' deconvolves, filters and optionally inverse-transforms the target spectrum into
' fMain.ImageData(0), and can subtract a rotational average built by RadialAverage and
' RotateImage. A CSV target list drives batch work: cmdReadCSV fills SpeckleParms, and choosing an
' entry makes LoadPSDs find the matching _PSD files in one folder and pass angle, scale and last
' position on to fPhotometry and the public fields. Control handlers redraw only after Loaded is
' set in Shown, and filter settings and window placement persist through Config.
Imports System.Math
Imports ValleRa.ImageLib
Imports ValleRa.ComplexLib
Imports ValleRa.MathLib
Imports ValleRa.StringLib
Imports ValleRa.GenLib
Public Class fSpeckle
    ''' <summary>
    ''' Empty means no target is loaded, and DisplayPS then does nothing; set by cmdLoadDSPSD or
    ''' LoadPSDs.
    ''' </summary>
    Public DSName As String    'Name of Double-Star FITS image cube file
    ''' <summary>
    ''' Together with rbReference this decides whether DisplayPS deconvolves; it is cleared when the
    ''' reference file cannot be read.
    ''' </summary>
    Public PSFName As String   'Name of Single-Star FITS image cube file
    ''' <summary>
    ''' After loading, Data holds the spectrum in the layout CFFT2D produced in ProcessCube, with
    ''' the term at (0,0) set to zero.
    ''' </summary>
    Dim ImPSFPSD As New ImageType 'Used for the display of the Reference-Star Power Spectral Density
    Dim ImDSPSD As New ImageType 'Used for the display of the Double-Star Power Spectral Density
    ''' <summary>
    ''' Holds the exponent returned by GetM(N) and is passed to ReOrder and CFFT2D in DisplayPS, so
    ''' it must be reset whenever a target of another size is loaded.
    ''' </summary>
    Dim M As Integer        'Power-of-2 square dimension of image cube
    ''' <summary>
    ''' Side of ImDSPSD; DisplayPS sizes its work arrays from it and the load routines reallocate
    ''' fMain.ImageData(0).Data to it.
    ''' </summary>
    Dim N As Integer        'Actual image cube square dimension
    Dim NumPlanes As Integer            'Number of frames in image cube
    Dim Px As Integer
    Dim Py As Integer
    ''' <summary>
    ''' Stays False through New, so the control values copied from Config there do not start a
    ''' redraw; it is set in fSpeckle_Shown.
    ''' </summary>
    Dim Loaded As Boolean
    ''' <summary>
    ''' Set by the cmdKill button and polled once per frame in ProcessCube; the click is only seen
    ''' because ProcessCube calls Application.DoEvents for each frame.
    ''' </summary>
    Dim KillProcess As Boolean
    Dim SpeckleInputStr(5000) As String 'String holding an input line from an input Speckle parameters file 
    Dim NumSpeckleInput As Integer    'Number of lines in the input Speckle parameters file
    Dim SpeckleInputIsOK As Boolean 'True if this file has been correctly read in
    ''' <summary>
    ''' Fields of each kept CSV line, indexed by kept-line number and field number, with rows
    ''' 0..5000 and columns 0..60; LoadPSDs reads columns 1 to 7.
    ''' </summary>
    Dim SpeckleParms(5000, 60) As String
    Dim NumSpeckleParms As Integer              'Number of parameters on each input line for Speckle analysis
    Dim PSDDirectory As String                  'The directory containing inout FITS files to be analyzed
    ''' <summary>
    ''' Set True when a CSV list is read; LoadPSDs passes it to DisplayPS so levels are reset only
    ''' for the first target shown, then clears it so later targets keep the current levels.
    ''' </summary>
    Dim IsFirst As Boolean
    ''' <summary>
    ''' True only when the selected CSV row has numeric theta and rho, which are then held in
    ''' LastTheta and LastRho; every load clears it first.
    ''' </summary>
    Public HaveLastPos As Boolean
    Public LastRho As Double
    Public LastTheta As Double
    Public LastThetaStr As String
    Public LastRhoStr As String
    ''' <summary>
    ''' Raw text of CSV columns 5, 6 and 7 for the selected row.
    ''' </summary>
    Public CamAngleStr As String
    Public PlateScaleStr As String
    Public TargetStr As String
    ''' <summary>
    ''' False until cmdLoad has been used once; after that, each change of the ComboBox selection
    ''' loads the spectra for that row.
    ''' </summary>
    Dim LoadPSD As Boolean


    ''' <summary>
    ''' Turns the loaded target spectrum into the displayed image: optional deconvolution by the
    ''' reference, square root to amplitude, centred filters, then either the filtered spectrum or
    ''' its inverse transform, whose magnitude is written to fMain.ImageData(0). Filter edits call
    ''' it with SetLevels False to keep the current levels; loads and mode changes pass True.
    ''' </summary>
    Private Sub DisplayPS(ByVal SetLevels As Boolean)
        Dim PS(,) As Vect2
        Dim Radial, Ratio, DataMean As Double
        Dim DC2(1, 1) As Double
        Dim R, DR, DI As Double
        Dim cPSF As Double
        Dim Icen1 As Integer
        Dim Red As Double
        Dim DecYN As Boolean
        Dim Radius, RadiusHP, DeconExpon As Double
        Dim Gamma, Temp, TempMax, TempI As Double
        Dim PSFN1, IndexX2, IndexY2, I, J As Integer
        Dim MaxGamma As Double
        ' Cap on the deconvolution gain; with a positive exponent a zero in the reference gives an
        ' infinite ratio, which is limited to 1e5 here.
        MaxGamma = 100000.0
        ' Visual Basic compares a Nothing string as equal to "", so nothing happens before any
        ' target has been loaded.
        If DSName <> "" Then
            N = ImDSPSD.N1
            Icen1 = CInt(N / 2)
            ' A non-numeric box leaves its value at 0, because these locals start at zero on each
            ' call.
            If IsNumeric(txtRadius.Text) Then Radius = CDbl(txtRadius.Text)
            If IsNumeric(txtRadiusHP.Text) Then RadiusHP = CDbl(txtRadiusHP.Text)
            ' The strength box is in percent: 50 gives an exponent of 0.5.
            If IsNumeric(txtDeconStrength.Text) Then DeconExpon = CDbl(txtDeconStrength.Text) / 100
            ReDim DC2(N, N)
            ' Single complex buffer for the whole pipeline; only the real part is filled because
            ' the power spectrum is real.
            Dim Work(N, N) As Vect2
            fMain.ImageNum = 0
            For I = 0 To N - 1
                For J = 0 To N - 1
                    Work(I, J).X = ImDSPSD.Data(I, J)
                    Work(I, J).Y = 0.0
                Next J
            Next I
            ' Deconvolution runs only when a reference spectrum is loaded and the Reference option
            ' is selected.
            If PSFName <> "" And rbReference.Checked = True Then
                PSFN1 = ImPSFPSD.N1
                fTest.ListBox1.Items.Clear()
                ' The reference peak is the numerator, so the gain is 1 where the reference is at
                ' its maximum and grows where it is weaker.
                TempMax = ImPSFPSD.DataMax
                fMain.Put("DeconMax = " & CStr(TempMax) & "  Expon = " & CStr(DeconExpon))
                ' Upper-half indices are shifted to the same distance from the end of the
                ' reference array, so the reference side PSFN1 may differ from N. Example: N =
                ' 256, PSFN1 = 128 and IndexX = 200 give IndexX2 = 72, which is 56 from the end in
                ' both arrays. Lower-half indices are used unchanged.
                For IndexX = 0 To N - 1
                    IndexX2 = IndexX
                    If IndexX >= Icen1 Then IndexX2 = IndexX - N + PSFN1
                    For IndexY = 0 To N - 1
                        IndexY2 = IndexY
                        If IndexY >= Icen1 Then IndexY2 = IndexY - N + PSFN1
                        ' Gain = (peak / reference) ^ exponent; a reference at a quarter of its
                        ' peak with exponent 0.5 gives a gain of 2.
                        Gamma = TempMax / ImPSFPSD.Data(IndexX2, IndexY2)
                        Gamma = Gamma ^ DeconExpon
                        If Gamma > MaxGamma Then Gamma = MaxGamma
                        TempI = Work(IndexX, IndexY).X
                        ' A gain that is not positive, including the NaN from a 0/0 ratio, zeroes
                        ' the pixel instead of scaling it.
                        If Gamma > 0 Then
                            Work(IndexX, IndexY).X = TempI * Gamma
                        Else
                            Work(IndexX, IndexY).X = 0
                        End If
                    Next IndexY
                Next IndexX
            End If
            ' Square root turns power into amplitude before filtering and transforming.
            For I = 0 To N - 1
                For J = 0 To N - 1
                    Work(I, J).X = Sqrt(Work(I, J).X)
                Next J
            Next I
            ' Every filter below is centred on (N/2, N/2), so it works on the array as ReOrder
            ' leaves it; the same call is made again after the filters.
            ReOrder(M, Work)
            ' Replaces the central row and column, except the centre pixel, by the mean of the
            ' pixels on either side, suppressing features that lie exactly on those axes. With
            ' Icen1 = 128, Work(129,128) becomes the mean of Work(129,129) and Work(129,127).
            If chkInterference.Checked Then
                'Band-Pass Filter 1-Row
                For I = 1 To Icen1 - 1
                    Work(I + Icen1, Icen1).X = (Work(I + Icen1, Icen1 + 1).X + Work(I + Icen1, Icen1 - 1).X) / 2.0
                    Work(-I + Icen1, Icen1).X = (Work(-I + Icen1, Icen1 + 1).X + Work(-I + Icen1, Icen1 - 1).X) / 2.0
                Next I
                For I = 1 To Icen1 - 1
                    Work(Icen1, I + Icen1).X = (Work(Icen1 - 1, I + Icen1).X + Work(Icen1 + 1, I + Icen1).X) / 2.0
                    Work(Icen1, -I + Icen1).X = (Work(Icen1 - 1, -I + Icen1).X + Work(Icen1 + 1, -I + Icen1).X) / 2.0
                Next I
            End If
            ' Low-pass weight exp(-r²/(2·Radius²)), where R already holds r²; at r = Radius, for
            ' example 20 pixels with Radius 20, the weight is about 0.61.
            If chkGaussian.Checked Then
                For I = 0 To N - 1
                    For J = 0 To N - 1
                        R = (I - N / 2.0) ^ 2 + (J - N / 2.0) ^ 2
                        Gamma = Math.Exp(-R / (2 * Radius ^ 2))
                        Work(I, J).X = Work(I, J).X * Gamma
                    Next J
                Next I
            End If
            ' Complement of the Gaussian: weight 0 at the centre, about 0.39 at r = RadiusHP, and
            ' close to 1 a few radii out.
            If chkHighPass.Checked Then
                For I = 0 To N - 1
                    For J = 0 To N - 1
                        R = (I - N / 2.0) ^ 2 + (J - N / 2.0) ^ 2
                        Gamma = 1 - Math.Exp(-R / (2 * RadiusHP ^ 2))
                        Work(I, J).X = Work(I, J).X * Gamma
                    Next J
                Next I
            End If
            ReOrder(M, Work)
            ' ProcessCube zeroes this same term when it builds a spectrum; it is set to zero again
            ' here after the layout is restored.
            Work(0, 0).X = 0.0
            ' With chkPSD unchecked, the filtered amplitude is inverse-transformed (CFFT2D with
            ' False); with it checked, the filtered spectrum itself is shown.
            If chkPSD.Checked = False Then CFFT2D(False, M, Work)
            ' The final ReOrder centres the result before Magnitude fills DC2, which is then
            ' copied to the display as Single.
            ReOrder(M, Work)
            Magnitude(M, Work, DC2)
            ' Start values of ±1e30 make the first pixel set both limits.
            fMain.ImageData(0).DataMax = -1.0E+30
            fMain.ImageData(0).DataMin = 1.0E+30
            For I = 0 To N - 1
                For J = 0 To N - 1
                    Temp = DC2(I, J)
                    fMain.ImageData(0).Data(I, J) = CSng(Temp)
                    fMain.ImageData(0).DataMax = Max(Temp, fMain.ImageData(0).DataMax)
                    fMain.ImageData(0).DataMin = Min(fMain.ImageData(0).DataMin, Temp)
                Next J
            Next I
            ' Subtracts the rotational average, computed into fMain.ImageData(1) from 13
            ' rotations, so only structure that is not circularly symmetric about the centre
            ' remains.
            If rbCreate.Checked Then
                Dim ImArray(1, 1) As Double
                Dim N1, N2 As Integer
                N1 = fMain.ImageData(0).N1
                N2 = fMain.ImageData(0).N2
                RadialAverage(fMain.ImageData(0), fMain.ImageData(1), 13)
                For I = 0 To N1 - 1
                    For J = 0 To N2 - 1
                        fMain.ImageData(0).Data(I, J) = fMain.ImageData(0).Data(I, J) - fMain.ImageData(1).Data(I, J)
                    Next J
                Next I
            End If

            ' Header fields describe one 2-D plane of 32-bit floats of side N.
            fMain.ImageData(0).N1 = N
            fMain.ImageData(0).N2 = N
            fMain.ImageData(0).N3 = 1
            fMain.ImageData(0).Simple = True
            fMain.ImageData(0).BitsPerPix = -32
            fMain.ImageData(0).NAxis = 2
            fMain.ImageData(0).BZero = 0.0
            fMain.ImageData(0).BScale = 1.0
            GetHistogramAuto(fMain.ImageData(0))
            ' Black level starts at the minimum and white level 20% of the range above it, so min
            ' 0 and max 500 give BL 0 and WL 100; both are then passed to GetHistogramLevels with
            ' 10.0 and 99.6.
            If SetLevels Then
                fMain.ImageData(0).BL = fMain.ImageData(0).DataMin
                fMain.ImageData(0).WL = 0.2 * (fMain.ImageData(0).DataMax - fMain.ImageData(0).DataMin) + fMain.ImageData(0).DataMin
            End If
            If SetLevels Then GetHistogramLevels(fMain.ImageData(0), 10.0, 99.6, fMain.ImageData(0).BL, fMain.ImageData(0).WL)
            fMain.Put("")
            fMain.Put("SetLevels = " & CStr(SetLevels))
            fMain.Put("Min, Max = " & CStr(fMain.ImageData(0).DataMin) & "  " & CStr(fMain.ImageData(0).DataMax))
            fMain.Put("BL, WL = " & CStr(fMain.ImageData(0).BL) & "  " & CStr(fMain.ImageData(0).WL))

            ' The display takes its FITS header from the target spectrum.
            fMain.ImageData(0).Header = ImDSPSD.Header
            fMain.ImageData(0).NumHeader = ImDSPSD.NumHeader
            DrawImage()
        End If
    End Sub

    ''' <summary>
    ''' Redraws only after the form is shown and only for numeric text, keeping the current levels.
    ''' </summary>
    Private Sub txtRadius_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRadius.TextChanged
        If Loaded Then
            Application.DoEvents()
            If IsNumeric(txtRadius.Text) Then DisplayPS(False)
        End If
    End Sub

    ''' <summary>
    ''' Turning the Gaussian filter on or off redraws with the current levels once the form is
    ''' shown.
    ''' </summary>
    Private Sub chkGaussian_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGaussian.CheckedChanged
        If Loaded Then
            Application.DoEvents()
            DisplayPS(False)
        End If
    End Sub

    ''' <summary>
    ''' Loads a reference spectrum. A file with more than three planes is treated as a frame cube
    ''' and reduced in place to its mean power spectrum; other files are used as they are.
    ''' </summary>
    Private Sub cmdLoadPSFPSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadPSFPSD.Click
        fHistogram.Close()
        'Obtain the single-star image cube file
        OpenFileDialog1.Title = "Select the Reference Star PSD File to open"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter += "|All files|*.*"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PSFName = OpenFileDialog1.FileName
            lblPSFPSD.Text = TrimDelimited(PSFName, "\", 70)
            Application.DoEvents()
            If Not ReadFITS(PSFName, ImPSFPSD, Nothing, True) Then
                MsgBox("Could not open file")
                PSFName = ""
                Exit Sub
            End If
            If ImPSFPSD.N3 > 3 Then
                KillProcess = False
                ' cmdKill gets focus so a cancel click is ready while ProcessCube runs.
                cmdKill.Select()
                Application.DoEvents()
                ProcessCube(ImPSFPSD, ImPSFPSD)
                lblStatus2.Text = "Ready..."
                lblStatus2.ForeColor = Color.Black
                Application.DoEvents()
            End If
            fMain.HaveTarg = False
            fMain.HaveRef = False
            ' Setting rbReference can itself raise rbReference_CheckedChanged, which redraws once
            ' the form is loaded.
            rbReference.Checked = True
            ' DataMax must be current because DisplayPS uses it as the deconvolution peak.
            ImageLib.MinMax(ImPSFPSD)
            DisplayPS(True)
        End If
    End Sub

    ''' <summary>
    ''' Loads the target spectrum, turning a frame cube into a mean power spectrum first, and resets
    ''' size, transform exponent and display centre to match it.
    ''' </summary>
    Private Sub cmdLoadDSPSD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadDSPSD.Click
        fHistogram.Close()
        'Obtain the double-star image cube file
        OpenFileDialog1.Title = "Select the Double Star PSD File to open"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter += "|All files|*.*"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            DSName = OpenFileDialog1.FileName
            lblDSPSD.Text = TrimDelimited(DSName, "\", 70)
            Application.DoEvents()
            If Not ReadFITS(DSName, ImDSPSD, Nothing, True) Then
                MsgBox("Could not open file")
                DSName = ""
                Exit Sub
            End If
            If ImDSPSD.N3 > 3 Then
                KillProcess = False
                cmdKill.Select()
                Application.DoEvents()
                ProcessCube(ImDSPSD, ImDSPSD)
                lblStatus2.Text = "Ready..."
                lblStatus2.ForeColor = Color.Black
                Application.DoEvents()
            End If
            ' A file picked by hand has no CSV row, so any earlier theta and rho are dropped.
            HaveLastPos = False
            LastRhoStr = ""
            LastThetaStr = ""
            fMain.HaveTarg = False
            fMain.HaveRef = False
            ' N and M must follow the new size: DisplayPS sizes its arrays from ImDSPSD.N1 but
            ' transforms with the M stored here.
            N = ImDSPSD.N1
            M = GetM(CInt(N))
            ' The display buffer is reallocated to the new size before the first draw.
            ReDim fMain.ImageData(0).Data(N, N)
            ImageLib.MinMax(ImDSPSD)
            Display.Icen = N / 2
            Display.Jcen = N / 2
            DisplayPS(True)
        End If
    End Sub

    ''' <summary>
    ''' Redraws on numeric strength edits once the form is shown, keeping the current levels.
    ''' </summary>
    Private Sub txtDeconStrength_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeconStrength.TextChanged
        If Loaded Then
            Application.DoEvents()
            If IsNumeric(txtDeconStrength.Text) Then DisplayPS(False)
        End If
    End Sub

    Private Sub chkInterference_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkInterference.CheckedChanged
        If Loaded Then
            Application.DoEvents()
            DisplayPS(False)
        End If
    End Sub

    ''' <summary>
    ''' Stores filter choices, radii, strength and window placement in Config, which New reads back.
    ''' A non-numeric box leaves the saved value unchanged. The LoadInProgress handler is removed so
    ''' ImageLib no longer calls into the closed form.
    ''' </summary>
    Private Sub fSpeckle_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        fMain.SpeckleActive = False
        RemoveHandler ValleRa.ImageLib.LoadInProgress, AddressOf Me.LoadInProgress
        Config.UseIntFilter = chkInterference.Checked
        Config.UseGauFilter = chkGaussian.Checked
        Config.UseHPFilter = chkHighPass.Checked
        If IsNumeric(txtDeconStrength.Text) Then Config.DeconExpon = CDbl(txtDeconStrength.Text)
        If IsNumeric(txtRadius.Text) Then Config.GaussianRadius = CDbl(txtRadius.Text)
        If IsNumeric(txtRadiusHP.Text) Then Config.RadiusHP = CDbl(txtRadiusHP.Text)
        Config.SpeckleTop = Top
        Config.SpeckleLeft = Left
        Config.SpeckleOnTop = chkKeepOnTop.Checked
        fPhotometry.Height = 370
        fPhotometry.txtApBG0.Enabled = True
        fPhotometry.txtApBG1.Enabled = True
    End Sub

    ''' <summary>
    ''' Controls are set from Config here while Loaded is still False, so their change events do not
    ''' draw.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        txtRadius.Text = CStr(Config.GaussianRadius)
        txtRadiusHP.Text = CStr(Config.RadiusHP)
        txtDeconStrength.Text = CStr(Config.DeconExpon)
        chkGaussian.Checked = Config.UseGauFilter
        chkHighPass.Checked = Config.UseHPFilter
        chkInterference.Checked = Config.UseIntFilter
        Me.Top = Config.SpeckleTop
        Me.Left = Config.SpeckleLeft
        ' Reading progress reported by ImageLib is shown in lblStatus2 through LoadInProgress
        ' until FormClosing removes the handler.
        AddHandler ValleRa.ImageLib.LoadInProgress, AddressOf Me.LoadInProgress
        chkKeepOnTop.Checked = Config.SpeckleOnTop
        Me.TopMost = chkKeepOnTop.Checked
    End Sub

    ''' <summary>
    ''' Enables redraws, then enlarges the photometry form and disables its background-aperture
    ''' boxes while speckle mode is active; FormClosing restores a height of 370 and re-enables the
    ''' boxes.
    ''' </summary>
    Private Sub fSpeckle_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Loaded = True
        fMain.SpeckleActive = True
        fPhotometry.Height = fMain.PhotometryFull
        fPhotometry.txtApBG0.Enabled = False
        fPhotometry.txtApBG1.Enabled = False
    End Sub

    ''' <summary>
    ''' Averages |FFT|² over all planes of a cube. Each plane is zero-padded into an NP×NP array,
    ''' where NP = 2^M and M comes from GetM of the larger side, transformed forward, and its power
    ''' summed; the mean goes to ImProc.Data as one 2-D plane. Frames are read from Im.DataMP and
    ''' the result is written to ImProc.Data; callers pass the same image as both arguments.
    ''' </summary>
    Private Sub ProcessCube(ByVal Im As ImageType, ByRef ImProc As ImageType)
        Dim PS(,) As Vect2 ' Dim as Type Vect2 complex
        Dim DataABS(,) As Double ' Dim absolute value of PS
        Dim DataSum(,) As Double
        Dim DataSumMean(,) As Double
        Dim DataMean As Double
        Dim DataMax As Double
        Dim DataMin As Double
        Dim Temp As Double
        ' This local M hides the form's field M, which stays unchanged here.
        Dim M As Integer
        Dim NP As Integer
        Dim NPlanes As Integer
        Dim N1, N2 As Integer
        N1 = Im.N1
        N2 = Im.N2
        NP = Max(N1, N2)
        M = GetM(NP)
        NP = 2 ^ M
        NPlanes = Im.N3
        ' Arrays declared (NP, NP) have NP+1 entries per side in Visual Basic; only 0..NP-1 are
        ' used.
        ReDim DataSum(NP, NP)
        ReDim DataSumMean(NP, NP)
        ReDim DataABS(NP, NP)
        ReDim PS(NP, NP)
        ReDim ImProc.Data(NP, NP)
        For I = 0 To NPlanes - 1
            ' A cancel click handled during DoEvents stops before the next frame.
            If KillProcess Then GoTo Exitoi
            lblStatus2.Text = "Processing image number " & CStr(I) & " of " & CStr(NPlanes)
            lblStatus2.ForeColor = Color.DarkRed
            Application.DoEvents()
            ' Clearing PS each frame keeps the padding zero when N1 or N2 is smaller than NP;
            ' without it the padding would still hold the previous transform.
            Array.Clear(PS, 0, PS.Length)
            For J = 0 To N1 - 1
                For K = 0 To N2 - 1
                    PS(J, K).X = Im.DataMP(J, K, I)
                    PS(J, K).Y = 0.0
                Next K
            Next J
            CFFT2D(True, M, PS)
            For DX = 0 To NP - 1
                For DY = 0 To NP - 1
                    ' Power is the squared modulus of each complex coefficient.
                    DataABS(DX, DY) = (PS(DX, DY).X) ^ 2 + (PS(DX, DY).Y) ^ 2
                Next DY
            Next DX
            For DX = 0 To NP - 1
                For DY = 0 To NP - 1
                    DataSum(DX, DY) += DataABS(DX, DY)
                Next DY
            Next DX
        Next I
        For DX = 0 To NP - 1
            For DY = 0 To NP - 1
                ' Dividing the sum by the frame count gives the mean power spectrum.
                DataSumMean(DX, DY) = DataSum(DX, DY) / NPlanes
            Next DY
        Next DX
        DataMin = 1.0E+30
        DataMax = -1.0E+30
        For DX = 0 To NP - 1
            For DY = 0 To NP - 1
                Temp = DataSumMean(DX, DY)
                ImProc.Data(DX, DY) = CSng(Temp)
                DataMin = Min(DataMin, Temp)
                DataMax = Max(DataMax, Temp)
            Next DY
        Next DX
        'Save the power spectrum in an entry in the image array
        ImProc.Data(0, 0) = 0.0
        ' The limits are widened to include 0 because the term at (0,0) was set to 0 after the
        ' scan.
        DataMin = Min(DataMin, 0.0)
        DataMax = Max(DataMax, 0.0)
        ImProc.DataMin = DataMin
        ImProc.DataMax = DataMax
        ' The result is marked as a single 2-D plane of 32-bit floats of side NP.
        ImProc.N1 = NP
        ImProc.N2 = NP
        ImProc.N3 = 1
        ImProc.Simple = True
        ImProc.BitsPerPix = -32
        ImProc.NAxis = 2
        ImProc.BZero = 0.0
        ImProc.BScale = 1.0

' On cancel the jump skips averaging and the header update, leaving ImProc.Data as the zeroed
' array from the ReDim and its size fields unchanged.
Exitoi:
    End Sub

    ''' <summary>
    ''' Handles cmdKill; ProcessCube reads the flag between frames.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKill.Click
        KillProcess = True
    End Sub

    ''' <summary>
    ''' Receives ImageLib.LoadInProgress with a plane number and shows it; DoEvents lets the label
    ''' repaint during a long read.
    ''' </summary>
    Private Sub LoadInProgress(ByVal Plane As Integer)

        lblStatus2.Text = "Reading image number " & CStr(Plane)
        lblStatus2.ForeColor = Color.DarkRed
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Switching deconvolution on or off redraws with levels reset.
    ''' </summary>
    Private Sub rbReference_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbReference.CheckedChanged
        If Loaded Then
            Application.DoEvents()
            DisplayPS(True)
        End If
    End Sub

    ''' <summary>
    ''' Switching rotational-average subtraction redraws with levels reset.
    ''' </summary>
    Private Sub rbCreate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCreate.CheckedChanged
        If Loaded Then
            Application.DoEvents()
            DisplayPS(True)
        End If
    End Sub

    ''' <summary>
    ''' Fills ImArray, reallocated to N1×N2, with Im rotated by Alfa radians about (Xcen, Ycen).
    ''' Each output pixel is mapped back to a source position and interpolated there, either
    ''' bilinearly or, with BiCubic, by cubic polynomials through four samples per axis. Outputs
    ''' whose source lies outside the usable area get -1e30, which RadialAverage treats as no data.
    ''' </summary>
    Sub RotateImage(ByRef Im As ImageType, ByRef ImArray(,) As Double, ByVal Xcen As Double, ByVal Ycen As Double, _
                     ByVal Alfa As Double, Optional ByVal BiCubic As Boolean = False)
        Dim IModi, IModiy As Int64
        Dim I, K As Int64
        Dim J, Jy As Double
        Dim Xpr, Ypr, XpInt, YpInt, Xdif, Ydif As Double
        Dim Y1, Y2, Y3, Y4 As Double
        Dim YY(0 To 3) As Double
        Dim Xd As Double
        Dim Yd As Double
        Dim M1, M2, M3, M4, M5, M6, Dx As Double
        Dim N1 As Integer
        Dim N2 As Integer
        N1 = Im.N1
        N2 = Im.N2

        ReDim ImArray(N1, N2)
        Dim A0 As Double = Sin(Alfa)
        Dim A1 As Double = Cos(Alfa)
        Dim BX As Double = Xcen
        Dim BY As Double = Ycen
        For I = 0 To N1 - 1
            J = I
            For K = 0 To N2 - 1
                Jy = K
                ' Inverse mapping from output to source. With Alfa = π/2, the output pixel one
                ' step from the centre along the first index reads the source at Xpr = Xcen, Ypr =
                ' Ycen - 1.
                Xpr = A1 * (J - Xcen) + A0 * (Jy - Ycen) + BX
                Ypr = -A0 * (J - Xcen) + A1 * (Jy - Ycen) + BY
                Dim TempPix As Double
                ' -1e30 marks a pixel with no source data.
                TempPix = -1.0E+30
                XpInt = Int(Xpr)
                YpInt = Int(Ypr)
                Xdif = Xpr - XpInt
                Ydif = Ypr - YpInt
                ' Bilinear needs the pixel and its +1 neighbours, so the integer parts must lie in
                ' 0..N1-2 and 0..N2-2.
                If XpInt >= 0 And XpInt < N1 - 1 And YpInt >= 0 And YpInt < N2 - 1 Then
                    If Not BiCubic Then
                        Y1 = (1.0 - Xdif) * Im.Data(XpInt, YpInt) + Xdif * Im.Data(XpInt + 1.0, YpInt)
                        Y2 = (1.0 - Xdif) * Im.Data(XpInt, YpInt + 1.0) + Xdif * Im.Data(XpInt + 1.0, YpInt + 1.0)
                        TempPix = (1.0 - Ydif) * Y1 + Ydif * Y2
                    Else
                        ' The cubic reads from XpInt-1 to XpInt+2, so within one pixel of the
                        ' lower edge or two of the upper edge it falls back to bilinear and jumps
                        ' past the cubic code.
                        If XpInt < 1 Or YpInt < 1 Or XpInt >= Im.N1 - 2 Or YpInt >= Im.N2 - 2 Then
                            Y1 = (1.0 - Xdif) * Im.Data(XpInt, YpInt) + Xdif * Im.Data(XpInt + 1.0, YpInt)
                            Y2 = (1.0 - Xdif) * Im.Data(XpInt, YpInt + 1.0) + Xdif * Im.Data(XpInt + 1.0, YpInt + 1.0)
                            TempPix = (1.0 - Ydif) * Y1 + Ydif * Y2
                            GoTo Exit1
                        End If
                        ' For each second-index position YpInt-1..YpInt+2, fits the cubic through
                        ' M1..M4 at t = 0..3, with M5, M6, Y2 and Y3 as its constant, linear,
                        ' quadratic and cubic coefficients. It is evaluated at t = 1 + Xdif, so
                        ' Xdif = 0 returns M2, the pixel at XpInt.
                        For IModi = 0 To 3
                            M1 = Im.Data(XpInt - 1.0, IModi + YpInt - 1.0)
                            M2 = Im.Data(XpInt, IModi + YpInt - 1.0)
                            M3 = Im.Data(XpInt + 1.0, IModi + YpInt - 1.0)
                            M4 = Im.Data(XpInt + 2.0, IModi + YpInt - 1.0)
                            M5 = M1
                            M6 = (2 * M4 - 9.0 * M3 + 18 * M2 - 11.0 * M1) / 6.0
                            Y2 = (-M4 + 4 * M3 - 5 * M2 + 2 * M1) / 2.0
                            Y3 = (M4 - 3 * M3 + 3 * M2 - M1) / 6.0
                            Dx = 1 + Xdif
                            YY(IModi) = ((Y3 * Dx + Y2) * Dx + M6) * Dx + M5
                        Next IModi
                        ' The four values are combined the same way along the second index, with
                        ' the cubic evaluated at 1 + Ydif.
                        Y1 = YY(0)
                        Y2 = (2 * YY(3) - 9 * YY(2) + 18 * YY(1) - 11 * YY(0)) / 6.0
                        Y3 = (-YY(3) + 4 * YY(2) - 5 * YY(1) + 2 * YY(0)) / 2.0
                        Y4 = (YY(3) - 3 * YY(2) + 3 * YY(1) - YY(0)) / 6.0
                        Dx = 1 + Ydif
                        TempPix = ((Y4 * Dx + Y3) * Dx + Y2) * Dx + Y1
Exit1:
                    End If
                End If
                ImArray(I, K) = TempPix
            Next K
        Next I

    End Sub

    ''' <summary>
    ''' Builds the rotational average of Im into AveIm. Im is rotated about its centre by IMod·π/N
    ''' for IMod = 0..N-1, and each AveIm pixel is the mean of the rotated copies that have data
    ''' there. N here is the number of angles and hides the form's field N; DisplayPS passes 13,
    ''' giving steps of about 13.8° over half a turn.
    ''' </summary>
    Sub RadialAverage(ByRef Im As ImageType, ByRef AveIm As ImageType, ByVal N As Integer)
        Dim Increment As Double
        Dim Theta As Double
        Dim DX, DY, NX As Integer
        Dim Xcen, Ycen As Double
        Dim Temp, Sum, Num As Double

        Dim ImArray(1, 1, 1) As Double
        Dim ImArray1(1, 1) As Double
        Increment = PI / N
        DX = Im.N1
        DY = Im.N2
        AveIm.N1 = DX
        AveIm.N2 = DY
        fMain.Put(CStr(DX) & "  " & CStr(DY))
        ReDim AveIm.Data(DX, DY)
        ' Every rotated copy is kept: (DX+1)(DY+1)(N+1) doubles, about 7.4 MB for a 256-pixel
        ' image with N = 13.
        ReDim ImArray(DX, DY, N)
        ReDim ImArray1(DX, DY)
        ' Rotations are about the array centre, the same point the filters in DisplayPS use.
        Xcen = DX / 2.0
        Ycen = DY / 2.0
        For IMod = 0 To N - 1
            Theta = Increment * IMod
            RotateImage(Im, ImArray1, Xcen, Ycen, Theta, True)
            For I = 0 To DX - 1
                For J = 0 To DY - 1
                    ImArray(I, J, IMod) = ImArray1(I, J)
                Next J
            Next I
        Next IMod
        For I = 0 To DX - 1
            For J = 0 To DY - 1
                Sum = 0.0
                Num = 0.0
                For K = 0 To N - 1
                    Temp = ImArray(I, J, K)
                    ' Copies carrying the -1e30 marker are left out; if every rotation missed a
                    ' pixel, its average is 0.
                    If Temp > -1.0E+30 Then
                        Sum += Temp
                        Num += 1.0
                    End If
                Next K
                If Num > 0 Then
                    Temp = Sum / Num
                Else
                    Temp = 0.0
                End If
                AveIm.Data(I, J) = CSng(Temp)
                ' Writes the count, sum and mean for pixel (120, 120) to fMain's output.
                If I = 120 And J = 120 Then fMain.Put(CStr(Num) & "  " & CStr(Sum) & "  " & CStr(Temp))

            Next J
        Next I
    End Sub
    ''' <summary>
    ''' Keeps this form above other windows while the box is checked.
    ''' </summary>
    Private Sub chkKeepOnTop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeepOnTop.CheckedChanged
        Me.TopMost = chkKeepOnTop.Checked
    End Sub

    ''' <summary>
    ''' Switching between the spectrum and its inverse transform redraws with levels reset.
    ''' </summary>
    Private Sub chkPSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPSD.CheckedChanged
        DisplayPS(True)
    End Sub

    ''' <summary>
    ''' Turning the high-pass filter on or off redraws with the current levels.
    ''' </summary>
    Private Sub chkHighPass_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHighPass.CheckedChanged
        DisplayPS(False)
    End Sub

    ''' <summary>
    ''' Redraws on numeric high-pass radius edits once the form is shown.
    ''' </summary>
    Private Sub txtRadiusHP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRadiusHP.TextChanged
        If Loaded Then
            Application.DoEvents()
            If IsNumeric(txtRadiusHP.Text) Then DisplayPS(False)
        End If
    End Sub

    ''' <summary>
    ''' Reads a comma-separated target list. Only lines whose first field is D, in any case and
    ''' ignoring surrounding spaces, are kept: their fields go into SpeckleParms and the raw line
    ''' into SpeckleInputStr. The first kept line fixes the field count; a later line with a
    ''' different count stops reading with SpeckleInputIsOK False and keeps the rows already read.
    ''' If the dialog is cancelled, the list is rebuilt from the rows already held.
    ''' </summary>
    Private Sub cmdReadCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReadCSV.Click
        Dim CSVFile, TempStr As String
        Dim Delims(0) As String
        Delims(0) = ","
        Dim Parms() As String
        Dim NumParms As Integer
        OpenFileDialog1.InitialDirectory = Config.SpeckleInputDir
        OpenFileDialog1.Title = "Select the CSV Input File to open"
        OpenFileDialog1.Filter = "CSV files|*.csv"
        OpenFileDialog1.Filter += "|All files|*.*"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CSVFile = OpenFileDialog1.FileName
            Config.SpeckleInputDir = GetDirectory(CSVFile)
            lblCSVFileName.Text = TrimDelimited(CSVFile, "\", 60)
            cmdLoad.Enabled = True
            Dim SR As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(CSVFile)
            NumSpeckleInput = 0
            IsFirst = True
            SpeckleInputIsOK = True
            Do
                TempStr = SR.ReadLine()
                If Not IsNothing(TempStr) Then
                    ' Split treats every comma as a separator, whether quoted or not, which
                    ' matches the warning about commas in fields below.
                    Parms = TempStr.Split(Delims, StringSplitOptions.None)
                    If UCase(Trim(Parms(0))) = "D" Then
                        NumParms = Parms.GetLength(0)
                        If NumSpeckleInput = 0 Then
                            NumSpeckleParms = NumParms
                        Else
                            If NumParms <> NumSpeckleParms Then
                                SpeckleInputIsOK = False
                                MsgBox("An error occurred reading CSV file. The number of parameters per line is not consistent. Make sure there are no commas in any field.")
                                SR.Close()
                                Exit Sub
                            End If
                        End If
                        ' Only NumSpeckleParms fields are copied, and the column index must stay
                        ' within 0..60.
                        For I = 0 To NumSpeckleParms - 1
                            SpeckleParms(NumSpeckleInput, I) = Parms(I)
                        Next I
                        SpeckleInputStr(NumSpeckleInput) = TempStr
                        NumSpeckleInput += 1
                    End If
                End If
            Loop While Not TempStr Is Nothing
            SR.Close()
        End If
        fMain.Put("Num Input Lines = " & CStr(NumSpeckleInput) & " Num Parms = " & CStr(NumSpeckleParms))
        ComboBox1.Items.Clear()
        For I = 0 To NumSpeckleInput - 1
            ' Each entry shows the 1-based row number and field 1, the target image name that
            ' LoadPSDs uses.
            ComboBox1.Items.Add(CStr(I + 1) & "  " & SpeckleParms(I, 1))
        Next I
        ' Setting the index raises ComboBox1_SelectedIndexChanged, which loads that row only if
        ' LoadPSD is already True.
        If NumSpeckleInput > 0 Then ComboBox1.SelectedIndex = 0

        cmdLoad.Select()
        InitForms()

    End Sub

    ''' <summary>
    ''' Loads the selected row once cmdLoad has been used, clears the comment fields and runs
    ''' photometry detection on the new display.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        cmdLoad.Select()
        If LoadPSD Then LoadPSDs()
        InitForms()
        fPhotometry.AutoDetect()
    End Sub

    ''' <summary>
    ''' Loads the target and reference spectra named by the selected CSV row from one PSD folder,
    ''' copies the row's angle, scale and last position to fPhotometry and the public fields, and
    ''' draws. A row whose reference spectrum is missing is drawn without deconvolution.
    ''' </summary>
    Private Sub LoadPSDs()
        Dim ImStr, RefImStr, ImStrNoExt, Delims As String
        Dim PSDPref As String
        Dim Ext As String
        Dim DSPSDName As String
        Dim PSFPSDName As String
        Dim SelectedIndex As Integer

        HaveLastPos = False
        LastRhoStr = ""
        LastThetaStr = ""
        PSDPref = "_PSD"
        SelectedIndex = ComboBox1.SelectedIndex
        ' Without a selection nothing is loaded, but any previous last position has already been
        ' cleared.
        If SelectedIndex < 0 Then Exit Sub
        ImStr = SpeckleParms(SelectedIndex, 1)
        Ext = GetExtension(ImStr)
        ImStrNoExt = GetFileNameNoExtension(ImStr)
        ' PSD names are the CSV image names with _PSD inserted before the extension: base star
        ' with extension .fit gives star_PSD.fit. Field 1 names the target image and field 2 the
        ' reference.
        DSPSDName = ImStrNoExt & PSDPref & Ext
        RefImStr = SpeckleParms(SelectedIndex, 2)
        Ext = GetExtension(RefImStr)
        ImStrNoExt = GetFileNameNoExtension(RefImStr)
        PSFPSDName = ImStrNoExt & PSDPref & Ext
        ' Fields 3 to 7 hold theta, rho, camera angle, plate scale and target name.
        LastThetaStr = SpeckleParms(SelectedIndex, 3)
        LastRhoStr = SpeckleParms(SelectedIndex, 4)
        CamAngleStr = SpeckleParms(SelectedIndex, 5)
        PlateScaleStr = SpeckleParms(SelectedIndex, 6)
        TargetStr = SpeckleParms(SelectedIndex, 7)
        If IsNumeric(CamAngleStr) Then fPhotometry.txtCamAngle.Text = CamAngleStr
        If IsNumeric(PlateScaleStr) Then fPhotometry.txtASPerPix.Text = PlateScaleStr
        ' A last position is used only when both theta and rho are numeric.
        If IsNumeric(LastThetaStr) And IsNumeric(LastRhoStr) Then
            HaveLastPos = True
            LastTheta = CDbl(LastThetaStr)
            LastRho = CDbl(LastRhoStr)
        End If
        fMain.Put(CStr(SelectedIndex) & "  " & ImStr & "  " & Ext)
        fMain.Put(DSPSDName)
        fMain.Put(PSFPSDName)

        ' The folder is asked for only when none is known; after that it is reused for every row.
        If PSDDirectory = "" Then
            OpenFileDialog1.InitialDirectory = Config.PSDDir
            OpenFileDialog1.Title = "Select any FITS file within the folder containing the PSD files"
            OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
            OpenFileDialog1.Filter += "|All files|*.*"
            OpenFileDialog1.FilterIndex = 1
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PSDDirectory = GetDirectory(OpenFileDialog1.FileName)
                lblPSDDir.Text = TrimDelimited(PSDDirectory, "\", 60)
                Config.PSDDir = PSDDirectory
                cmdLoadNext.Enabled = True
                ComboBox1.Enabled = True
                cmdPrevious.Enabled = True
            End If
        End If
        Dim Ok1 As Boolean
        Dim Ok2 As Boolean
        If PSDDirectory <> "" Then
            'Obtain the double-star image cube file
            DSName = PSDDirectory & "\" & DSPSDName
            ' A missing target file clears PSDDirectory, so the next load asks for the folder
            ' again; Ok1 stays False, so nothing is drawn, although the reference is still looked
            ' for.
            If System.IO.File.Exists(DSName) Then
                lblDSPSD.Text = TrimDelimited(DSName, "\", 70)
                Application.DoEvents()
                Ok1 = ReadFITS(DSName, ImDSPSD, Nothing, True)
                If Not Ok1 Then
                    MsgBox("Could not open file")
                    DSName = ""
                    Exit Sub
                End If
            Else
                MsgBox(DSName & " does not exist. Please try again.")
                PSDDirectory = ""
            End If
            'Obtain the single-star image cube file
            PSFName = PSDDirectory & "\" & PSFPSDName
            ' The reference is optional: if it is missing, Ok2 stays False and the target is shown
            ' without deconvolution.
            If System.IO.File.Exists(PSFName) Then
                lblPSFPSD.Text = TrimDelimited(PSFName, "\", 70)
                Application.DoEvents()
                Ok2 = ReadFITS(PSFName, ImPSFPSD, Nothing, True)
                If Not Ok2 Then
                    PSFName = ""
                    Exit Sub
                End If
            End If
            ' Both spectra loaded: size and exponent follow the target, and deconvolution is
            ' switched on.
            If Ok1 And Ok2 Then
                fMain.HaveTarg = False
                fMain.HaveRef = False
                N = ImDSPSD.N1
                M = GetM(CInt(N))
                ReDim fMain.ImageData(0).Data(N, N)
                ImageLib.MinMax(ImDSPSD)
                rbReference.Checked = True
                ImageLib.MinMax(ImPSFPSD)
                Display.Icen = N / 2
                Display.Jcen = N / 2
                ' Levels are reset only for the first target after a CSV read.
                DisplayPS(IsFirst)
                IsFirst = False
            End If
            ' Only the target loaded: the same setup, but with deconvolution switched off.
            If Ok1 And Not Ok2 Then
                fMain.HaveTarg = False
                fMain.HaveRef = False
                N = ImDSPSD.N1
                M = GetM(CInt(N))
                ReDim fMain.ImageData(0).Data(N, N)
                ImageLib.MinMax(ImDSPSD)
                ' Unchecking rbReference keeps DisplayPS from using whatever reference spectrum is
                ' still held from an earlier row.
                rbReference.Checked = False
                Display.Icen = N / 2
                Display.Jcen = N / 2
                DisplayPS(IsFirst)
                IsFirst = False
            End If
        Else
            MsgBox("No PSD folder has been selected. Pleae try again.")
        End If
    End Sub

    ''' <summary>
    ''' Moving the selection raises ComboBox1_SelectedIndexChanged, which does the loading once
    ''' LoadPSD is set.
    ''' </summary>
    Private Sub cmdLoadNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadNext.Click
        If ComboBox1.SelectedIndex < NumSpeckleInput - 1 Then
            ComboBox1.SelectedIndex += 1
            Application.DoEvents()
            InitForms()
        Else
            MsgBox("You are already at the end of the list.")
        End If

    End Sub

    ''' <summary>
    ''' Steps back one row; loading again happens in ComboBox1_SelectedIndexChanged.
    ''' </summary>
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        If ComboBox1.SelectedIndex > 0 Then
            ComboBox1.SelectedIndex -= 1
            Application.DoEvents()
            InitForms()

        Else
            MsgBox("You are already at the beginning of the list.")
        End If

    End Sub

    ''' <summary>
    ''' Picks the PSD folder, keeping the old one if the dialog is cancelled, loads the selected row
    ''' directly, then sets LoadPSD so later selection changes load automatically.
    ''' </summary>
    Private Sub cmdLoad_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        OpenFileDialog1.InitialDirectory = Config.PSDDir
        OpenFileDialog1.Title = "Select any FITS file within the folder containing the PSD files"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter += "|All files|*.*"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PSDDirectory = GetDirectory(OpenFileDialog1.FileName)
            lblPSDDir.Text = TrimDelimited(PSDDirectory, "\", 60)
            Config.PSDDir = PSDDirectory
            cmdLoadNext.Enabled = True
            ComboBox1.Enabled = True
            cmdPrevious.Enabled = True
        End If
        LoadPSDs()
        LoadPSD = True
        InitForms()
        Application.DoEvents()
        fPhotometry.AutoDetect()

    End Sub

    ''' <summary>
    ''' Closes fComment and clears fPhotometry's comment text; it is called whenever the list or the
    ''' selected target changes.
    ''' </summary>
    Private Sub InitForms()
        fComment.Close()
        fPhotometry.txtComment.Text = ""
    End Sub
End Class
