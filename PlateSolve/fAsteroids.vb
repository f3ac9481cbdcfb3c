' Builds difference images from a reference FITS image and a set of other FITS images. Each image
' is read, optionally hot-pixel filtered and binned, has its stars extracted and pruned, and is
' aligned to the reference star list. Each aligned image is then resampled into the reference
' pixel grid and scaled to the reference by a least-squares gain and offset. The reference is
' subtracted, the result is smoothed by multiplying its 2D FFT with a precomputed Gaussian
' transfer function, and it is written next to its source file. ImageFileName, PL and AstIm are
' parallel arrays indexed 0 to NumFiles-1, and both selections must be made before Start.
Imports ValleRa.GenLib
Imports ValleRa.ImageLib
Imports ValleRa.MatchLib
Imports ValleRa.MathLib
Imports ValleRa.ComplexLib
Imports ValleRa.csvReadWrite
Imports ValleRa.StringLib


Public Class fAsteroids
    Private RefFileName As String ' Name of Reference Image
    ''' <summary>
    ''' Count of the current selection; only entries 0 to NumFiles-1 of ImageFileName, PL and AstIm
    ''' belong to it.
    ''' </summary>
    Private NumFiles As Integer
    ''' <summary>
    ''' Holds 51 file names at first and is enlarged when a selection holds more.
    ''' </summary>
    Private ImageFileName(0 To 50) As String
    ''' <summary>
    ''' Star list of the reference image, the target every other image's stars are aligned to.
    ''' </summary>
    Public RefPlateList As PlateListType
    ''' <summary>
    ''' PL(I) holds the stars, transform and match result for ImageFileName(I); it starts with 101
    ''' slots and grows when a selection is larger.
    ''' </summary>
    Public PL(0 To 100) As PlateListType
    Public RefIm As ImageType
    ''' <summary>
    ''' AstIm(I) is overwritten in place: first with the data resampled into the reference frame,
    ''' then with the scaled difference, then with the smoothed result that gets saved.
    ''' </summary>
    Public AstIm(0 To 100) As ImageType

    Private Sub cmdRefIm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefIm.Click
        OpenFileDialog1.Title = "Select the reference image"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            RefFileName = OpenFileDialog1.FileName
            lblRefIm.Text = TrimDelimited(RefFileName, "\", 80)
        End If
    End Sub

    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click
        OpenFileDialog2.Multiselect = True
        OpenFileDialog2.Title = "Select the Image files to combine"
        OpenFileDialog2.Filter = "FIT files|*.fit; *.fits; *.fts"
        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Reset so a new selection replaces the previous one rather than appending to it.
            NumFiles = 0
            Dim Count As Integer = OpenFileDialog2.FileNames.Length
            ' Arrays only grow, so after a smaller selection the slots past NumFiles keep old
            ' values and are never read. ImageFileName needs no Preserve because every used slot
            ' is rewritten below.
            If Count > ImageFileName.Length Then ReDim ImageFileName(0 To Count - 1)
            If Count > PL.Length Then ReDim Preserve PL(0 To Count - 1)
            If Count > AstIm.Length Then ReDim Preserve AstIm(0 To Count - 1)
            For Each S As String In OpenFileDialog2.FileNames
                ImageFileName(NumFiles) = S
                NumFiles += 1
            Next
            ' Assigning an Integer to Text relies on implicit conversion to String.
            lblNum.Text = NumFiles
        End If
    End Sub


    Private Function ReadFilterBin(ByVal Filename As String, ByRef Im As ImageType, ByVal FilterHotPix As Boolean, ByVal Binning As Integer) As Boolean
        lblStatus2.Text = "Reading Image"
        ' DoEvents lets the status label repaint while the long synchronous work runs on the UI
        ' thread.
        Application.DoEvents()
        fMain.OpenImage(Filename, Im)
        If FilterHotPix Then
            lblStatus2.Text = "Hot Pixel Filter"
            Application.DoEvents()
            ' HotPixelFilter hands back an image that replaces Im, whereas BinImage below changes
            ' Im through its ByRef parameter.
            Im = HotPixelFilter(Im, 5.0R)
        End If
        If Binning > 1 Then
            lblStatus2.Text = "Binning Image"
            Application.DoEvents()
            BinImage(Im, Binning)
        End If
        lblStatus2.Text = ""
        Application.DoEvents()
    End Function


    Private Function GetImageStats(ByRef Im As ImageType, ByRef PlateList As PlateListType) As Boolean
        lblStatus2.Text = "Extracting stars"
        Application.DoEvents()
        ' RefineExtraction reads PlateList.WRMS to size its apertures, so ExtractStars must have
        ' filled the list first.
        ExtractStars(Im, PlateList)
        lblStatus2.Text = "Refining Extraction"
        Application.DoEvents()
        RefineExtraction(Im, PlateList, Config.Saturation)
        PlateList.BGNoise = BackgroundNoise(Im, 10, False)
        ' The dimensions are taken after any binning done by ReadFilterBin, so the transform works
        ' in binned pixels.
        PlateList.Xform.Px = Im.N1
        PlateList.Xform.Py = Im.N2
        PlateList.Px = Im.N1
        PlateList.Py = Im.N2
        lblStatus2.Text = ""
        Application.DoEvents()
    End Function

    Private Sub RefineExtraction(ByVal Im As ImageType, ByRef PL As PlateListType, _
      Optional ByRef Sat As Double = 60000.0R)
        ' identify photometry window radii
        ' before calling ExtractStars, 
        ' and applies more stringent criteria

        Dim X1, X1a, X2, X2a, X3, X3a As Double
        Dim X4, X4a, X4aa As Double
        Dim X5, X5a, X6, X6a As Double
        Dim Y1, Y2, Y2a, Y3, Y3a As Double
        Dim Y4, Y4a, Y4aa As Double
        Dim Y5, Y5a, Y1a As Double
        Dim I As Integer
        Dim SN As Double
        Dim A As Double
        Dim SA2P, SA2M, Ratsq As Double
        Dim RPhotom, RSky1, RSky2 As Double
        Dim UpLim, LoLim, ConLim As Double
        Dim J As StarStatsType
        Dim NumSkip As Integer

        ' Aperture radius scales with the mean star RMS and the sky annulus lies 2.5 to 5 pixels
        ' beyond it; for example, WRMS 2 gives radius 5.6 and sky 8.1 to 10.6.
        RPhotom = 2.8 * PL.WRMS
        RSky1 = RPhotom + 2.5
        RSky2 = RSky1 + 2.5
        For I = 0 To PL.NumPlate - 1
            ' A is reset for each star so every photometry call starts from the same radius; the
            ' returned J replaces the star's entry.
            A = RPhotom
            AperturePhotometryAuto(PL.Plate(I).Xcen, PL.Plate(I).Ycen, A, RSky1, RSky2, Im, J, False)
            PL.Plate(I) = J
        Next
        'Now refine extraction
        LoLim = 0.5
        ConLim = 6.0R
        ' NumSkip is the write index for in-place compaction: accepted stars shift down in their
        ' original order, and with none accepted NumPlate becomes 0.
        NumSkip = -1
        For I = 0 To PL.NumPlate - 1
            If PL.Plate(I).RMS > LoLim And _
                PL.Plate(I).SNR > ConLim And _
                 PL.Plate(I).AR < 1.25 And _
                  PL.Plate(I).Max < Sat Then
                NumSkip += 1
                PL.Plate(NumSkip) = PL.Plate(I)
            End If
        Next
        PL.NumPlate = NumSkip + 1
        ' Now consider Second moments and do zero SM filter
        ' Determine statistics of second moment of rms
        For I = 0 To PL.NumPlate - 1
            SN = Math.Sqrt(PL.Plate(I).SNR)
            ' The square-root weight is overwritten with 1, so every sum below is unweighted and
            ' Y5 is simply the star count.
            SN = 1.0R
            X1 = X1 + PL.Plate(I).N * SN
            X2 = X2 + PL.Plate(I).N ^ 2.0R * SN
            X3 = X3 + PL.Plate(I).X2 * SN
            X4 = X4 + PL.Plate(I).X2 ^ 2.0R * SN
            X5 = X5 + PL.Plate(I).Y2 * SN
            X6 = X6 + PL.Plate(I).Y2 ^ 2.0R * SN
            Y1 = Y1 + PL.Plate(I).Xy * SN
            Y2 = Y2 + PL.Plate(I).Xy ^ 2.0R * SN
            Y3 = Y3 + PL.Plate(I).RMS * SN
            Y4 = Y4 + PL.Plate(I).RMS ^ 2.0R * SN
            Y5 = Y5 + SN
        Next
        ' Each standard deviation is sqrt(mean of squares minus square of mean). For example, RMS
        ' values 2, 3 and 4 give mean 3 and deviation about 0.816.
        X1a = Math.Sqrt(X2 / Y5 - X1 ^ 2.0R / Y5 ^ 2.0R)
        X2a = Math.Sqrt(X4 / Y5 - X3 ^ 2.0R / Y5 ^ 2.0R)
        X3a = Math.Sqrt(X6 / Y5 - X5 ^ 2.0R / Y5 ^ 2.0R)
        Y1a = Math.Sqrt(Y2 / Y5 - Y1 ^ 2.0R / Y5 ^ 2.0R)
        Y2a = Math.Sqrt(Y4 / Y5 - Y3 ^ 2.0R / Y5 ^ 2.0R)

        ' Means: X4a of X2, Y4a of Y2, X4aa of Xy and Y5a of RMS. With no stars Y5 is 0 and these
        ' become NaN, but the loops that follow then have nothing to test.
        X5a = X1 / Y5
        X4a = X3 / Y5
        Y4a = X5 / Y5
        X4aa = Y1 / Y5
        Y5a = Y3 / Y5

        'Determine ellipse axes
        A = Math.Atan2(2.0R * X4aa, (X4a - Y4a)) / 2.0R
        SA2P = X4a * Math.Cos(A) ^ 2.0R + Y4a * Math.Sin(A) ^ 2.0R + 2.0R * X4aa * Math.Sin(A) * Math.Cos(A)
        SA2M = Y4a * Math.Cos(A) ^ 2.0R + X4a * Math.Sin(A) ^ 2.0R - 2.0R * X4aa * Math.Sin(A) * Math.Cos(A)
        If SA2P > 0.0R And SA2M > 0.0R Then
            Ratsq = Math.Sqrt(SA2P / SA2M)
        End If

        Dim GFac As Double
        GFac = 2.75
        ' Keeps stars within 2.75 standard deviations of the mean on RMS and all three second
        ' moments. With mean RMS 3 and deviation 0.816, RMS must lie above 0.756 and at most
        ' 5.244.
        UpLim = Y5a + GFac * Y2a
        LoLim = Y5a - GFac * Y2a
        ConLim = 6.0R
        NumSkip = -1
        For I = 0 To PL.NumPlate - 1
            If PL.Plate(I).RMS <= UpLim And _
                PL.Plate(I).RMS > LoLim And _
                 PL.Plate(I).SNR > ConLim And _
                  PL.Plate(I).X2 <= X4a + GFac * X2a And _
                   PL.Plate(I).X2 >= X4a - GFac * X2a And _
                    PL.Plate(I).Y2 <= Y4a + GFac * X3a And _
                     PL.Plate(I).Y2 >= Y4a - GFac * X3a And _
                      PL.Plate(I).Xy <= X4aa + GFac * Y1a And _
                       PL.Plate(I).Xy >= X4aa - GFac * Y1a Then
                NumSkip += 1
                PL.Plate(NumSkip) = PL.Plate(I)
            End If
        Next
        PL.NumPlate = NumSkip + 1

        ' New determination of statistics of second moment of rms
        X1 = 0.0R : X2 = 0.0R : X3 = 0.0R : X4 = 0.0R : X5 = 0.0R : X6 = 0.0R
        Y1 = 0.0R : Y2 = 0.0R : Y3 = 0.0R : Y4 = 0.0R : Y5 = 0.0R
        For I = 0 To PL.NumPlate - 1
            SN = Math.Sqrt(PL.Plate(I).SNR)
            SN = 1.0R
            X1 = X1 + PL.Plate(I).N * SN
            X2 = X2 + PL.Plate(I).N ^ 2.0R * SN
            X3 = X3 + PL.Plate(I).X2 * SN
            X4 = X4 + PL.Plate(I).X2 ^ 2.0R * SN
            X5 = X5 + PL.Plate(I).Y2 * SN
            X6 = X6 + PL.Plate(I).Y2 ^ 2.0R * SN
            Y1 = Y1 + PL.Plate(I).Xy * SN
            Y2 = Y2 + PL.Plate(I).Xy ^ 2.0R * SN
            Y3 = Y3 + PL.Plate(I).RMS * SN
            Y4 = Y4 + PL.Plate(I).RMS ^ 2.0R * SN
            Y5 = Y5 + SN
        Next
        X1a = Math.Sqrt(X2 / Y5 - X1 ^ 2.0R / Y5 ^ 2.0R)
        X2a = Math.Sqrt(X4 / Y5 - X3 ^ 2.0R / Y5 ^ 2.0R)
        X3a = Math.Sqrt(X6 / Y5 - X5 ^ 2.0R / Y5 ^ 2.0R)
        Y1a = Math.Sqrt(Y2 / Y5 - Y1 ^ 2.0R / Y5 ^ 2.0R)
        Y2a = Math.Sqrt(Y4 / Y5 - Y3 ^ 2.0R / Y5 ^ 2.0R)

        X5a = X1 / Y5
        X4a = X3 / Y5
        Y4a = X5 / Y5
        X4aa = Y1 / Y5
        Y5a = Y3 / Y5

        'Determine ellipse axes
        A = Math.Atan2(2.0R * X4aa, (X4a - Y4a)) / 2.0R
        SA2P = X4a * Math.Cos(A) ^ 2.0R + Y4a * Math.Sin(A) ^ 2.0R + 2.0R * X4aa * Math.Sin(A) * Math.Cos(A)
        SA2M = Y4a * Math.Cos(A) ^ 2.0R + X4a * Math.Sin(A) ^ 2.0R - 2.0R * X4aa * Math.Sin(A) * Math.Cos(A)
        If SA2P > 0.0R And SA2M > 0.0R Then
            Ratsq = Math.Sqrt(SA2P / SA2M)
        End If

        ' A second clip uses statistics of the survivors only, so the bounds tighten around the
        ' dominant star shape.
        UpLim = Y5a + GFac * Y2a
        LoLim = Y5a - GFac * Y2a
        ConLim = 6.0R
        NumSkip = -1
        For I = 0 To PL.NumPlate - 1
            If PL.Plate(I).RMS <= UpLim And _
                PL.Plate(I).RMS > LoLim And _
                 PL.Plate(I).SNR > ConLim And _
                  PL.Plate(I).X2 <= X4a + GFac * X2a And _
                   PL.Plate(I).X2 >= X4a - GFac * X2a And _
                    PL.Plate(I).Y2 <= Y4a + GFac * X3a And _
                     PL.Plate(I).Y2 >= Y4a - GFac * X3a And _
                      PL.Plate(I).Xy <= X4aa + GFac * Y1a And _
                       PL.Plate(I).Xy >= X4aa - GFac * Y1a Then
                NumSkip += 1
                PL.Plate(NumSkip) = PL.Plate(I)
            End If
        Next
        PL.NumPlate = NumSkip + 1
        ' WRMS and WElongation become plain means of RMS and of AR-1 over the final stars; for
        ' example, AR 1.1 contributes 0.1. Both stay 0 when no star survives.
        PL.WRMS = 0.0R
        PL.WElongation = 0.0R
        Y5 = 0.0R
        For I = 0 To PL.NumPlate - 1
            SN = Math.Sqrt(PL.Plate(I).SNR)
            SN = 1.0R
            PL.WRMS += SN * PL.Plate(I).RMS
            PL.WElongation += SN * (PL.Plate(I).AR - 1.0R)
            Y5 = Y5 + SN
        Next
        If Y5 > 0.0R Then
            PL.WRMS /= Y5
            PL.WElongation /= Y5
        End If
    End Sub


    Private Sub Put(ByVal S As String)
        ListBox1.Items.Add(S)
        ' Scrolls so the newest line stays visible.
        ListBox1.TopIndex = ListBox1.Items.Count - 1
    End Sub

    Private Sub Process()
        Dim C As Vect2(,)
        Dim NX, NY, Nmax, M As Integer
        Dim Ndatay, Ndatax As Integer
        Dim N1, N2 As Integer
        Dim NNx, NNy As Integer
        Dim RefBG, RefSig, FScale, FOffset As Double
        Dim SatLimit As Double
        Dim FiltRadius As Double
        Dim dt As New ImageArrayType
        Dim OutFileName As String

        '!! Filter each image so it matches reference
        '1 solve for difference in background
        '  assume that differential image will be zero
        '  apply lowpass gaussian filter

        ReDim C(0 To 1, 0 To 1)

        lblStatus1.Text = "Working on Reference"
        Application.DoEvents()
        ' CInt on non-numeric text raises an exception before any image is read.
        ReadFilterBin(RefFileName, RefIm, chkHotPixel.Checked, CInt(txtBinning.Text))
        GetImageStats(RefIm, RefPlateList)
        RefBG = RefPlateList.AveBG
        RefSig = RefPlateList.BGNoise
        Put("Number of reference stars extracted = " & RefPlateList.NumPlate)

        lblStatus1.Text = "Ready..."
        Application.DoEvents()
        For I = 0 To NumFiles - 1
            lblStatus1.Text = "Working on Image " & I + 1 & " of " & NumFiles
            Application.DoEvents()
            ReadFilterBin(ImageFileName(I), AstIm(I), chkHotPixel.Checked, CInt(txtBinning.Text))
            GetImageStats(AstIm(I), PL(I))

            lblStatus2.Text = "Matching to Reference"
            Application.DoEvents()
            ' AlignImages fills the match members, count, transform and fit error in PL(I); its
            ' Boolean result decides whether the image is processed further.
            PL(I).IsMatched = AlignImages(RefPlateList.Plate, RefPlateList.NumPlate, PL(I).Plate, PL(I).NumPlate, PL(I).MatchMember, PL(I).NumMatched, PL(I).Xform, PL(I).FitError)

            If PL(I).IsMatched Then
                Put("Image: " & I + 1 & "  Ext = " & PL(I).NumPlate & "  Match = " & PL(I).NumMatched & "  Scale = " & Math.Round(PL(I).Xform.Alfa, 4) & "  Rot = " & Math.Round(PL(I).Xform.Rotation, 2) & "  FitErr = " & Math.Round(PL(I).FitError, 3) & "  BGN = " & Math.Round(PL(I).BGNoise, 2) & "  JD = " & AstIm(I).JD)
            Else
                Put("Could not match image " & I + 1)
                ' An unmatched image is left untransformed, and the second loop skips it through
                ' the same IsMatched flag.
                Continue For
            End If

            lblStatus2.Text = "Transforming to Reference Frame"
            Application.DoEvents()
            dt.Data = New Single(0 To RefIm.N1, 0 To RefIm.N2) {}
            ' Resamples into a buffer sized to the reference, so each AstIm(I).Data must be at
            ' least RefIm.N1 by RefIm.N2 for the copy below.
            TransformImage(AstIm(I), dt, RefIm.N1, 0, RefIm.N2, PL(I).Xform, False)
            For X1 = 0 To RefIm.N1 - 1
                For X2 = 0 To RefIm.N2 - 1
                    ' Any value outside the open range -1e-10 to 1e10, including every negative
                    ' one, is replaced by that image's average background.
                    If dt.Data(X1, X2) > -1.0E-10 And dt.Data(X1, X2) < 1.0E+10 Then
                        AstIm(I).Data(X1, X2) = dt.Data(X1, X2)
                    Else
                        AstIm(I).Data(X1, X2) = CSng(PL(I).AveBG)
                    End If
                Next
            Next
        Next

        'Create smoothing filter, Gaussian

        lblStatus1.Text = "Creating LP Filter "
        Application.DoEvents()
        NX = RefIm.N1
        NY = RefIm.N2
        Nmax = Math.Max(NX, NY)
        ' M sets the 2^M by 2^M FFT grid, derived from the larger reference dimension; the same M
        ' is used for the filter and for every image's transform.
        M = GetM(Nmax)
        CreateGaussianFilter(M, CDbl(txtFilRad.Text), C)

        SatLimit = CDbl(txtSat.Text)

        For I = 0 To NumFiles - 1
            lblStatus1.Text = "Working on Image " & I + 1 & " of " & NumFiles
            Application.DoEvents()

            If Not PL(I).IsMatched Then Continue For
            lblStatus2.Text = "Calculating Scaling"
            Application.DoEvents()
            ' Gets gain and offset so that FScale*image+FOffset best matches the reference over
            ' unsaturated pixels; the difference below is then about zero except where the two
            ' images really differ.
            FindScaling(SatLimit, AstIm(I), RefIm, FScale, FOffset)
            Put("Image: " & I & "  ScaleFactor = " & Math.Round(FScale, 4) & "  Offset = " & Math.Round(FOffset, 4))

            lblStatus2.Text = "Scaling and Subtracting"
            Application.DoEvents()
            For X1 = 0 To RefIm.N1 - 1
                For X2 = 0 To RefIm.N2 - 1
                    AstIm(I).Data(X1, X2) = CSng(FScale * AstIm(I).Data(X1, X2) + FOffset - RefIm.Data(X1, X2))
                Next
            Next
            lblStatus2.Text = "Taking FFT"
            Application.DoEvents()

            Dim CData(,) As Vect2
            ReDim CData(0 To 1, 0 To 1)
            FFTOfImage(AstIm(I), CData, M)

            lblStatus2.Text = "Applying LP Filter"
            Application.DoEvents()
            Dim N As Integer = 2 ^ M
            For I1 = 0 To N - 1
                For I2 = 0 To N - 1
                    ' Pointwise product of spectra, which is a convolution of the difference image
                    ' with the Gaussian kernel.
                    CData(I1, I2) = Mult(CData(I1, I2), C(I1, I2))
                Next
            Next

            lblStatus2.Text = "Taking Inverse FFT"
            Application.DoEvents()
            ' Inverse transform in place; only the real part of each value is copied back, over
            ' the image's own extent of the larger grid.
            CFFT2D(False, M, CData)
            For Y = 0 To AstIm(I).N1 - 1
                For X = 0 To AstIm(I).N2 - 1
                    AstIm(I).Data(Y, X) = CData(Y, X).X
                Next
            Next
            Ndatax = N
            Ndatay = N

            ' For example, img1.fit becomes img1_Sub_Fil.FIT in the same folder, replacing any
            ' existing file of that name.
            OutFileName = GetDirectory(ImageFileName(I)) & "\" & GetFileNameNoExtension(ImageFileName(I)) & "_Sub_Fil.FIT"
            Put("Saving: " & OutFileName)

            lblStatus2.Text = "Saving Subtracted, Filtered Image"
            Application.DoEvents()
            WriteFITS(AstIm(I), OutFileName, False)
        Next

        lblStatus1.Text = "Ready..."
        Application.DoEvents()

        lblStatus2.Text = ""
        Application.DoEvents()

    End Sub


    Public Sub CreateGaussianFilter(ByVal M As Integer, ByVal R As Double, ByRef Cdata(,) As Vect2)
        Dim I1, I2 As Integer
        Dim XP, YP As Double
        Dim N, NDiv2 As Integer
        Dim X, Y, D, Denom As Double
        N = 2 ^ M
        ' Indices at or above N/2 wrap to negative offsets so the Gaussian is centred on (0,0)
        ' with periodic edges; for N=8, indices 0 to 7 map to 0,1,2,3,-4,-3,-2,-1.
        NDiv2 = N / 2
        ReDim Cdata(0 To N, 0 To N)
        For I1 = 0 To N - 1
            If I1 >= NDiv2 Then
                XP = I1 - N
            Else
                XP = I1
            End If
            For I2 = 0 To N - 1
                If I2 >= NDiv2 Then
                    YP = I2 - N
                Else
                    YP = I2
                End If
                D = XP * XP + YP * YP
                ' R acts as the Gaussian sigma in pixels; for R=2, offset (1,1) gets exp(-2/8),
                ' about 0.78.
                Y = Math.Exp(-D / (2.0R * R * R))
                Denom += Y
                Cdata(I1, I2).X = Y
                Cdata(I1, I2).Y = 0.0
            Next
        Next
        ' normalize
        For I1 = 0 To N - 1
            For I2 = 0 To N - 1
                ' Scales the kernel so its values sum to N*N instead of 1.
                Cdata(I1, I2).X = N * N * Cdata(I1, I2).X / Denom
            Next
        Next
        ' Forward transform in place, so Process can multiply each image's spectrum by Cdata
        ' directly.
        CFFT2D(True, M, Cdata) ' take FFT so it doesn't need to be done later
    End Sub

    Public Sub FindScaling(ByVal Sat As Double, ByVal Im As ImageType, ByVal Ref As ImageType, ByRef A As Double, ByRef B As Double)
        Dim X1 As Integer
        Dim X2 As Integer
        Dim N As Double
        Dim Sxx As Double
        Dim Sx As Double
        Dim Sy As Double
        Dim Sxy As Double
        Dim Denom As Double

        For X1 = 0 To Ref.N1 - 1
            For X2 = 0 To Ref.N2 - 1
                ' Unweighted least squares of reference (y) on image (x), with a pixel counted
                ' only when both values are below Sat. The loops use the reference size, so Im
                ' must be at least as large.
                If Im.Data(X1, X2) < Sat And Ref.Data(X1, X2) < Sat Then
                    N = N + 1.0R
                    Sx = Sx + Im.Data(X1, X2)
                    Sy = Sy + Ref.Data(X1, X2)
                    Sxx = Sxx + Im.Data(X1, X2) * Im.Data(X1, X2)
                    Sxy = Sxy + Im.Data(X1, X2) * Ref.Data(X1, X2)
                End If
            Next
        Next
        ' If no pixel qualifies, or all counted image values are equal, Denom is 0 and Double
        ' division gives infinity or NaN. For example, Im = 2*Ref+10 gives A=0.5 and B=-5.
        Denom = N * Sxx - Sx * Sx
        A = (N * Sxy - Sy * Sx) / Denom
        B = (Sy * Sxx - Sxy * Sx) / Denom
    End Sub

    Public Sub BinImage(ByRef Im As ImageType, ByVal Bin As Integer)
        Dim I2 As Integer
        Dim X, Y As Integer
        Dim Xmax, Ymax As Integer
        Dim BinnedData(1, 1) As Double
        Dim S As Double

        X = Im.N1
        Y = Im.N2
        ' Integer division drops any trailing partial block; for example, 1001 columns with Bin 2
        ' give 500 binned columns.
        Xmax = X \ Bin
        If (Xmax * Bin) > X Then
            Xmax -= 1
        End If
        Ymax = Y \ Bin
        If (Ymax * Bin) > Y Then
            Ymax -= 1
        End If
        ReDim BinnedData(Xmax, Ymax)
        For I1 = 0 To Xmax - 1
            For I2 = 0 To Ymax - 1
                S = 0
                For J1 = 0 To Bin - 1
                    For J2 = 0 To Bin - 1
                        S += Im.Data(I1 * Bin + J1, I2 * Bin + J2)
                    Next
                Next
                ' Each binned pixel is the mean of its Bin by Bin block; for example, 10, 12, 14
                ' and 16 give 13.
                S /= (Bin * Bin)
                BinnedData(I1, I2) = S
            Next
        Next
        ' The data array is replaced and N1 and N2 are set to the binned size, which later star
        ' extraction and transforms rely on.
        ReDim Im.Data(0 To Xmax, 0 To Ymax)
        Im.N1 = Xmax
        Im.N2 = Ymax
        For I1 = 0 To Xmax - 1
            For I2 = 0 To Ymax - 1
                Im.Data(I1, I2) = BinnedData(I1, I2)
            Next
        Next
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        ' Runs the whole pipeline synchronously on the UI thread, with status kept current through
        ' DoEvents.
        Process()
    End Sub

End Class
