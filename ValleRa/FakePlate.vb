''' <summary>
''' Builds a simulated star plate for testing matching. Make first fetches UCAC4 stars around the
''' field center and sorts them by magnitude. It projects each star onto a sensor plane centered on
''' that point and keeps those inside the rectangle whose jittered magnitude passes MagLim. Each
''' kept star is converted to pixels with optional radial distortion and position noise. Random
''' false stars are then added, and the result is sorted by Total and cut to MaxStars in PlateList.
''' The public fields set geometry and noise and must be assigned before Make.
''' </summary>
Public Class FakePlate
    ''' <summary>
    ''' Default field width is one degree in radians, about 0.017453.
    ''' </summary>
    Public XSize As Double = 1.0# * Math.PI / 180.0#
    Public Ysize As Double = XSize
    Public Rot As Double = 0.0#
    Public MagLim As Double = 14000.0#
    Public MagErr As Double = 0.0#
    Public PosErrPix As Double = 0.0#
    Public RARadCenter As Double = 0.0#
    Public DecRadCenter As Double = 0.0#
    ''' <summary>
    ''' Arcseconds per radian, so by default one pixel spans one arcsecond.
    ''' </summary>
    Public PixPerRadian As Double = 206264.80624709636
    Public Distortion As Double = 0.0#
    Public MaxStars As Integer = 1000
    Public Epoch As Double = 2013.5
    Public TangentPlane As Boolean = False
    Public NumFalseStars As Integer = 0
    Public HaveStartingCoords As Boolean

    Public Sub Make(ByRef PlateList As MatchLib.PlateListType)
        Dim Screen As Boolean
        Dim P As Projection
        Dim RADNow As Double
        Dim DecRadNow As Double
        Dim bv As MathLib.Vect2
        Dim MaxRad As Double
        Dim i As Integer, j As Integer
        Dim lx As Double, ly As Double
        Dim Rand As Double
        Dim NC As Integer
        Dim UC4(200000) As UCAC4.UC4Type
        Dim MaxMag As Double
        Dim StarStats(100000) As MatchLib.StarStatsType

        Dim Px As Integer, Py As Integer
        Dim xm As Double, ym As Double
        Dim rr As Double
        Dim N As Integer
        Dim Mag As Double

        Dim Random As System.Random = New System.Random()
        ' With the defaults, Px = CInt(206264.8 * 0.017453) = 3600 pixels.
        Px = CInt(PixPerRadian * XSize)
        Py = CInt(PixPerRadian * Ysize)
        xm = Px / 2.0#
        ym = Py / 2.0#

        ReDim PlateList.Plate(100000)
        PlateList.NumPlate = 0

        P = New Projection(False)
        P.SetScreen(0.0#, 0.0#, 1.0#)        'Sensor center
        P.SetProjectionJ2000(RARadCenter, DecRadCenter, Rot)

        ' Half the field diagonal, so the catalog cone reaches the rectangle's corners.
        MaxRad = (XSize ^ 2 + Ysize ^ 2) ^ 0.5 / 2.0#
        ' The query extends past MagLim by MagErr so stars that scatter brighter across the limit
        ' can still be kept.
        MaxMag = MagLim + MagErr
        UCAC4.MakeUC4Catalog(RARadCenter, DecRadCenter, MaxRad, MaxMag, UC4, NC, 200000)
        UCAC4.SortUC4byMag(UC4, NC)

        ' Clamped to the StarStats capacity.
        If NC > 100000 Then NC = 100000
        For j = 0 To NC - 1
            UCAC4.UC4ToRad(UC4(j), Epoch, RADNow, DecRadNow, 2000.0#)
            bv = P.J2000ToScreen(RADNow, DecRadNow, Screen)
            If Screen AndAlso (bv.x > -XSize / 2.0# And bv.x < XSize / 2.0# And bv.y > -Ysize / 2.0# And bv.y < Ysize / 2.0#) Then
                lx = bv.x       'radians
                ly = bv.y
                Rand = Random.NextDouble
                ' Uniform jitter in [-MagErr, +MagErr).
                Mag = UC4(j).Mag + (Rand - 0.5) * 2.0# * MagErr
                If Mag <= MagLim Then
                    ' A star at a field corner gives rr = 1 and the center gives 0.
                    rr = (lx ^ 2 + ly ^ 2) / MaxRad ^ 2      'rr from 0 to 1
                    Rand = (Random.NextDouble - 0.5) * 2.0#
                    ' Distortion is a percent scale change at the corners: Distortion = 2 scales a
                    ' corner offset by 1.02. Adding xm puts the projection center at pixel Px/2.
                    ' The noise is uniform within ±PosErrPix.
                    StarStats(i).Xcen = ((1.0# + Distortion * rr / 100) * lx * PixPerRadian + xm) + PosErrPix * Rand
                    Rand = (Random.NextDouble - 0.5) * 2.0#
                    StarStats(i).Ycen = ((1.0# + Distortion * rr / 100) * ly * PixPerRadian + ym) + PosErrPix * Rand
                    StarStats(i).Mag = Mag
                    ' A star 1000 Mag units fainter gets a Total 10^-0.4, about 0.398 times as
                    ' large.
                    StarStats(i).Total = 10 ^ (-Mag / 2500.0#)
                    StarStats(i).SeqNum = UC4(j).SeqNum
                    StarStats(i).RARad = RADNow
                    StarStats(i).DecRad = DecRadNow
                    i += 1
                End If
            End If

        Next j

        ' False stars are spread uniformly over the plate, with Total 1, the value a Mag 0 star
        ' would get.
        For j = 0 To NumFalseStars - 1
            StarStats(i).Xcen = Px * Random.NextDouble     'for false stars
            StarStats(i).Ycen = Py * Random.NextDouble
            StarStats(i).Mag = 0.0#
            StarStats(i).Total = 1.0#
            i = i + 1
        Next j

        N = i
        ' Sorted before truncation, so the MaxStars cut keeps the first N in Total order.
        MatchLib.SortByTotal(StarStats, N)
        If N > MaxStars Then N = MaxStars
        PlateList.NumPlate = N

        ' VB ReDim takes an upper bound, so this holds N+1 elements.
        ReDim PlateList.Plate(N)
        For j = 0 To N - 1
            PlateList.Plate(j) = StarStats(j)
        Next j

        PlateList.Px = Px
        PlateList.Py = Py
        PlateList.XSize = Me.XSize
        PlateList.YSize = Me.Ysize
        PlateList.RARadCen = Me.RARadCenter
        PlateList.DecRadCen = Me.DecRadCenter
        PlateList.HaveStartingCoords = HaveStartingCoords

    End Sub
End Class
