' Measures stars in an image and converts between plate pixel coordinates, tangent-plane
' coordinates and J2000 sky positions. ExtractStars runs the whole pipeline: it thresholds a
' median-filtered copy of the image into regions, filters and sorts them, calls AperturePhotometry
' on each survivor, then removes faint stars and near-duplicates. AperturePhotometryAuto wraps
' AperturePhotometry and re-runs it with an aperture scaled to the measured RMS size. The
' transform routines share one convention: for a 9-coefficient TransformType, plate coordinates
' are divided by half the image diagonal before the polynomial surfaces are evaluated, and
' multiplied by it on the way back.
Option Strict On

Partial Public Class MatchLib


    '''<summary>Perform aperture photometry on a star</summary>
    Public Shared Sub AperturePhotometry(ByVal X As Double, ByVal Y As Double, ByVal ApRad As Double, ByVal BGRad0 As Double, ByVal BGRad1 As Double, ByVal ImData As ImageLib.ImageType, ByRef Stats As StarStatsType, Optional ByVal RemoveBGGrad As Boolean = False)
        ' Bounds of the square box around (X, Y); it is re-derived before each pass and clipped to
        ' 0..N-1. Example: X=10.3, radius 5 gives Round(4.8)=5 and Round(15.8)=16.
        Dim x1st, x2nd, y1st, y2nd As Integer
        Dim i, j, s As Integer
        Dim Rad, Rad2, Pixel, Sum, Sum2, BGAve, BGSig As Double
        Dim x0, y0, Avex, Avey, xy As Double
        Dim VarX, VarY, VarX2, VarY2, Theta, U2, V2, AR As Double
        Dim X2, Y2, Xy2, R2x, R2y As Double
        Dim x1, y1, Nbg As Integer
        ' Fixed-size buffers for the annulus pixels used in the background gradient fit; they are
        ' filled only when RemoveBGGrad is set.
        Dim Xtemp(10000), Ytemp(10000), BGData(10000) As Double
        Dim BGpoly(10) As Double
        Dim numDataPts As Integer

        x0 = X
        y0 = Y

        x1 = ImData.N1
        y1 = ImData.N2

        If Math.Round(x0 - (BGRad1 + 0.5)) < 0 Then x1st = 0 Else x1st = CInt(Math.Round(x0 - (BGRad1 + 0.5)))
        If Math.Round(x0 + (BGRad1 + 0.5)) > x1 - 1 Then x2nd = x1 - 1 Else x2nd = CInt(Math.Round(x0 + (BGRad1 + 0.5)))
        If Math.Round(y0 - (BGRad1 + 0.5)) < 0 Then y1st = 0 Else y1st = CInt(Math.Round(y0 - (BGRad1 + 0.5)))
        If Math.Round(y0 + (BGRad1 + 0.5)) > y1 - 1 Then y2nd = y1 - 1 Else y2nd = CInt(Math.Round(y0 + (BGRad1 + 0.5)))

        'Determine the background
        Nbg = 0
        Sum = 0
        Sum2 = 0
        Avex = 0
        Avey = 0
        ' First pass: the background is the mean and spread of the pixels whose distance from (X,
        ' Y) lies in the annulus (BGRad0, BGRad1].
        For i = x1st To x2nd
            For j = y1st To y2nd
                Rad = Math.Sqrt((x0 - i) ^ 2 + (y0 - j) ^ 2)
                If Rad <= BGRad1 And Rad > BGRad0 Then
                    Pixel = ImData.Data(i, j)

                    Nbg = Nbg + 1
                    Sum = Sum + Pixel
                    Sum2 = Sum2 + (Pixel ^ 2)

                    If RemoveBGGrad Then
                        Xtemp(numDataPts) = i
                        Ytemp(numDataPts) = j
                        BGData(numDataPts) = Pixel
                        numDataPts = numDataPts + 1
                    End If
                End If
            Next
        Next
        ' If no pixel falls inside the annulus, Nbg is 0 and these divisions give NaN. BGSig is
        ' the population standard deviation, sqrt(E[p²] − mean²), floored at 0 against rounding.
        BGAve = Sum / Nbg
        BGSig = Math.Sqrt(Math.Max(0, Sum2 / Nbg - BGAve ^ 2))

        Stats.BGAve = BGAve
        Stats.BGSig = BGSig

        If RemoveBGGrad Then
            ' Fits a second-order two-variable polynomial to the annulus pixels, so later passes
            ' can subtract a tilted background surface instead of the flat BGAve.
            MathLib.BiPolyFit(Xtemp, Ytemp, BGData, numDataPts, BGpoly, 2)
        End If

        'Centroid the star
        If Math.Round(x0 - (ApRad + 0.5)) < 0 Then x1st = 0 Else x1st = CInt(Math.Round(x0 - (ApRad + 0.5)))
        If Math.Round(x0 + (ApRad + 0.5)) > x1 - 1 Then x2nd = x1 - 1 Else x2nd = CInt(Math.Round(x0 + (ApRad + 0.5)))
        If Math.Round(y0 - (ApRad + 0.5)) < 0 Then y1st = 0 Else y1st = CInt(Math.Round(y0 - (ApRad + 0.5)))
        If Math.Round(y0 + (ApRad + 0.5)) > y1 - 1 Then y2nd = y1 - 1 Else y2nd = CInt(Math.Round(y0 + (ApRad + 0.5)))

        Sum = 0
        Avex = 0
        Avey = 0


        ' Second pass: an intensity-weighted centroid of the background-subtracted pixels within
        ' ApRad of the input position. The later passes use the centroid this pass produces.
        For i = x1st To x2nd
            For j = y1st To y2nd
                Rad = Math.Sqrt((x0 - i) ^ 2 + (y0 - j) ^ 2)
                If Rad <= ApRad Then
                    Pixel = ImData.Data(i, j)
                    If RemoveBGGrad Then
                        Pixel = Pixel - MathLib.BipolySurface(BGpoly, 2, i, j)
                    Else
                        Pixel = Pixel - BGAve
                    End If

                    Sum = Sum + Pixel
                    Avex = Avex + (Pixel * i)
                    Avey = Avey + (Pixel * j)
                End If
            Next
        Next
        ' A non-positive net flux gives no usable centroid, so the position falls to (0, 0) and is
        ' then clamped into the image range.
        If Sum > 0 Then
            x0 = Avex / Sum
            y0 = Avey / Sum
        Else
            x0 = 0
            y0 = 0
        End If

        If x0 > x1 Then x0 = x1
        If y0 > y1 Then y0 = y1
        If x0 < 0 Then x0 = 0
        If y0 < 0 Then y0 = 0

        Stats.Xcen = x0
        Stats.Ycen = y0

        'Calculate sums and peak
        Stats.Total = Sum
        Nbg = 0
        Sum = 0
        VarX = 0
        VarY = 0
        xy = 0
        X2 = 0
        Y2 = 0
        Xy2 = 0
        VarX2 = 0
        VarY2 = 0
        Dim Max As Double = 0
        ' Third pass around the refined centroid. It takes the raw peak value, before background
        ' subtraction and across all planes when there are several, and accumulates flux-weighted
        ' second moments plus third-order radial terms.
        For i = x1st To x2nd
            For j = y1st To y2nd
                Rad = Math.Sqrt((x0 - i) ^ 2 + (y0 - j) ^ 2)
                If Rad <= ApRad Then
                    Pixel = ImData.Data(i, j)

                    If ImData.N3 < 2 Then
                        Max = Math.Max(Max, Pixel)
                    Else
                        For s = 0 To ImData.N3 - 1
                            Max = Math.Max(Max, ImData.DataMP(i, j, s))
                        Next
                    End If

                    If RemoveBGGrad Then
                        Pixel = Pixel - MathLib.BipolySurface(BGpoly, 2, i, j)
                    Else
                        Pixel = Pixel - BGAve
                    End If

                    Sum = Sum + Pixel
                    VarX = VarX + (Pixel * (i - x0) ^ 2)
                    VarY = VarY + (Pixel * (j - y0) ^ 2)
                    xy = xy + (Pixel * (i - x0) * (j - y0))
                    VarX2 = VarX2 + (Pixel * (i - x0) * ((i - x0) ^ 2 + (j - y0) ^ 2))
                    VarY2 = VarY2 + (Pixel * (j - y0) * ((i - x0) ^ 2 + (j - y0) ^ 2))
                    Nbg = Nbg + 1
                End If
            Next
        Next

        ' The moments are normalised by the net flux. R2x and R2y are further divided by
        ' (X2+Y2)^1.5 so they do not depend on scale; if the flux is not positive they all stay 0.
        If Sum > 0 Then
            X2 = VarX / Sum
            Y2 = VarY / Sum
            Xy2 = xy / Sum
            R2x = VarX2 / Sum
            R2y = VarY2 / Sum
            If X2 + Y2 > 0 Then
                R2x = R2x / (X2 + Y2) ^ (1.5)
                R2y = R2y / (X2 + Y2) ^ (1.5)
            Else
                R2x = 0
                R2y = 0
            End If
        End If

        If X2 + Y2 > 0 Then
            ' RMS is the mean per-axis spread. Example: X2=Y2=4 gives sqrt(8/2)=2 pixels.
            Stats.RMS = Math.Sqrt((X2 + Y2) / 2)
        Else
            Stats.RMS = 0
        End If

        If Nbg <= 0 Or BGSig <= 0 Then
            Stats.SNR = 0
        Else
            ' SNR is flux over the noise summed across the aperture pixels. Example: Total=1000,
            ' 25 pixels, BGSig=10 gives 1000/(5·10)=20.
            Stats.SNR = Stats.Total / (Math.Sqrt(Nbg) * BGSig)
        End If

        ' A perfectly flat background overrides the 0 set above with a fixed SNR of 100.
        If BGSig = 0 Then Stats.SNR = 100

        'Global ellipse parameters
        Theta = (Math.Atan2(2 * Xy2, X2 - Y2)) / 2
        U2 = X2 * Math.Cos(Theta) ^ 2 + Y2 * Math.Sin(Theta) ^ 2 + 2 * Xy2 * Math.Sin(Theta) * Math.Cos(Theta)
        V2 = Y2 * Math.Cos(Theta) ^ 2 + X2 * Math.Sin(Theta) ^ 2 - 2 * Xy2 * Math.Sin(Theta) * Math.Cos(Theta)
        If U2 > 0 And V2 > 0 Then AR = Math.Sqrt(U2 / V2) Else AR = 0

        Stats.AR = AR
        Stats.Theta = Theta
        Stats.U2 = U2
        Stats.V2 = V2
        Stats.X2 = X2
        Stats.Y2 = Y2
        Stats.Xy = Xy2
        Stats.R2x = R2x
        Stats.R2y = R2y
        Stats.Max = Max

        'Find the FWHM

        If Math.Round(x0 - (ApRad + 0.5)) < 0 Then x1st = 0 Else x1st = CInt(Math.Round(x0 - (ApRad + 0.5)))
        If Math.Round(x0 + (ApRad + 0.5)) > x1 - 1 Then x2nd = x1 - 1 Else x2nd = CInt(Math.Round(x0 + (ApRad + 0.5)))
        If Math.Round(y0 - (ApRad + 0.5)) < 0 Then y1st = 0 Else y1st = CInt(Math.Round(y0 - (ApRad + 0.5)))
        If Math.Round(y0 + (ApRad + 0.5)) > y1 - 1 Then y2nd = y1 - 1 Else y2nd = CInt(Math.Round(y0 + (ApRad + 0.5)))

        Dim alpha, beta, gamma As Double

        'Assume a gaussian profile
        Sum = 0
        Avex = 0
        Avey = 0
        Nbg = 0

        ' Sums for a least-squares line of y=ln(pixel) against x=r²: Sum=Σx, Avex=Σy, Sum2W=Σxy
        ' and Sumx2W=Σx², over Nbg points.
        Dim Sumx2W As Double = 0
        Dim Sum2W As Double = 0

        For i = x1st To x2nd
            For j = y1st To y2nd
                Rad2 = (x0 - i) ^ 2 + (y0 - j) ^ 2
                Rad = Math.Sqrt(Rad2)
                If Rad <= ApRad Then
                    Pixel = ImData.Data(i, j)

                    If RemoveBGGrad Then
                        Pixel = Pixel - MathLib.BipolySurface(BGpoly, 2, i, j)
                    Else
                        Pixel = Pixel - BGAve
                    End If

                    ' Only pixels above 10% of the background-subtracted peak go into the fit,
                    ' which keeps the logarithm away from zero and negative values and from noisy
                    ' wings.
                    If Pixel > 0.1 * (Max - BGAve) Then
                        Pixel = Math.Log(Pixel)

                        Nbg = Nbg + 1
                        Avex = Avex + Pixel
                        Sum = Sum + Rad2
                        Sumx2W = Sumx2W + (Rad2 * Rad2)
                        Sum2W = Sum2W + (Pixel * Rad2)

                    End If
                End If
            Next
        Next

        alpha = 0
        gamma = (Sum * Sum - Nbg * Sumx2W)
        ' Slope = (ΣxΣy − nΣxy)/((Σx)² − nΣx²). For a Gaussian, ln I = ln A − r²/(2σ²), so the
        ' slope equals −1/(2σ²).
        If gamma <> 0 Then alpha = (Sum * Avex - Nbg * Sum2W) / gamma

        Dim w As Double = 0
        ' Only a negative slope (falling profile) yields a width. Otherwise w stays 0 and
        ' FWHMGauss is 0. The factor 2.35 converts sigma to full width at half maximum.
        If alpha < 0 Then w = Math.Sqrt(-1 / (2 * alpha))

        Stats.FWHMGauss = 2.35 * w

        'Assume a Moffat profile
        Dim beta0, p0, w0, alpha0 As Double

        ' The Moffat power is fixed at 2.5, so p0=0.4. For I=Max·(1+r²/w²)^−β, (Max/I)^(1/β) = 1 +
        ' r²/w², which is linear in r².
        beta0 = 2.5
        p0 = 1 / beta0

        Sum = 0
        Avex = 0
        Avey = 0
        Nbg = 0

        Sum2W = 0
        Sumx2W = 0

        For i = x1st To x2nd
            For j = y1st To y2nd
                Rad2 = (x0 - i) ^ 2 + (y0 - j) ^ 2
                Rad = Math.Sqrt(Rad2)
                If Rad <= ApRad Then
                    Pixel = ImData.Data(i, j)

                    If RemoveBGGrad Then
                        Pixel = Pixel - MathLib.BipolySurface(BGpoly, 2, i, j)
                    Else
                        Pixel = Pixel - BGAve
                    End If
                    ' Besides the 10%-of-peak cut, pixels must also exceed 3 background sigmas
                    ' before they enter the linear fit.
                    If Pixel > 0.1 * (Max - BGAve) And Pixel > 3 * BGSig Then
                        Pixel = ((Max / Pixel) ^ p0)

                        Nbg = Nbg + 1
                        Avex = Avex + Pixel
                        Sum = Sum + Rad2
                        Sumx2W = Sumx2W + (Rad2 * Rad2)
                        Sum2W = Sum2W + (Pixel * Rad2)

                    End If
                End If
            Next
        Next

        beta = 0
        gamma = (Sum * Sum - Nbg * Sumx2W)
        If gamma <> 0 Then beta = (Sum * Avex - Nbg * Sum2W) / gamma

        ' The intercept alpha0 should be near 1. Dividing the slope by it turns the slope into
        ' 1/w², so w0 = 1/sqrt(beta), and FWHM = 2·w0·sqrt(2^(1/β) − 1).
        If Nbg > 0 Then alpha0 = (Avex - beta * Sum) / Nbg
        If alpha0 <> 0 Then
            beta = beta / alpha0
            alpha0 = 1
        End If
        w0 = 0
        If beta > 0 Then w0 = (1 / beta) ^ 0.5
        Stats.FWHMmoff = w0 * 2 * (2 ^ p0 - 1) ^ 0.5

    End Sub

    ''' <summary>
    ''' Runs photometry with a caller-given aperture, then repeatedly resizes the aperture to 3×RMS
    ''' (clamped to 2.5..300 pixels, annulus starting 2.5 beyond it and 2.5 wide) until RMS changes
    ''' by no more than 0.1, six refinements are done, or SNR drops below 3. Example: RMS=2 gives
    ''' ApRad=6, BGRad0=8.5, BGRad1=11. The final radii are returned through the ByRef arguments.
    ''' Each call starts from the same X, Y, so centroid refinement happens only inside
    ''' AperturePhotometry.
    ''' </summary>
    Public Shared Sub AperturePhotometryAuto(ByVal X As Double, ByVal Y As Double, ByRef ApRad As Double, ByRef BGRad0 As Double, ByRef BGRad1 As Double, ByVal ImData As ImageLib.ImageType, ByRef Stats As StarStatsType, Optional ByVal RemoveBGGrad As Boolean = False)

        Dim NumStepsFromCentroid As Integer
        Dim LastCentroid As Double
        Dim CentroidChange As Double

        BGRad0 = ApRad + 2.5
        BGRad1 = BGRad0 + 2.5

        AperturePhotometry(X, Y, ApRad, BGRad0, BGRad1, ImData, Stats)

        ' A very compact or very faint first measurement is accepted as-is without refinement.
        If Stats.RMS <= 0.5 Or Stats.SNR < 2 Then Exit Sub

        CentroidChange = 1
        Do While CentroidChange > 0.1 And NumStepsFromCentroid < 6 And Stats.SNR >= 3
            ApRad = Stats.RMS * 3
            If ApRad < 2.5 Then ApRad = 2.5
            If ApRad > 300 Then ApRad = 300
            BGRad0 = ApRad + 2.5
            BGRad1 = BGRad0 + 2.5
            ' LastCentroid holds the previous RMS size, and convergence is judged on the change in
            ' RMS.
            LastCentroid = Stats.RMS
            AperturePhotometry(X, Y, ApRad, BGRad0, BGRad1, ImData, Stats, RemoveBGGrad)
            CentroidChange = Math.Abs(Stats.RMS - LastCentroid)
            NumStepsFromCentroid += 1
        Loop

    End Sub

    ''' <summary>
    ''' Maps a plate position to J2000 through a tangent projection centred on the transform's
    ''' RACen/DecCen at scale 1.
    ''' </summary>
    Public Shared Sub TransformPlateToJ2000(ByVal Xform As TransformType, ByVal X As Double, ByVal Y As Double, ByRef RA As Double, ByRef Dec As Double)
        Dim Proj As New Projection(True)

        Proj.SetScreen(0, 0, 1)
        Proj.SetProjectionJ2000(Xform.RACen, Xform.DecCen, 0)
        Dim TempX As Double
        Dim TempY As Double
        If Xform.NumCoef = 9 Then
            ' The half-diagonal normalises pixel coordinates before the 9-term polynomials are
            ' evaluated. Example: Px=4000, Py=3000 gives 5000/2=2500, so X=1250 becomes 0.5.
            Dim PlateAve As Double = Math.Sqrt(Xform.Px ^ 2 + Xform.Py ^ 2) / 2
            Dim X0 As Double = X / PlateAve
            Dim Y0 As Double = Y / PlateAve
            TempX = MathLib.BipolySurface(Xform.UCoef, 9, X0, Y0)
            TempY = MathLib.BipolySurface(Xform.VCoef, 9, X0, Y0)
        Else
            TransformCoords(Xform, X, Y, TempX, TempY)  ' Transform to tangent plane coords
        End If

        Proj.ScreenToJ2000(TempX, TempY, RA, Dec)

    End Sub

    ''' <summary>
    ''' Forward polynomial only. It returns False and leaves U and V untouched unless the transform
    ''' has exactly 9 coefficients.
    ''' </summary>
    Public Shared Function TransformFull3rdOrdPlatetoTP(ByVal Xform As TransformType, ByVal X As Double, ByVal Y As Double, ByRef U As Double, ByRef V As Double) As Boolean
        Dim Ave, X0, Y0 As Double

        If Xform.NumCoef <> 9 Then Return False

        Ave = (Math.Sqrt(Xform.Px ^ 2 + Xform.Py ^ 2)) / 2
        X0 = X / Ave
        Y0 = Y / Ave
        U = MathLib.BipolySurface(Xform.UCoef, 9, X0, Y0)
        V = MathLib.BipolySurface(Xform.VCoef, 9, X0, Y0)

        Return True
    End Function

    ''' <summary>
    ''' Inverse of TransformFull3rdOrdPlatetoTP: XCoef/YCoef map tangent-plane coordinates to
    ''' normalised plate coordinates, which are then scaled back by the half-diagonal.
    ''' </summary>
    Public Shared Function TransformFull3rdOrdTPtoPlate(ByVal Xform As TransformType, ByVal U As Double, ByVal V As Double, ByRef X As Double, ByRef Y As Double) As Boolean
        Dim Ave, X0, Y0 As Double

        If Xform.NumCoef <> 9 Then Return False


        Ave = (Math.Sqrt(Xform.Px ^ 2 + Xform.Py ^ 2)) / 2
        X0 = MathLib.BipolySurface(Xform.XCoef, 9, U, V)
        Y0 = MathLib.BipolySurface(Xform.YCoef, 9, U, V)
        X = X0 * Ave
        Y = Y0 * Ave

        Return True
    End Function

    ''' <summary>
    ''' Returns False, leaving X and Y unchanged, when the sky position does not project onto the
    ''' screen.
    ''' </summary>
    Public Shared Function TransformJ2000ToPlate(ByVal Xform As TransformType, ByVal RA As Double, ByVal Dec As Double, ByRef X As Double, ByRef Y As Double) As Boolean
        Dim Proj As New Projection(True)
        Dim TempX, TempY As Double
        Dim ScreenX, ScreenY As Double
        Proj.SetScreen(0, 0, 1)
        Proj.SetProjectionJ2000(Xform.RACen, Xform.DecCen, 0)

        Dim Rval As MathLib.Vect2
        Dim OnScreen As Boolean
        Rval = Proj.J2000ToScreen(RA, Dec, OnScreen)
        ScreenX = Rval.X
        ScreenY = Rval.Y
        If OnScreen Then
            If Xform.NumCoef = 9 Then
                ' Despite its name, this is the same half-diagonal scale that
                ' TransformPlateToJ2000 divides by; multiplying by it here undoes that
                ' normalisation.
                Dim PlateAveMinus1 As Double = Math.Sqrt(Xform.Px ^ 2 + Xform.Py ^ 2) / 2

                TempX = ScreenX
                TempY = ScreenY

                X = MathLib.BipolySurface(Xform.XCoef, 9, TempX, TempY)
                Y = MathLib.BipolySurface(Xform.YCoef, 9, TempX, TempY)

                X = X * PlateAveMinus1
                Y = Y * PlateAveMinus1
            Else
                TransformCoordsInverse(Xform, ScreenX, ScreenY, X, Y)
            End If
        End If
        Return OnScreen
    End Function

    ''' <summary>
    ''' Builds PlateList from the image. It filters and sorts regions, applies two rounds of
    ''' size-based outlier rejection, runs photometry, and removes faint stars and duplicates.
    ''' KillPlateSolve is checked between stages so the run can be aborted.
    ''' </summary>
    Public Shared Sub ExtractStars(ByRef Im As ImageLib.ImageType, ByRef PlateList As PlateListType)
        Dim MedianBG, RMS As Double
        Dim i, j, k As Integer
        Dim N, SNR As Double




        Dim TotalAll, TotalSquareAll, Sx2All, Sx2SquareAll, Sy2All, Sy2SquareAll, SxyAll, SxySquareAll As Double
        Dim RMSAll, RMSSquareAll, RMSMean, RMSSigma, RMSThresh, RMSMin As Double
        Dim NumAll As Double
        Dim Theta, U2, V2 As Double
        Dim AR As Double
        Dim Temp As Double


        Dim ClippedImage As New ImageLib.ImageType
        Dim N1, N2 As Integer
        Dim NStart, NEnd As Integer
        Dim XMin, XMax, YMin, YMax As Double


        Dim Regions(,) As Integer
        Dim RegionStats(1) As ImageLib.RegionStatsType

        Dim Sx2, Sy2, Sxy, RMS0 As Double
        Dim IRegion As Integer
        Dim NumRegions As Integer
        Dim Threshold As Double

        ' Clears the abort flag at entry so an earlier abort does not end this run.
        KillPlateSolve = False

        Dim StarStats(1) As StarStatsType
        Dim ApRad, BGRad0, BGRad1 As Double


        Dim Tstart As DateTime = Date.Now
        Dim SecondsStart As Double = Tstart.Ticks / 10000000

        RaiseEvent ExtractionInProgress("Subtracting background")
        ImageLib.GetMonochrome(Im)
        ImageLib.GetHistogramAuto(Im)
        ImageLib.SetAutoLevels(Im, 1, 20)

        ' Detection works on the median-filtered copy ClippedImage, while the photometry further
        ' down reads the original Im.
        ImageLib.LargeMedianFilter(Im, ClippedImage, 16, 50, True)


        PlateList.AveBG = ClippedImage.AveBG

        N1 = ClippedImage.N1
        N2 = ClippedImage.N2
        PlateList.Px = N1
        PlateList.Py = N2


        'Exclude outer portion of image
        XMin = N1 * EdgeExclude
        XMax = N1 - (XMin + 1)
        YMin = N2 * EdgeExclude
        YMax = N2 - (YMin + 1)

        ReDim Regions(N1 - 1, N2 - 1)

        ClippedImageStats(ClippedImage, 3, EdgeExclude, MedianBG, RMS)
        ' The detection threshold is 2.5 background RMS above the median background of the clipped
        ' image.
        Threshold = MedianBG + 2.5 * RMS


        RaiseEvent ExtractionInProgress("Finding regions")

        ImageLib.FindRegions(ClippedImage.Data, CSng(Threshold), Regions, NumRegions)

        ImageLib.RegionStats(ClippedImage.Data, Regions, NumRegions, RegionStats)
        ' One slot per region plus one. At most NumRegions regions can be accepted, so k never
        ' runs past the array.
        PlateList.Plate = New StarStatsType(NumRegions) {}

        RaiseEvent ExtractionInProgress("Analyzing regions")

        k = 0
        ' Region indices start at 1 here, matching how RegionStats is read.
        For IRegion = 1 To NumRegions

            If KillPlateSolve Then
                ' Aborting here returns with Plate reallocated but NumPlate not yet updated.
                Exit Sub
            End If

            If RegionStats(IRegion).NumPix >= MinStarSizePixels Then
                If RegionStats(IRegion).Xcen > XMin And RegionStats(IRegion).Xcen < XMax Then
                    If RegionStats(IRegion).Ycen > YMin And RegionStats(IRegion).Ycen < YMax Then
                        ' Same flux-over-noise form as in AperturePhotometry, with the image-wide
                        ' RMS as the per-pixel noise.
                        SNR = RegionStats(IRegion).Total / (Math.Sqrt(RegionStats(IRegion).NumPix) * RMS)
                        If SNR > MinSNR And RegionStats(IRegion).RMS > MinStarSizeRMS Then
                            PlateList.Plate(k).Total = RegionStats(IRegion).Total
                            PlateList.Plate(k).Xcen = RegionStats(IRegion).Xcen
                            PlateList.Plate(k).Ycen = RegionStats(IRegion).Ycen
                            PlateList.Plate(k).SNR = SNR
                            PlateList.Plate(k).RMS = RegionStats(IRegion).RMS
                            PlateList.Plate(k).Sx2 = RegionStats(IRegion).Sx2
                            PlateList.Plate(k).Sy2 = RegionStats(IRegion).Sy2
                            PlateList.Plate(k).Sxy = RegionStats(IRegion).Sxy
                            PlateList.Plate(k).N = RegionStats(IRegion).NumPix
                            PlateList.Plate(k).Max = RegionStats(IRegion).Max
                            k = k + 1
                        End If
                    End If
                End If
            End If
        Next

        PlateList.NumPlate = k

        SortByTotal(PlateList.Plate, PlateList.NumPlate)

        ' After sorting by total flux, only the first MaxStars entries are kept.
        If PlateList.NumPlate > MaxStars Then PlateList.NumPlate = MaxStars

        For i = 0 To PlateList.NumPlate - 1
            Sx2 = PlateList.Plate(i).Sx2
            Sy2 = PlateList.Plate(i).Sy2
            Sxy = PlateList.Plate(i).Sxy


            'Global ellipse parameters
            Theta = (Math.Atan2(2 * Sxy, Sx2 - Sy2)) / 2
            U2 = Sx2 * Math.Cos(Theta) ^ 2 + Sy2 * Math.Sin(Theta) ^ 2 + 2 * Sxy * Math.Sin(Theta) * Math.Cos(Theta)
            V2 = Sy2 * Math.Cos(Theta) ^ 2 + Sx2 * Math.Sin(Theta) ^ 2 - 2 * Sxy * Math.Sin(Theta) * Math.Cos(Theta)
            If U2 > 0 And V2 > 0 Then AR = Math.Sqrt(U2 / V2) Else AR = 0

            PlateList.Plate(i).U2 = U2
            PlateList.Plate(i).V2 = V2
            PlateList.Plate(i).AR = AR
            PlateList.Plate(i).Theta = Theta

        Next

        'Exclude stars with extreme parameters
        'Calculate mean and standard deviations

        Temp = 0.8 * PlateList.NumPlate
        ' The statistics use only the band of the sorted list from 20% to 80% of the stars.
        ' Example: 50 stars gives indices 10..39. Short lists use more: under 16 stars the upper
        ' cut is dropped, and under 12 the lower cut as well.
        NEnd = CInt(Temp)   ' NEnd = fraction of stars to keep

        If PlateList.NumPlate < 16 Then NEnd = PlateList.NumPlate

        Temp = 0.2 * PlateList.NumPlate
        NStart = CInt(Temp)    'Omits the brightest stars

        If PlateList.NumPlate < 12 Then NStart = 0


        For i = NStart To NEnd - 1
            ' Every star is weighted equally (N=1), so NumAll is a plain count.
            N = 1


            TotalAll = TotalAll + PlateList.Plate(i).N * N
            TotalSquareAll = TotalSquareAll + PlateList.Plate(i).N ^ 2 * N


            Sx2All = Sx2All + PlateList.Plate(i).Sx2 * N
            Sx2SquareAll = Sx2SquareAll + PlateList.Plate(i).Sx2 ^ 2 * N


            Sy2All = Sy2All + PlateList.Plate(i).Sy2 * N
            Sy2SquareAll = Sy2SquareAll + PlateList.Plate(i).Sy2 ^ 2 * N


            SxyAll = SxyAll + PlateList.Plate(i).Sxy * N
            SxySquareAll = SxySquareAll + PlateList.Plate(i).Sxy ^ 2 * N


            RMSAll = RMSAll + (PlateList.Plate(i).RMS) * N
            RMSSquareAll = RMSSquareAll + PlateList.Plate(i).RMS ^ 2 * N


            NumAll = NumAll + N

        Next

        ' Population standard deviation of the star RMS sizes within the band.
        RMSSigma = Math.Sqrt(RMSSquareAll / NumAll - RMSAll ^ 2 / NumAll ^ 2)
        RMSMean = RMSAll / NumAll

        ' The upper bound sits 1000 sigma above the mean, so in practice only stars smaller than
        ' mean − 3 sigma, or at or below MinSNR, are dropped.
        RMSMin = 1000 * RMSSigma + RMSMean
        RMSThresh = RMSMean - 3 * RMSSigma


        'Exclude outliers
        'This approach uses the star RMS size to select stars
        'First remove big outliers

        k = -1
        ' In-place compaction: k indexes the last kept entry, so kept stars stay in sorted order
        ' at the front of the array.
        For i = 0 To PlateList.NumPlate - 1
            If (PlateList.Plate(i).RMS <= RMSMin) And (PlateList.Plate(i).RMS > RMSThresh) And (PlateList.Plate(i).SNR > MinSNR) Then
                k = k + 1
                PlateList.Plate(k) = PlateList.Plate(i)
            End If
        Next

        PlateList.NumPlate = k + 1

        ' The second round recomputes the statistics on the already-trimmed list. Its filter also
        ' requires Sx2+Sy2 to exceed MinStarSizeRMS².
        TotalAll = 0 : TotalSquareAll = 0 : Sx2All = 0 : Sx2SquareAll = 0
        Sy2All = 0 : Sy2SquareAll = 0 : SxyAll = 0 : SxySquareAll = 0
        RMSAll = 0 : RMSSquareAll = 0 : NumAll = 0

        Temp = 0.8 * PlateList.NumPlate
        NEnd = CInt(Temp)   ' NEnd = fraction of stars to keep

        If PlateList.NumPlate < 16 Then NEnd = PlateList.NumPlate

        Temp = 0.2 * PlateList.NumPlate
        NStart = CInt(Temp)    'Omits the brightest stars

        If PlateList.NumPlate < 12 Then NStart = 0


        For i = NStart To NEnd - 1
            N = 1


            TotalAll = TotalAll + PlateList.Plate(i).N * N
            TotalSquareAll = TotalSquareAll + PlateList.Plate(i).N ^ 2 * N


            Sx2All = Sx2All + PlateList.Plate(i).Sx2 * N
            Sx2SquareAll = Sx2SquareAll + PlateList.Plate(i).Sx2 ^ 2 * N


            Sy2All = Sy2All + PlateList.Plate(i).Sy2 * N
            Sy2SquareAll = Sy2SquareAll + PlateList.Plate(i).Sy2 ^ 2 * N


            SxyAll = SxyAll + PlateList.Plate(i).Sxy * N
            SxySquareAll = SxySquareAll + PlateList.Plate(i).Sxy ^ 2 * N


            RMSAll = RMSAll + (PlateList.Plate(i).RMS) * N
            RMSSquareAll = RMSSquareAll + PlateList.Plate(i).RMS ^ 2 * N


            NumAll = NumAll + N

        Next

        RMSSigma = Math.Sqrt(RMSSquareAll / NumAll - RMSAll ^ 2 / NumAll ^ 2)
        RMSMean = RMSAll / NumAll

        RMSMin = 1000 * RMSSigma + RMSMean
        RMSThresh = RMSMean - 3 * RMSSigma


        'Exclude outliers
        'This approach uses the star RMS size to select stars
        'First remove big outliers

        k = -1
        For i = 0 To PlateList.NumPlate - 1
            If (PlateList.Plate(i).RMS <= RMSMin) And (PlateList.Plate(i).RMS > RMSThresh) And (PlateList.Plate(i).SNR > MinSNR And (PlateList.Plate(i).Sx2 + PlateList.Plate(i).Sy2) > MinStarSizeRMS ^ 2) Then
                k = k + 1
                PlateList.Plate(k) = PlateList.Plate(i)
            End If
        Next

        PlateList.NumPlate = k + 1

        If KillPlateSolve Then
            Exit Sub
        End If


        'Do photometry
        ReDim StarStats(PlateList.NumPlate)

        ' Each star gets its own aperture of 3×RMS with a floor of 3 pixels, plus an annulus from
        ' ApRad+2 to ApRad+3.5.
        For i = 0 To PlateList.NumPlate - 1
            RMS0 = 3 * PlateList.Plate(i).RMS
            If RMS0 < 3 Then RMS0 = 3

            ApRad = RMS0
            BGRad0 = RMS0 + 2
            BGRad1 = BGRad0 + 1.5

            AperturePhotometry(PlateList.Plate(i).Xcen, PlateList.Plate(i).Ycen, ApRad, BGRad0, BGRad1, Im, StarStats(i))
            ' The region record is replaced wholesale by the photometry result, so centroid, SNR,
            ' RMS and shape now come from AperturePhotometry on the original image.
            PlateList.Plate(i) = StarStats(i)
        Next

        ' These are the radii of the last star processed, not a plate-wide value.
        PlateList.ApRad = ApRad
        PlateList.BG1Rad = BGRad0
        PlateList.BG2Rad = BGRad1


        k = -1
        'Eliminate faint stars
        For i = 0 To PlateList.NumPlate - 1
            ' Re-filters on the photometric SNR, which can differ from the detection SNR used
            ' earlier.
            If PlateList.Plate(i).SNR > MinSNR Then
                k = k + 1
                PlateList.Plate(k) = PlateList.Plate(i)
            End If
        Next
        PlateList.NumPlate = k + 1


        'Next, remove duplicates
        Dim Roundness As Double
        Dim Duplicate(PlateList.NumPlate) As Boolean
        Dim MaxRadiusPix As Double
        Dim MaxRadius2 As Double

        ' Duplicate radius scales with image size, with a floor of 8 pixels. Example: a 6000-pixel
        ' side gives 20 pixels, so the squared radius is 400.
        MaxRadiusPix = Math.Max(N1, N2) / 300
        If MaxRadiusPix < 8 Then MaxRadiusPix = 8
        MaxRadius2 = MaxRadiusPix ^ 2

        ' A star is marked if any earlier entry, whether or not that entry is itself marked, lies
        ' within the radius. The earlier entry of a close pair is always the one kept.
        For i = PlateList.NumPlate - 1 To 1 Step -1

            For j = 0 To i - 1

                Roundness = ((PlateList.Plate(i).Xcen - PlateList.Plate(j).Xcen) ^ 2 + (PlateList.Plate(i).Ycen - PlateList.Plate(j).Ycen) ^ 2)
                If Roundness < MaxRadius2 Then
                    Duplicate(i) = True
                End If

            Next

        Next

        k = -1
        For i = 0 To PlateList.NumPlate - 1
            If Duplicate(i) = False Then
                k = k + 1
                PlateList.Plate(k) = PlateList.Plate(i)
            End If
        Next
        PlateList.NumPlate = k + 1

        If KillPlateSolve Then
            Exit Sub
        End If


        'Secondly, calculate statistics for the plate
        PlateList.WRMS = 0
        PlateList.WElongation = 0
        Dim WRMSSum As Double = 0


        For i = 0 To PlateList.NumPlate - 1

            ' Plate-wide size and elongation are averages weighted by sqrt(SNR). AR−1 is 0 for a
            ' round star. When no stars remain, both stay 0.
            Dim Weight As Double = Math.Sqrt(PlateList.Plate(i).SNR)
            PlateList.WRMS += Weight * PlateList.Plate(i).RMS
            PlateList.WElongation += Weight * (PlateList.Plate(i).AR - 1)
            WRMSSum += Weight

        Next

        If WRMSSum > 0 Then
            PlateList.WRMS = PlateList.WRMS / WRMSSum
            PlateList.WElongation = PlateList.WElongation / WRMSSum
        End If


        ' Re-sorts by flux because photometry replaced the region totals.
        SortByTotal(PlateList.Plate, PlateList.NumPlate)

        Dim Tdone As DateTime = Date.Now
        ' DateTime ticks are 100 ns, so dividing by 10,000,000 gives seconds.
        Dim SecondsDone As Double = Tdone.Ticks / 10000000
        TimeToExtractStars = SecondsDone - SecondsStart
    End Sub

End Class
