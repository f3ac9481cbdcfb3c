''' <summary>
''' Compares the star at a chosen position of the shown image with a model of the optics in Config.
''' The model PSF is made from Zernike terms (ComplexLib.MakePSFfromZernikes) for the aperture
''' Diam [mm] with its central obstruction CO [percent of the diameter] at the wavelength Lambda
''' [microns], sampled at the pixel PixSize [microns] of the focal length FocalLength [mm] and
''' blurred by the Seeing [FWHM, arcsec]. Its one term is the defocus of the shown image when that
''' belongs to a focus run: its focus position less the best focus, times FocusSF [microns per
''' focuser unit]. Star and model are each fitted with Zernike terms (MathLib.ZernikeFit) over the
''' same disk, so the terms in which the star departs from the model show its aberrations.
''' </summary>
Public Class fAberrationAnalysis

    Private Const B As Integer = 33           ' Side of the star and model boxes, odd so the star is centred [pixels]
    Private Const NumZern As Integer = 9      ' Zernike terms 0 to 8 are fitted
    Private ReadOnly ZernName() As String = {"Piston", "Tilt X", "Tilt Y", "Focus", "Astig 0", "Astig 45", "Coma X", "Coma Y", "Spherical"}

    Public StarX, StarY As Double             ' Position of the star analysed [image pixels]
    Private HaveStar As Boolean

    Public Sub SelectImage(ByVal ICen As Double, ByVal JCen As Double)

        StarX = ICen : StarY = JCen : HaveStar = True
        Show()
        AnalyzeStar()

    End Sub

    Public Sub AnalyzeStar()

        Dim Star(B - 1, B - 1), Model(B - 1, B - 1), ZStar(NumZern), ZModel(NumZern) As Double
        Dim X0, Y0, Xc, Yc, Xm, Ym, Thr, DStar, DModel, Dz, ArcsecPerPix As Double
        Dim Im As ImageLib.ImageType

        If fMain.ImageNum < 0 Then Exit Sub
        Im = fMain.ImageData(fMain.ImageNum)
        lblDiam.Text = "" : lblModelDiam.Text = "" : lblDefocus.Text = "" : lstTerms.Items.Clear()
        picStar.Image = Nothing : picModel.Image = Nothing

        ' Cut the star out, twice, so the second box is centred on the star
        For Pass = 1 To 2
            X0 = Math.Round(StarX) - B \ 2 : Y0 = Math.Round(StarY) - B \ 2
            If X0 < 0 Or Y0 < 0 Or X0 + B > Im.N1 Or Y0 + B > Im.N2 Then
                lblStar.Text = "Too near the edge" : Exit Sub
            End If
            For i = 0 To B - 1
                For j = 0 To B - 1
                    Star(i, j) = Im.Data(X0 + i, Y0 + j)
                Next j
            Next i
            SubtractSky(Star, Thr)
            If Not Measure(Star, Thr, Xc, Yc, DStar) Then
                lblStar.Text = "No star here" : Exit Sub
            End If
            StarX = X0 + Xc : StarY = Y0 + Yc
        Next Pass

        ' The defocus of the shown image when it belongs to a focus run
        Dz = 0
        For Each F In Application.OpenForms.OfType(Of fFocusRun)()
            If F.HaveGraph Then Dz = (F.FocusPos(fMain.ImageNum) - F.BestFocusPos) * Config.FocusSF
        Next F

        ' The model, measured with the same share of its peak as the star's threshold
        MakeModel(Dz, Model)
        Measure(Model, Thr / MaxOf(Star) * MaxOf(Model), Xm, Ym, DModel)

        ' Zernike terms of both over the same disk
        Dim R As Double = Math.Max(3, Math.Min(2 * DStar, B / 2 - 1))
        FitTerms(Star, Xc, Yc, R, ZStar)
        FitTerms(Model, Xm, Ym, R, ZModel)

        ' Show the results
        ArcsecPerPix = 206.265 * Config.PixSize / Config.FocalLength
        lblStar.Text = Math.Round(StarX, 1) & ", " & Math.Round(StarY, 1) & "  (image " & fMain.ImageNum + 1 & ")"
        lblDiam.Text = Math.Round(DStar, 2) & " px,  " & Math.Round(DStar * ArcsecPerPix, 2) & " arcsec"
        lblModelDiam.Text = Math.Round(DModel, 2) & " px,  " & Math.Round(DModel * ArcsecPerPix, 2) & " arcsec"
        lblDefocus.Text = Math.Round(Dz, 1)
        lstTerms.Items.Add(String.Format("{0,-10}{1,10}{2,10}", "Term", "Star", "Model"))
        For k = 0 To NumZern - 1
            lstTerms.Items.Add(String.Format("{0,-10}{1,10:F4}{2,10:F4}", ZernName(k), ZStar(k), ZModel(k)))
        Next k
        DrawBox(picStar, Star)
        DrawBox(picModel, Model)

    End Sub

    Private Sub SubtractSky(V(,) As Double, ByRef Thr As Double)
        ' The sky is the median of the box's edge; the threshold, 2.5 times the edge's RMS about it,
        ' is the star extraction's.

        Dim Edge As New List(Of Double)
        Dim Sky, Sum As Double
        For i = 0 To B - 1
            Edge.Add(V(i, 0)) : Edge.Add(V(i, B - 1))
            If i > 0 And i < B - 1 Then Edge.Add(V(0, i)) : Edge.Add(V(B - 1, i))
        Next i
        Edge.Sort() : Sky = Edge(Edge.Count \ 2)
        For Each E In Edge
            Sum += (E - Sky) ^ 2
        Next E
        Thr = 2.5 * Math.Sqrt(Sum / Edge.Count)
        For i = 0 To B - 1
            For j = 0 To B - 1
                V(i, j) -= Sky
            Next j
        Next i

    End Sub

    Private Function Measure(V(,) As Double, Thr As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef D As Double) As Boolean
        ' Centroid and RMS diameter (twice the RMS, as in fFocusRun) of the brightest region above
        ' Thr, as the star extraction measures them; False when the extraction would not take it
        ' for a star (too few pixels or too low a signal to noise)

        Dim A(B - 1, B - 1) As Single
        Dim Reg(,) As Integer = Nothing
        Dim Stats() As RegionStatsType = Nothing
        Dim NumReg, k As Integer
        For i = 0 To B - 1
            For j = 0 To B - 1
                A(i, j) = V(i, j)
            Next j
        Next i
        FindRegions(A, Thr, Reg, NumReg)
        If NumReg = 0 Then Return False
        RegionStats(A, Reg, NumReg, Stats)
        k = 1
        For n = 2 To NumReg
            If Stats(n).Total > Stats(k).Total Then k = n
        Next n
        With Stats(k)
            If .NumPix < MinStarSizePixels Or .Total / (Math.Sqrt(.NumPix) * Thr / 2.5) <= MinSNR Then Return False
            Xc = .Xcen : Yc = .Ycen : D = 2 * .RMS
        End With
        Return True

    End Function

    Private Sub FitTerms(V(,) As Double, Xc As Double, Yc As Double, R As Double, ByRef Z() As Double)
        ' Fits the light within R of (Xc, Yc), in units of its mean, on the unit disk

        Dim P(B * B) As Vect3
        Dim n As Integer
        Dim S As Double
        For i = 0 To B - 1
            For j = 0 To B - 1
                If (i - Xc) ^ 2 + (j - Yc) ^ 2 <= R ^ 2 Then
                    P(n).X = (i - Xc) / R : P(n).Y = (j - Yc) / R : P(n).Z = V(i, j) : S += V(i, j) : n += 1
                End If
            Next j
        Next i
        For k = 0 To n - 1
            P(k).Z *= n / S
        Next k
        ZernikeFit(P, n, Z, NumZern)

    End Sub

    Private Sub MakeModel(Dz As Double, ByRef Model(,) As Double)
        ' The PSF of the optics with the defocus Dz [microns], binned into B x B pixels with its
        ' centre in pixel B \ 2, then blurred by the seeing.

        Const M As Integer = 9
        Dim N As Integer = 2 ^ M
        Dim PSF(,) As Double = Nothing
        Dim Z(3) As Double
        Dim q, Rap, FNum, Sig, Sum As Double
        Dim s, i0, j0 As Integer

        ' q is the pixel in units of Lambda / Diam. Each pixel takes s x s samples, enough that the
        ' pupil (radius Rap samples) fills no more than half the grid when the box allows it.
        q = Config.PixSize * Config.Diam / (Config.FocalLength * Config.Lambda)
        s = Math.Max(1, Math.Min(CInt(Math.Ceiling(2 * q)), N \ B))
        Rap = N * q / (2 * s)

        ' The Focus term, in waves, of a focal shift Dz at the focal ratio FNum
        FNum = Config.FocalLength / Config.Diam
        Z(3) = Dz / (16 * FNum ^ 2) / Config.Lambda
        MakePSFfromZernikes(Rap, Rap * Config.CO / 100, Z, 3, M, PSF)

        For u = 0 To B - 1
            For v = 0 To B - 1
                i0 = N \ 2 + (u - B \ 2) * s - s \ 2 : j0 = N \ 2 + (v - B \ 2) * s - s \ 2
                Model(u, v) = 0
                For i = i0 To i0 + s - 1
                    For j = j0 To j0 + s - 1
                        Model(u, v) += PSF(i, j)
                    Next j
                Next i
            Next v
        Next u

        ' Seeing: a Gaussian of FWHM Seeing, along x and then along y
        Sig = Config.Seeing / 2.3548 / (206.265 * Config.PixSize / Config.FocalLength)
        If Sig < 0.05 Then Exit Sub
        Dim K As Integer = CInt(3 * Sig) + 1
        Dim G(2 * K), T(B - 1, B - 1) As Double
        For i = -K To K
            G(i + K) = Math.Exp(-i * i / (2 * Sig ^ 2))
        Next i
        For Pass = 1 To 2
            For u = 0 To B - 1
                For v = 0 To B - 1
                    Sum = 0
                    For i = -K To K
                        If u + i >= 0 And u + i < B Then Sum += G(i + K) * Model(u + i, v)
                    Next i
                    T(v, u) = Sum
                Next v
            Next u
            ' T holds the result transposed, so the second pass runs along y
            Array.Copy(T, Model, B * B)
        Next Pass

    End Sub

    Private Function MaxOf(V(,) As Double) As Double
        Dim Min, Max As Double
        MathLib.MinMax(V, B, Min, Max)
        Return Max
    End Function

    Private Sub DrawBox(pic As PictureBox, V(,) As Double)
        ' Draws the box in grey from 0 to its peak, one block per pixel

        Dim g As New GraphicsLib(pic)
        Dim z As Integer = Math.Max(1, pic.Width \ B)
        Dim Peak As Double = MaxOf(V)
        Dim c As Byte
        For i = 0 To B - 1
            For j = 0 To B - 1
                c = CByte(255 * Math.Min(1, Math.Max(0, V(i, j) / Peak)))
                g.DrawBaseRect(i * z, j * z, (i + 1) * z - 1, (j + 1) * z - 1, c, c, c)
            Next j
        Next i
        g.LoadBaseImage()

    End Sub

    Public Sub New()

        Dim WidScn, HgtScn As Double

        InitializeComponent()

        ' Get the screen resolution
        WidScn = Screen.PrimaryScreen.WorkingArea.Width : HgtScn = Screen.PrimaryScreen.WorkingArea.Height

        Owner = fMain : MinimizeBox = False : MaximizeBox = False
        ' Set to last config location
        If Config.AbAnaLeft + Width <= WidScn And Config.AbAnaTop + Height <= HgtScn Then
            Top = Config.AbAnaTop : Left = Config.AbAnaLeft
        Else
            Top = 30 : Left = 30
        End If

    End Sub

    Private Sub fAberrationAnalysis_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Shown without a position: the brightest star of the shown image that is neither saturated
        ' nor elongated (the stars fFocusRun measures)
        If HaveStar Or fMain.ImageNum < 0 Then Exit Sub
        With fMain.Extracted(fMain.ImageNum)
            For k = 0 To .NumPlate - 1
                If .Plate(k).Max < 0.9 * Saturation And .Plate(k).AR > 0 And .Plate(k).AR < 2 Then
                    StarX = .Plate(k).Xcen : StarY = .Plate(k).Ycen : HaveStar = True
                    AnalyzeStar() : Exit Sub
                End If
            Next k
        End With
        lblStar.Text = "No star extracted"

    End Sub

    Private Sub fAberrationAnalysis_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Config.AbAnaTop = Top : Config.AbAnaLeft = Left

    End Sub

End Class
