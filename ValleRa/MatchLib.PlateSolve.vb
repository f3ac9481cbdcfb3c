' Routines for solving where an image points on the sky and refining the answer, built around a
' shared set of extracted stars and a plate transform. SimplePhotometry measures one star in an
' aperture: centroid, moments, shape, and Gaussian and Moffat widths. The PlateSolve and
' PlateMatch entry points load an image and pick a field size and starting sky centre from the
' header, the caller or fixed defaults. They then call ExtractStars and PlateMatch.
' GaiaUDPreciseAstrometry can then refine the transform against a local catalogue, with
' FitFull3rdOrd doing the fitting. Progress text goes to a shared debug buffer through
' AddDebugString.
Imports System.IO

Partial Public Class MatchLib

    ''' <summary>
    ''' Works in four passes over the pixels within ApRad of the centre. The first pass finds the
    ''' mean, spread and intensity-weighted centroid. The second pass finds moments about that
    ''' centroid. The last two fit straight lines against squared radius, using only pixels above
    ''' 10% of the peak. Stats is filled in place.
    ''' </summary>
    Public Shared Sub SimplePhotometry(ByVal X As Double, ByVal Y As Double, ByVal ApRad As Double, ByVal ImData As ImageLib.ImageType, ByRef Stats As StarStatsType)
        Dim XLo As Integer, XHi As Integer, YLo As Integer, YHi As Integer
        Dim PixVal As Double
        Dim PixTot As Double
        Dim XWTot As Double
        Dim YWTot As Double
        Dim PixSqTot As Double
        Dim X2Tot As Double
        Dim Y2Tot As Double
        Dim XYTot As Double

        Dim Dist2 As Double
        Dim XC As Double
        Dim YC As Double
        Dim PCF As Integer
        Dim XX2 As Double
        Dim YY2 As Double, R2X As Double, R2Y As Double
        Dim U2Harm As Double, V2Harm As Double
        Dim Theta As Double, AxRatio As Double
        Dim U1 As Double, V1 As Double, U2 As Double
        Dim Alpha As Double, Beta As Double, Bright As Double
        Dim FWHMG As Double, DET As Double, ConvX As Double
        Dim MConst As Double, Miff As Double

        XC = X
        YC = Y
        Dim Nx As Integer = ImData.N1
        Dim Ny As Integer = ImData.N2

        ' The box is padded by half a pixel so that pixels whose centres lie on the circle edge
        ' are included. It is clamped to the image, so apertures near the border hold fewer
        ' pixels.
        XLo = CInt(Math.Max(0, Math.Round(XC - (ApRad + 0.5))))
        XHi = CInt(Math.Min(Nx - 1, Math.Round(XC + (ApRad + 0.5))))
        YLo = CInt(Math.Max(0, Math.Round(YC - (ApRad + 0.5))))
        YHi = CInt(Math.Min(Ny - 1, Math.Round(YC + (ApRad + 0.5))))

        PixTot = 0.0
        XWTot = 0.0
        YWTot = 0.0

        PCF = 0
        For I = XLo To XHi
            For J = YLo To YHi
                ' Only pixels inside the circle count; the box corners are skipped.
                If Math.Sqrt((XC - I) ^ 2 + (YC - J) ^ 2) <= ApRad Then
                    PixVal = ImData.Data(I, J)
                    PixTot += PixVal
                    XWTot += PixVal * I
                    YWTot += PixVal * J
                    PixSqTot += PixVal * PixVal
                    PCF += 1
                End If
            Next J
        Next I

        ' These are the mean and standard deviation of every pixel in the aperture, star light
        ' included, worked out as sqrt(E[p²] − E[p]²).
        Stats.BGAve = PixTot / PCF
        Stats.BGSig = Math.Sqrt(PixSqTot / PCF - Stats.BGAve ^ 2)
        Stats.N = PCF
        ' A non-positive total leaves no usable weights, so the centroid falls back to (0,0).
        If PixTot > 0 Then
            XC = XWTot / PixTot
            YC = YWTot / PixTot
        Else
            XC = 0
            YC = 0
        End If
        Stats.Xcen = XC
        Stats.Ycen = YC
        Stats.Total = PixTot
        PCF = 0
        PixTot = 0.0#
        X2Tot = 0.0
        Y2Tot = 0.0
        XYTot = 0.0
        U1 = 0.0
        V1 = 0.0
        U2 = 0.0
        XX2 = 0.0
        YY2 = 0.0
        Dim Max As Double = 0.0

        ' This pass still uses the box from the original X,Y, but it tests distance against the
        ' new centroid. The box is only rebuilt at the third pass.
        For I = XLo To XHi
            For J = YLo To YHi
                If Math.Sqrt((XC - I) ^ 2 + (YC - J) ^ 2) <= ApRad Then
                    PixVal = ImData.Data(I, J)
                    Max = Math.Max(Max, PixVal)
                    PixTot += PixVal
                    X2Tot += PixVal * (I - XC) ^ 2
                    Y2Tot += PixVal * (J - YC) ^ 2
                    XYTot += PixVal * (I - XC) * (J - YC)
                    ' Third-order moments weighted by r², used below for the R2x/R2y asymmetry
                    ' terms.
                    XX2 += PixVal * (I - XC) * ((I - XC) ^ 2 + (J - YC) ^ 2)
                    YY2 += PixVal * (J - YC) * ((I - XC) ^ 2 + (J - YC) ^ 2)
                    PCF += 1
                End If
            Next J
        Next I

        If PixTot > 0 Then
            U1 = X2Tot / PixTot
            V1 = Y2Tot / PixTot
            U2 = XYTot / PixTot
            R2X = XX2 / PixTot
            R2Y = YY2 / PixTot
            If U1 + V1 > 0 Then
                ' Dividing by (σ²)^1.5 makes the third moments independent of star size.
                R2X /= (U1 + V1) ^ 1.5
                R2Y /= (U1 + V1) ^ 1.5
            Else
                R2X = 0
                R2Y = 0
            End If
        End If
        If U1 + V1 > 0 Then
            ' RMS radius per axis: the mean of the x and y variances, square-rooted.
            Stats.RMS = Math.Sqrt((U1 + V1) / 2)
        Else
            Stats.RMS = 0
        End If

        ' Half the angle of (2·Uxy, Uxx−Uyy) gives the principal-axis angle. The next two lines
        ' rotate the second moments into that frame, giving the variances along the major and
        ' minor axes.
        Theta = Math.Atan2(2 * U2, U1 - V1) / 2
        U2Harm = (U1 * Math.Cos(Theta) ^ 2 + V1 * Math.Sin(Theta) ^ 2 + _
                2 * U2 * Math.Sin(Theta) * Math.Cos(Theta))
        V2Harm = (V1 * Math.Cos(Theta) ^ 2 + U1 * Math.Sin(Theta) ^ 2 - _
                2 * U2 * Math.Sin(Theta) * Math.Cos(Theta))
        ' AxRatio is the square root of the rotated variance ratio. It is left at 0 if either
        ' variance is not positive.
        If U2Harm > 0 And V2Harm > 0 Then
            AxRatio = Math.Sqrt(U2Harm / V2Harm)
        Else
            AxRatio = 0
        End If

        Stats.AR = AxRatio
        Stats.Theta = Theta
        Stats.U2 = U2Harm
        Stats.V2 = V2Harm
        Stats.X2 = U1
        Stats.Y2 = V1
        Stats.Xy = U2
        Stats.R2x = R2X
        Stats.R2y = R2Y
        Stats.Max = Max

        XLo = CInt(Math.Max(0, Math.Round(XC - (ApRad + 0.5))))
        XHi = CInt(Math.Min(Nx - 1, Math.Round(XC + (ApRad + 0.5))))
        YLo = CInt(Math.Max(0, Math.Round(YC - (ApRad + 0.5))))
        YHi = CInt(Math.Min(Ny - 1, Math.Round(YC + (ApRad + 0.5))))

        PixTot = 0.0
        XWTot = 0.0
        YWTot = 0.0

        PCF = 0
        XYTot = 0.0
        X2Tot = 0.0

        For I = XLo To XHi
            For J = YLo To YHi
                ' Least-squares fit of ln(pixel) against r². For a Gaussian, ln I = c − r²/(2σ²),
                ' so the slope FWHMG equals −1/(2σ²).
                Dist2 = (XC - I) ^ 2 + (YC - J) ^ 2
                If Math.Sqrt(Dist2) <= ApRad Then
                    PixVal = ImData.Data(I, J)
                    If PixVal > 0.1 * Max Then
                        PixVal = Math.Log(PixVal)
                        PCF += 1
                        YWTot += PixVal
                        XWTot += Dist2
                        X2Tot += Dist2 * Dist2
                        XYTot += PixVal * Dist2
                    End If
                End If
            Next J
        Next I

        FWHMG = 0.0
        ' The slope is (ΣxΣy − nΣxy)/((Σx)² − nΣx²). This is the usual regression slope with both
        ' numerator and denominator negated. A zero determinant, for example with all pixels at
        ' one radius, leaves the slope at 0.
        DET = XWTot * XWTot - PCF * X2Tot
        If DET <> 0.0 Then
            FWHMG = (XWTot * YWTot - PCF * XYTot) / DET
        End If

        ConvX = 0.0
        ' Only a falling profile gives a width. For example, slope −0.125 gives σ = sqrt(1/0.25) =
        ' 2, so the FWHM is 2.35·2 = 4.7 pixels.
        If FWHMG < 0.0 Then
            ConvX = Math.Sqrt(-1.0 / (2.0 * FWHMG))
        End If
        Stats.FWHMGauss = 2.35 * ConvX

        ' Moffat profile with exponent 2.5: (Max/I)^(1/2.5) = 1 + r²/β². This is linear in r², so
        ' the same regression gives a slope Alpha and an intercept Bright.
        MConst = 2.5
        Miff = 1 / MConst

        PixTot = 0.0
        XWTot = 0.0
        YWTot = 0.0
        PCF = 0
        XYTot = 0.0
        X2Tot = 0.0

        For I = XLo To XHi
            For J = YLo To YHi
                Dist2 = (XC - I) ^ 2 + (YC - J) ^ 2
                If Math.Sqrt(Dist2) <= ApRad Then
                    PixVal = ImData.Data(I, J)
                    If PixVal > 0.1 * Max Then
                        PixVal = (Max / PixVal) ^ Miff
                        PCF += 1
                        YWTot += PixVal
                        XWTot += Dist2
                        X2Tot += Dist2 * Dist2
                        XYTot += PixVal * Dist2
                    End If
                End If
            Next J
        Next I

        Alpha = 0.0
        DET = XWTot * XWTot - PCF * X2Tot
        If DET <> 0.0 Then
            Alpha = (XWTot * YWTot - PCF * XYTot) / DET
        End If
        If PCF > 0 Then
            Bright = (YWTot - Alpha * XWTot) / PCF
        End If
        ' The intercept should be 1 at r = 0. Dividing the slope by the fitted intercept rescales
        ' it to match that form.
        If Bright <> 0.0 Then
            Alpha = Alpha / Bright
            Bright = 1.0
        End If

        If Alpha > 0 Then
            ' Beta is the Moffat core radius, 1/sqrt(Alpha). It stays 0 when the slope is not
            ' positive.
            Beta = (1 / Alpha) ^ (0.5)
        End If

        ' Half maximum is where (Max/I)^0.4 = 2^0.4 ≈ 1.3195, giving r = β·sqrt(0.3195) ≈ 0.565β.
        ' The FWHM is twice that, about 1.13β.
        Stats.FWHMmoff = Beta * 2 * (2 ^ Miff - 1) ^ 0.5


    End Sub

    ''' <summary>
    ''' Returns the index of the extracted star nearest (X,Y) if it lies within 5 pixels, otherwise
    ''' −1. An empty list also gives −1. On a tie the lower index wins, because the test is strictly
    ''' less-than.
    ''' </summary>
    Public Shared Function FindNearestExtracted(ByVal X As Double, ByVal Y As Double, ByVal PL As PlateListType) As Integer
        Dim NearestPoint As Integer
        Dim Dist As Double
        Dim DistSq As Double, DX As Double, DY As Double

        Dist = 1.0E+30
        For I = 0 To PL.NumPlate - 1
            DX = PL.Plate(I).Xcen
            DY = PL.Plate(I).Ycen
            DistSq = (DX - X) ^ 2 + (DY - Y) ^ 2
            If DistSq < Dist Then
                NearestPoint = I
                Dist = DistSq
            End If
        Next I
        Dist = Math.Sqrt(Dist)
        If Dist < 5 Then
            FindNearestExtracted = NearestPoint
        Else
            FindNearestExtracted = -1
        End If

    End Function

    ''' <summary>
    ''' Solves an image already in memory. It returns False if the catalogues fail verification, or
    ''' if fewer than 5 stars are extracted. BusySolving is set for the duration and cleared on
    ''' every return path.
    ''' </summary>
    Public Shared Function PlateMatchImage(ByRef Im As ImageLib.ImageType, ByRef PL As PlateListType, Optional ByVal XsizeDefault As Double = 30.0, Optional ByVal YsizeDefault As Double = 30.0, _
                                           Optional ByVal RARadStart As Double = -1.0E+100, Optional ByVal DecRadStart As Double = -1.0E+100) As Boolean
        Dim XB As Double
        Dim YB As Double
        Dim FLeng As Double, PSX As Double, PSY As Double
        Dim HaveStartingCoords As Boolean
        Dim RARadS As Double
        Dim DecRadS As Double

        BusySolving = True
        EnableUC4Triangle = True
        EnableUC4Local = True
        EnableUC4AllSky = True
        EnableGaiaLocal = True
        If Not (UCAC4.VerifyCatalog() And VerifyCatalog()) Then
            BusySolving = False
            Return False
        End If

        ' Header coordinate strings may be wrapped in single quotes, which are stripped before
        ' parsing. The −1E+100 value acts as the "no coordinate" marker, both here and for the
        ' optional parameters.
        Dim RAStr As String = StringLib.TrimEnds(Im.RAStr, "'")
        Dim DecStr As String = StringLib.TrimEnds(Im.DecStr, "'")
        RARadS = StringLib.StrToRARad(RAStr)
        DecRadS = StringLib.StrToDecRad(DecStr)

        XB = Im.ImageSizeX
        YB = Im.ImageSizeY
        ' ImageSizeX/Y are divided by 60 before converting degrees to radians, so they are read as
        ' arcminutes.
        XB = XB / 60.0
        YB = YB / 60.0
        XB = MathLib.DegToRad(XB)
        YB = MathLib.DegToRad(YB)

        ' If there is no header field size, it is derived as pixel count × (pixel size/1000) /
        ' focal length. For example, 3000 px × 0.005 / 1000 gives 0.015 rad.
        If XB = 0 Or YB = 0 Then
            FLeng = Im.FocalLength
            If FLeng > 0 Then
                PSX = Im.XPixSize
                PSY = Im.YPixSize
                If PSX > 0 And PSY > 0 Then
                    XB = Im.N1 * (PSX / 1000.0) / FLeng
                    YB = Im.N2 * (PSY / 1000.0) / FLeng
                End If
            End If
        End If

        ' Header coordinates take priority. The RARadStart/DecRadStart arguments are used only
        ' when the header gave none.
        If (RARadS <> -1.0E+100) And (DecRadS <> -1.0E+100) Then
            HaveStartingCoords = True
        Else
            HaveStartingCoords = False
        End If

        PL.HaveStartingCoords = HaveStartingCoords
        If HaveStartingCoords = True Then
            PL.RARadCen = RARadS
            PL.DecRadCen = DecRadS
        End If

        If HaveStartingCoords = False And RARadStart <> -1.0E+100 And DecRadStart <> -1.0E+100 Then
            PL.RARadCen = RARadStart
            PL.DecRadCen = DecRadStart
            PL.HaveStartingCoords = True
        End If

        PL.Px = Im.N1
        PL.Py = Im.N2

        ' If neither the header nor the optics gave a size, the defaults XsizeDefault/YsizeDefault
        ' are used, also read as arcminutes.
        If XB = 0 Or YB = 0 Then
            PL.XSize = MathLib.DegToRad(XsizeDefault / 60.0#)
            PL.YSize = MathLib.DegToRad(YsizeDefault / 60.0#)
        Else
            PL.XSize = XB
            PL.YSize = YB
        End If

        Call ExtractStars(Im, PL)
        If PL.NumPlate < 5 Then
            BusySolving = False
            Return False
        End If

        Dim FullMatch As Boolean
        FullMatch = PlateMatch(PL)
        BusySolving = False
        Return FullMatch
    End Function

    ''' <summary>
    ''' Opens any supported image file and plate-solves it. Xsize, Ysize, RA2000, Dec2000 and
    ''' Rotation are both hints on entry and results on exit; they are overwritten only when the
    ''' solve succeeds.
    ''' </summary>
    Public Shared Function PlateSolveAnyFile(ByVal FileName As String, ByRef Xsize As Double, ByRef Ysize As Double, ByRef RA2000 As Double, ByRef Dec2000 As Double, ByRef Rotation As Double) As Boolean
        Dim Im As ImageLib.ImageType
        Dim PL As PlateListType
        Dim XY As Boolean
        Dim Flag As Boolean

        If Not IO.File.Exists(FileName) Then
            MsgBox("File does not exist")
            Return False
        End If

        If Not ImageLib.OpenAnyImageType(FileName, Im) Then Return False

        PL.Px = Im.N1
        PL.Py = Im.N2

        XY = True
        ' Size hints are accepted only when both lie strictly between 0 and 0.3 rad. Otherwise
        ' both are replaced by 0.0044.
        If Xsize <= 0 Or Xsize >= 0.3 Then XY = False
        If Ysize <= 0 Or Ysize >= 0.3 Then XY = False
        If XY = False Then
            Xsize = 0.0044
            Ysize = 0.0044
        End If
        PL.XSize = Xsize
        PL.YSize = Ysize

        Flag = True
        ' A starting position is used only when RA lies in [0, 2π] and Dec lies in [−π/2, π/2], so
        ' an out-of-range value disables it.
        If RA2000 < 0 Or RA2000 > MathLib.TwoPi Then Flag = False
        If Dec2000 < -MathLib.PiOverTwo Or Dec2000 > MathLib.PiOverTwo Then Flag = False

        If Flag Then
            PL.HaveStartingCoords = True
            PL.RARadCen = RA2000
            PL.DecRadCen = Dec2000
        Else
            PL.HaveStartingCoords = False
        End If

        Call ExtractStars(Im, PL)
        ' This path needs at least 6 extracted stars, one more than PlateMatchImage.
        If PL.NumPlate < 6 Then Return False
        Dim Success As Boolean = PlateMatch(PL)
        If Success Then
            ' The solved rotation is stored in degrees and returned in radians. Field size is
            ' image pixels divided by the transform scale.
            Rotation = MathLib.DegToRad(PL.Xform.Rotation)
            RA2000 = PL.RARadCen
            Dec2000 = PL.DecRadCen
            Dim Scale As Double = PL.Xform.Scale
            Xsize = PL.Px / Scale
            Ysize = PL.Py / Scale
        End If
        Return Success

    End Function

    ''' <summary>
    ''' Same flow as PlateSolveAnyFile, but the caller gets the filled PlateListType back for
    ''' further work, such as GaiaUDPreciseAstrometry.
    ''' </summary>
    Public Shared Function PlateSolveFilePlateList(ByVal FileName As String, ByRef Xsize As Double, ByRef Ysize As Double, ByRef RA2000 As Double, ByRef Dec2000 As Double, ByRef Rotation As Double, ByRef PL As PlateListType) As Boolean
        Dim Im As New ImageLib.ImageType
        Dim XY As Boolean
        Dim Flag As Boolean

        If Not IO.File.Exists(FileName) Then
            MsgBox("File does not exist")
            Return False
        End If

        If Not ImageLib.OpenAnyImageType(FileName, Im) Then Return False

        PL.Px = Im.N1
        PL.Py = Im.N2

        XY = True
        If Xsize <= 0 Or Xsize >= 0.3 Then XY = False
        If Ysize <= 0 Or Ysize >= 0.3 Then XY = False
        If XY = False Then
            Xsize = 0.0044
            Ysize = 0.0044
        End If
        PL.XSize = Xsize
        PL.YSize = Ysize

        Flag = True
        If RA2000 < 0 Or RA2000 > MathLib.TwoPi Then Flag = False
        If Dec2000 < -MathLib.PiOverTwo Or Dec2000 > MathLib.PiOverTwo Then Flag = False

        If Flag Then
            PL.HaveStartingCoords = True
            PL.RARadCen = RA2000
            PL.DecRadCen = Dec2000
        Else
            PL.HaveStartingCoords = False
        End If

        Call ExtractStars(Im, PL)
        If PL.NumPlate < 6 Then Return False
        Dim Success As Boolean = PlateMatch(PL)

        If Success Then
            Rotation = MathLib.DegToRad(PL.Xform.Rotation)
            RA2000 = PL.RARadCen
            Dec2000 = PL.DecRadCen
            Dim Scale As Double = PL.Xform.Scale
            Xsize = PL.Px / Scale
            Ysize = PL.Py / Scale
        End If
        Return Success

    End Function

    ''' <summary>
    ''' Solves InputFileName without hints and writes a FITS copy with WCS header keys. It returns
    ''' −1 on success and 0 on failure.
    ''' </summary>
    Public Shared Function AddWCSDataToFile(ByVal InputFileName As String, ByVal OutputFileName As String) As Integer
        Dim PL As PlateListType
        Dim Im As ImageLib.ImageType

        If Not PlateSolveFileImData(Im, InputFileName, PL, 0.0, 0.0, -1.0E+100, -1.0E+100) Then
            Return 0
        End If

        AddWCSToImage(Im, PL.Xform)
        ImageLib.AddWCSDataToHeader(Im, False)
        ImageLib.WriteFITS(Im, OutputFileName, True)

        Return -1

    End Function

    Public Shared Sub KillProcess()
        ' Sets the shared KillPlateSolve flag; nothing else happens here.
        KillPlateSolve = True
    End Sub

    Public Shared Sub AddDebugString(ByVal S As String)
        ' The buffer holds at most 10000 lines, and later strings are dropped silently.
        ' NumDebugString is the only counter, so the caller resets it to start a new log.
        If NumDebugString >= 10000 Then Exit Sub
        DebugString(NumDebugString) = S
        NumDebugString += 1
    End Sub

    ''' <summary>
    ''' Refines PL.Xform against a Gaia catalogue of the field. It projects catalogue stars around
    ''' the current centre, pairs them with plate stars via the existing transform, and fits again.
    ''' With 14 or more pairs it sigma-clips a full polynomial fit. The return is the used-match
    ''' count from the last full fit (or after clipping). Below 14 matches it returns 0 even when
    ''' the low-order fit ran.
    ''' </summary>
    Public Shared Function GaiaUDPreciseAstrometry(ByRef PL As PlateListType, ByVal FracRadius As Double) As Integer
        Dim UDCat(200000) As GaiaDR2.UDCatType
        Dim NumUD As Integer
        Dim Proj As New Projection(True)
        Dim RARad As Double, DecRad As Double, Mag As Double
        Dim JFlag As Boolean, Center As MathLib.Vect2

        Dim PixRad As Double, PlateRadiusDeg As Double, PlateRadiusRad As Double
        Dim MaxStars(1) As StarStatsType
        Dim StarMatched(1) As Boolean
        Dim MatchList(1) As MatchMemberType

        Dim Xpix As Double, Ypix As Double

        Dim Dist As Double, DistSq As Double
        Dim Xmatch As Double, Ymatch As Double

        Dim NumMatch As Integer
        Dim Thirdord As Boolean
        Dim DistErr() As Double
        Dim FitError As Double
        Dim FitErrorRad As Double
        Dim SigErr3 As Double
        Dim NumErr As Double

        Dim Xsize As Double = PL.Px
        Dim Ysize As Double = PL.Py

        Dim FracPlate As Double = FracRadius
        Dim ImSizeMin As Double = Math.Min(Xsize, Ysize) / 2.0
        PixRad = FracPlate * ImSizeMin
        ' FracRadius sets the matching radius as a fraction of half the smaller image side; 0
        ' means a quarter of the diagonal. For example, a 4000×3000 image with 0.8 gives 1200 px,
        ' and with 0 gives 1250 px.
        If FracRadius = 0 Then PixRad = Math.Sqrt(Xsize ^ 2 + Ysize ^ 2) / 4
        AddDebugString("PixRad = " & PixRad)

        Dim MaxPlateStars As Integer = 10000

        AddDebugString("")
        AddDebugString("GaiaUDPreciseAstrometry:")

        AddDebugString("Xsize, Ysize = " & PL.XSize & "  " & PL.YSize)

        PlateRadiusRad = Math.Sqrt((PL.XSize ^ 2 + PL.YSize ^ 2)) / 2.0
        PlateRadiusDeg = MathLib.RadToDeg(PlateRadiusRad)

        AddDebugString("PlateRadiusDeg = " & PlateRadiusDeg)

        ' The magnitude limit grows as the field shrinks. A 1° radius gives 14, and a 0.1° radius
        ' gives 19.
        Dim UDMagLim As Double = 14 - 5 * Math.Log10(PlateRadiusDeg)

        GaiaDR2.MakeLocalUDCatalog(PL.RARadCen, PL.DecRadCen, PlateRadiusRad, UDMagLim, UDCat, NumUD, 200000)
        GaiaDR2.SortUDcatByMag(UDCat, NumUD)
        ' Only the first MaxPlateStars entries after the magnitude sort are kept, which matches
        ' the size of the arrays below.
        NumUD = Math.Min(NumUD, MaxPlateStars)
        AddDebugString("NumUD = " & NumUD)

        Proj.SetScreen(0, 0, 1)
        Proj.SetProjectionJ2000(PL.RARadCen, PL.DecRadCen, 0.0)

        ReDim MaxStars(MaxPlateStars)
        ReDim StarMatched(MaxPlateStars)
        ReDim MatchList(MaxPlateStars)

        ' Catalogue stars are projected onto a tangent plane centred on the current plate centre.
        ' The fitted transforms map plate pixels into this frame.
        For I = 0 To NumUD - 1
            GaiaDR2.GetUDcatRARadDecRadMag(UDCat(I), RARad, DecRad, Mag, Epoch)
            Center = Proj.J2000ToScreen(RARad, DecRad, JFlag)
            MaxStars(I).SeqNum = UDCat(I).SeqNum
            MaxStars(I).Xcen = Center.X
            MaxStars(I).Ycen = Center.Y
            MaxStars(I).Mag = Mag
        Next

        Xpix = PL.Px
        Ypix = PL.Py
        ' Match tolerance in projected units: twice MaxError, divided by the scale in pixels per
        ' unit. It is squared so it can be compared with squared distances.
        DistSq = (2 * MaxError / PL.Xform.Scale) ^ 2

        For I = 0 To PL.NumPlate - 1
            ' Plate stars beyond PixRad from the image centre are skipped, so only the central
            ' region feeds the fit.
            Dist = Math.Sqrt((PL.Plate(I).Xcen - Xpix / 2.0) ^ 2 + (PL.Plate(I).Ycen - Ypix / 2.0) ^ 2)
            If Dist > PixRad Then Continue For
            TransformCoords(PL.Xform, PL.Plate(I).Xcen, PL.Plate(I).Ycen, Xmatch, Ymatch)
            ' The first catalogue star within tolerance is taken, not the closest. A catalogue
            ' star can be claimed by more than one plate star.
            For J = 0 To NumUD - 1
                Dist = (MaxStars(J).Xcen - Xmatch) ^ 2 + (MaxStars(J).Ycen - Ymatch) ^ 2
                If Dist < DistSq Then
                    StarMatched(J) = True
                    ' NumMatch is incremented before storing, so MatchList is filled from index 1.
                    ' Every loop over it below runs 1 to NumMatch.
                    NumMatch += 1
                    MatchList(NumMatch).Used = True
                    MatchList(NumMatch).StarList1Index = I
                    MatchList(NumMatch).StarList2Index = J
                    PL.Plate(I).SeqNum = MaxStars(J).SeqNum
                    Exit For
                End If
            Next
        Next

        AddDebugString("Initial Match: NumMatch = " & NumMatch & "  RARadCen, DecRadCen = " & PL.RARadCen & "  " & PL.DecRadCen)

        If NumMatch < 6 Then Return 0

        ' FitFull3rdOrd takes the length of MatchList from PL.NumMatched.
        PL.NumMatched = NumMatch

        Thirdord = False
        If NumMatch > 6 Then Thirdord = True

        ReDim DistErr(NumUD)

        ' The lower-order fit uses third-order terms only with more than 6 pairs. Its error is
        ' multiplied by Scale to give pixels; FitOK is only logged.
        FitError = CoordTransformLSF(PL.Plate, MaxStars, MatchList, NumMatch, PL.Xform, DistErr, Thirdord)
        FitError *= PL.Xform.Scale
        Dim FitOK As Boolean = (PL.Xform.Stretch < MaxStretch And PL.Xform.Skew < MaxSkew And FitError < MaxError)
        AddDebugString("EnableThirdOrder = " & Thirdord & "  FitError = " & FitError & " pixRMS    FitOK = " & FitOK)

        '**************************************************************
        'Full 3rd order fit for adjusting astrometry solution. Uses all matched stars.
        '*************************************************************
        If NumMatch >= 14 Then

            Dim FitErr(NumMatch) As Double
            FitErrorRad = FitFull3rdOrd(PL, MatchList, MaxStars, FitErr)

            '********************************
            'Iterates the Full 3rd order fit by rejecting bad matches
            '*********************************
            For I1 = 1 To NumMatch
                If MatchList(I1).Used Then
                    ' SigErr3 is the spread of the individual residuals about the RMS residual.
                    ' The threshold RMS + SigErr3 marks outliers.
                    SigErr3 += (FitErr(I1) - FitErrorRad) ^ 2
                    NumErr += 1
                End If
            Next I1
            SigErr3 = Math.Sqrt(SigErr3 / NumErr)
            AddDebugString("Full 3rd Order Fit: NumUsed = " & NumErr & " FitError = " & Math.Round(MathLib.RadToDeg(FitErrorRad) * 3600, 4) & " AS  SigErr3 = " & Math.Round(MathLib.RadToDeg(SigErr3) * 3600, 4) & " AS")
            AddDebugString("  RARadCen, DecRadCen = " & PL.RARadCen & "  " & PL.DecRadCen)
            For I1 = 1 To NumMatch
                AddDebugString(I1 & "  " & MatchList(I1).Used & "  " & Math.Round(MathLib.RadToDeg(FitErr(I1)) * 3600, 4) & " AS")
            Next I1

            '**********************************
            'First pass removes outliers:
            '**********************************
            NumErr = 0
            For I1 = 1 To NumMatch
                If FitErr(I1) > FitErrorRad + SigErr3 Then MatchList(I1).Used = False
                If MatchList(I1).Used Then NumErr += 1
            Next I1
            ' A refit needs at least 16 surviving pairs. Otherwise the first rejection stands, and
            ' NumErr returns the count kept.
            If NumErr >= 16 Then

                '**********************************
                ''Redo the fit with the rejected stars removed. 
                '**********************************
                SigErr3 = 0
                NumErr = 0
                FitErrorRad = FitFull3rdOrd(PL, MatchList, MaxStars, FitErr)
                For I1 = 1 To NumMatch
                    If MatchList(I1).Used Then
                        SigErr3 += (FitErr(I1) - FitErrorRad) ^ 2
                        NumErr += 1
                    End If
                Next I1
                SigErr3 = Math.Sqrt(SigErr3 / NumErr)
                AddDebugString("Full 3rd Order Fit: NumUsed = " & NumErr & " FitError = " & Math.Round(MathLib.RadToDeg(FitErrorRad) * 3600, 4) & " AS  SigErr3 = " & Math.Round(MathLib.RadToDeg(SigErr3) * 3600, 4) & " AS")
                AddDebugString("  RARadCen, DecRadCen = " & PL.RARadCen & "  " & PL.DecRadCen)
                For I1 = 1 To NumMatch
                    AddDebugString(I1 & "  " & MatchList(I1).Used & "  " & Math.Round(MathLib.RadToDeg(FitErr(I1)) * 3600, 4) & " AS")
                Next I1

                '******************************
                'Removes any further outliers.
                '******************************
                NumErr = 0
                For I1 = 1 To NumMatch
                    If FitErr(I1) > FitErrorRad + SigErr3 Then MatchList(I1).Used = False
                    If MatchList(I1).Used Then NumErr += 1
                Next I1
                If NumErr >= 16 Then

                    '*********************************
                    'Refit without outliers
                    '*********************************
                    SigErr3 = 0
                    NumErr = 0
                    FitErrorRad = FitFull3rdOrd(PL, MatchList, MaxStars, FitErr)
                    For I1 = 1 To NumMatch
                        If MatchList(I1).Used Then
                            SigErr3 += (FitErr(I1) - FitErrorRad) ^ 2
                            NumErr += 1
                        End If
                    Next I1
                    SigErr3 = Math.Sqrt(SigErr3 / NumErr)
                    AddDebugString("Full 3rd Order Fit: NumUsed = " & NumErr & " FitError = " & Math.Round(MathLib.RadToDeg(FitErrorRad) * 3600, 4) & " AS  SigErr3 = " & Math.Round(MathLib.RadToDeg(SigErr3) * 3600, 4) & " AS")
                    AddDebugString("  RARadCen, DecRadCen = " & PL.RARadCen & "  " & PL.DecRadCen)
                    For I1 = 1 To NumMatch
                        AddDebugString(I1 & "  " & MatchList(I1).Used & "  " & Math.Round(MathLib.RadToDeg(FitErr(I1)) * 3600, 4) & " AS")
                    Next I1

                    '*******************************
                    ''Bumps back in any deleted stars within the error limit
                    '*******************************
                    NumErr = 0
                    For I1 = 1 To NumMatch
                        ' FitFull3rdOrd writes residuals only for used entries. Rejected entries
                        ' are therefore judged on the residual from the last fit that included
                        ' them.
                        If FitErr(I1) < FitErrorRad + SigErr3 Then MatchList(I1).Used = True
                        If MatchList(I1).Used Then NumErr += 1
                    Next I1

                    '*******************************
                    'Final refit with those stars bumped back in
                    '*******************************
                    SigErr3 = 0
                    NumErr = 0
                    FitErrorRad = FitFull3rdOrd(PL, MatchList, MaxStars, FitErr)
                    For I1 = 1 To NumMatch
                        If MatchList(I1).Used Then
                            SigErr3 += (FitErr(I1) - FitErrorRad) ^ 2
                            NumErr += 1
                        End If
                    Next I1
                    SigErr3 = Math.Sqrt(SigErr3 / NumErr)
                    AddDebugString("Full 3rd Order Fit: NumUsed = " & NumErr & " FitError = " & Math.Round(MathLib.RadToDeg(FitErrorRad) * 3600, 4) & " AS  SigErr3 = " & Math.Round(MathLib.RadToDeg(SigErr3) * 3600, 4) & " AS")
                    AddDebugString("  RARadCen, DecRadCen = " & PL.RARadCen & "  " & PL.DecRadCen)
                    For I1 = 1 To NumMatch
                        AddDebugString(I1 & "  " & MatchList(I1).Used & "  " & Math.Round(MathLib.RadToDeg(FitErr(I1)) * 3600, 4) & " AS")
                    Next I1

                End If
            End If

        End If

        AddDebugString("NumPlate = " & PL.NumPlate)
        ' Every plate star, including unmatched ones, gets RA/Dec from the final transform.
        For I = 0 To PL.NumPlate - 1
            TransformPlateToJ2000(PL.Xform, PL.Plate(I).Xcen, PL.Plate(I).Ycen, PL.Plate(I).RARad, PL.Plate(I).DecRad)
        Next

        Return CInt(NumErr)

    End Function

    ''' <summary>
    ''' Fits forward (plate→catalogue, U/V) and inverse (catalogue→plate, X/Y) bivariate polynomials
    ''' over the used matches. It stores their RMS errors, then re-derives the plate centre and
    ''' size. PL.NumMatched must hold the highest MatchList index. It returns −1 if fewer than 14
    ''' pairs are used.
    ''' </summary>
    Public Shared Function FitFull3rdOrd(ByRef PL As PlateListType, ByVal MatchList() As MatchMemberType, ByVal CatPlate() As StarStatsType, ByRef DistErrRad() As Double) As Double

        Dim NumMatch As Integer = PL.NumMatched
        If NumMatch < 14 Then Return -1

        Dim PX(10000) As Double, PY(10000) As Double, PU(10000) As Double, PV(10000) As Double
        ReDim PL.Xform.UCoef(9), PL.Xform.VCoef(9)
        PL.Xform.NumCoef = 9

        Dim PLx, PLy, CPx, CPy As Double
        Dim N1, N2 As Integer
        Dim NumUsed As Integer

        ' Plate coordinates are divided by half the image diagonal. This keeps them near unit
        ' size, so the polynomial terms stay well scaled.
        Dim PixRad As Double = Math.Sqrt(PL.Px ^ 2 + PL.Py ^ 2) / 2.0

        ' Loops from 1 because the caller fills MatchList from index 1. At most 10001 pairs fit
        ' the work arrays.
        For I = 1 To NumMatch
            If MatchList(I).Used = False Then Continue For
            N1 = MatchList(I).StarList1Index
            N2 = MatchList(I).StarList2Index
            PX(NumUsed) = PL.Plate(N1).Xcen / PixRad
            PY(NumUsed) = PL.Plate(N1).Ycen / PixRad

            PU(NumUsed) = CatPlate(N2).Xcen
            PV(NumUsed) = CatPlate(N2).Ycen
            NumUsed += 1
        Next

        If NumUsed < 14 Then Return -1

        'Calculate transform coefficents.
        MathLib.BiPolyFit(PX, PY, PU, NumUsed, PL.Xform.UCoef, 9)
        MathLib.BiPolyFit(PX, PY, PV, NumUsed, PL.Xform.VCoef, 9)

        MathLib.BiPolyFit(PU, PV, PX, NumUsed, PL.Xform.XCoef, 9)
        MathLib.BiPolyFit(PU, PV, PY, NumUsed, PL.Xform.YCoef, 9)

        'Compute Fit Error
        Dim FitError As Double
        Dim XC As Double, YC As Double, Dist2 As Double
        Dim FitError2 As Double
        For I = 1 To NumMatch
            If MatchList(I).Used = False Then Continue For
            N1 = MatchList(I).StarList1Index
            N2 = MatchList(I).StarList2Index

            PLx = PL.Plate(N1).Xcen / PixRad
            PLy = PL.Plate(N1).Ycen / PixRad

            XC = MathLib.BipolySurface(PL.Xform.UCoef, 9, PLx, PLy)
            YC = MathLib.BipolySurface(PL.Xform.VCoef, 9, PLx, PLy)

            CPx = CatPlate(N2).Xcen
            CPy = CatPlate(N2).Ycen

            Dist2 = (XC - CPx) ^ 2 + (YC - CPy) ^ 2
            ' DistErrRad is indexed by match number, not by the compacted used-pair index, so the
            ' caller can tie each residual back to its match.
            DistErrRad(I) = Math.Sqrt(Dist2)
            FitError += Dist2

            XC = MathLib.BipolySurface(PL.Xform.XCoef, 9, CPx, CPy)
            YC = MathLib.BipolySurface(PL.Xform.YCoef, 9, CPx, CPy)
            Dist2 = (XC - PLx) ^ 2 + (YC - PLy) ^ 2
            FitError2 += Dist2

        Next

        PL.Xform.FitError3Radians = Math.Sqrt(FitError / NumUsed)
        ' The inverse fit works in normalised units, so its RMS is multiplied by PixRad to give
        ' pixels.
        PL.Xform.FitError3Pix = PixRad * Math.Sqrt(FitError2 / NumUsed)

        'Recompute the plate center and the plate size from the fitted transform.
        TransformPlateToJ2000(PL.Xform, PL.Px / 2.0, PL.Py / 2.0, PL.RARadCen, PL.DecRadCen)

        PL.XSize = PL.Px / PL.Xform.Scale
        PL.YSize = PL.Py / PL.Xform.Scale

        Return PL.Xform.FitError3Radians
    End Function

    ''' <summary>
    ''' Callback signature for passing progress text during star extraction.
    ''' </summary>
    Public Delegate Sub ExtractionInProgressEventHandler(ByVal S As String)
    ''' <summary>
    ''' Callback signature for passing progress text during matching.
    ''' </summary>
    Public Delegate Sub MatchInProgressEventHandler(ByVal S As String)

End Class
