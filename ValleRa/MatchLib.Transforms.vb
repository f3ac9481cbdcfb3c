Option Strict Off
Option Explicit On
Imports System.Math
Imports VB=Microsoft.VisualBasic
Imports ValleRa.ImageLib
Imports ValleRa.MathLib

Partial Public Class MatchLib

  ''' <summary>
  ''' Three passes of a sqrt(SNR)-weighted mean and spread of star RMS. Passes 2 and 3 keep only
  ''' stars strictly inside mean ± ClipSigma·sigma from the pass before. NStars counts only the
  ''' survivors of the last pass. Any pass with zero total weight, from an empty list or every star
  ''' clipped, sets all three outputs to 0 and returns.
  ''' </summary>
  Public Shared Sub ClippedRMS3Pass(ByVal PlateList As PlateListType, ByVal ClipSigma As Double, ByRef MeanRMS As Double, ByRef SigmaRMS As Double, ByRef NStars As Integer)
    ' Find the mean and standard deviation of the RMS, but
    ' clipping out those stars that are more distant than CLIPSIGMA standard devaitions
    ' from the mean.
    ' MEANRMS and SIGMARMS are weighted according to SNR.
    Dim NPlate As Integer, Wt As Double, SumWt As Double, SumRMS As Double, SumRMS2 As Double
    Dim I As Integer, ClipHigh As Double, ClipLow As Double
    Dim STDRMS As Double, STDPos As Double
    Dim StdDevPos As Double, MeanX As Double, MeanY As Double, M20 As Double, M02 As Double

    NPlate = PlateList.NumPlate
    ' Do a first-pass to estimate mean, sigma
    SumWt = 0 : SumRMS = 0 : SumRMS2 = 0

    For I = 0 To NPlate - 1
      Wt = Sqrt(PlateList.Plate(I).SNR)
      SumWt += Wt
      SumRMS += Wt * PlateList.Plate(I).RMS
      SumRMS2 += Wt * PlateList.Plate(I).RMS ^ 2
    Next I
    If SumWt > 0 Then
      SumRMS /= SumWt
    Else
      MeanRMS = 0
      SigmaRMS = 0
      NStars = 0
      Exit Sub
    End If

    ' The weighted variance is E[x²] − E[x]². Rounding can make it slightly negative, so it is
    ' clamped to 0 before the square root.
    SigmaRMS = SumRMS2 / SumWt - SumRMS ^ 2
    If SigmaRMS >= 0 Then
      SigmaRMS = Sqrt(SigmaRMS)
    Else
      SigmaRMS = 0
    End If

    ' Now clip
    ClipHigh = SumRMS + ClipSigma * SigmaRMS
    ClipLow = SumRMS - ClipSigma * SigmaRMS
    SumWt = 0 : SumRMS = 0 : SumRMS2 = 0

    For I = 0 To NPlate - 1
      ' The tests are strict. When sigma is 0 the two bounds are equal, every star is rejected,
      ' and the pass ends in the zero-output branch.
      If PlateList.Plate(I).RMS < ClipHigh And PlateList.Plate(I).RMS > ClipLow Then
        Wt = Sqrt(PlateList.Plate(I).SNR)
        SumWt += Wt
        SumRMS += Wt * PlateList.Plate(I).RMS
        SumRMS2 += Wt * PlateList.Plate(I).RMS ^ 2
      End If
    Next I
    If SumWt > 0 Then
      SumRMS /= SumWt
    Else
      MeanRMS = 0
      SigmaRMS = 0
      NStars = 0
      Exit Sub
    End If

    SigmaRMS = SumRMS2 / SumWt - SumRMS ^ 2
    If SigmaRMS >= 0 Then
      SigmaRMS = Sqrt(SigmaRMS)
    Else
      SigmaRMS = 0
    End If

    ' Now clip
    ClipHigh = SumRMS + ClipSigma * SigmaRMS
    ClipLow = SumRMS - ClipSigma * SigmaRMS
    SumWt = 0 : SumRMS = 0 : SumRMS2 = 0
    NStars = 0
    For I = 0 To NPlate - 1
      If PlateList.Plate(I).RMS < ClipHigh And PlateList.Plate(I).RMS > ClipLow Then
        NStars += 1
        Wt = Sqrt(PlateList.Plate(I).SNR)
        SumWt += Wt
        SumRMS += Wt * PlateList.Plate(I).RMS
        SumRMS2 += Wt * PlateList.Plate(I).RMS ^ 2
      End If
    Next I
    If SumWt > 0 Then
      SumRMS /= SumWt
    Else
      MeanRMS = 0
      SigmaRMS = 0
      NStars = 0
      Exit Sub
    End If

    SigmaRMS = SumRMS2 / SumWt - SumRMS ^ 2
    If SigmaRMS >= 0 Then
      SigmaRMS = Sqrt(SigmaRMS)
    Else
      SigmaRMS = 0
    End If
    MeanRMS = SumRMS

  End Sub
  Private Shared Sub SortBySNR(ByRef Plate() As StarStatsType, ByVal NumPlate As Integer)
    ' Sort a catalog of stars in descending order of SNR
    ' Use modified combsort
    Dim TmpPlate As StarStatsType, Gap As Long, I As Long

    ' The comb sort orders ascending and the final loop reverses the result. For NumPlate = 10 the
    ' gaps are 5, 3, 2, 1, and then 0 ends the loop.
    Gap = NumPlate \ 2
    Do Until Gap = 0
      For I = Gap To NumPlate - 1
        If Plate(I - Gap).SNR > Plate(I).SNR Then
          TmpPlate = Plate(I - Gap)
          Plate(I - Gap) = Plate(I)
          Plate(I) = TmpPlate
          If Gap = 1 Then
            If I - Gap > 0 Then I = I - Gap - 1
          End If
        End If
      Next I

      Gap = Int(Gap / 1.3)
    Loop
    ' Reversing turns ascending into descending order, so index 0 holds the largest SNR.
    For I = 0 To Int(NumPlate / 2) - 1
      TmpPlate = Plate(I)
      Plate(I) = Plate(NumPlate - (I + 1))
      Plate(NumPlate - (I + 1)) = TmpPlate
    Next I
  End Sub
  Private Shared Sub SortByRMS(ByRef Plate() As StarStatsType, ByVal NumPlate As Integer)
    ' Sort a catalog of stars in descending order of size (RMS)
    ' Use modified combsort
    Dim TmpPlate As StarStatsType, Gap As Long, I As Long

    ' This is the same comb sort as SortBySNR, keyed on RMS and reversed so the largest RMS comes
    ' first.
    Gap = NumPlate \ 2
    Do Until Gap = 0
      For I = Gap To NumPlate - 1
        If Plate(I - Gap).RMS > Plate(I).RMS Then
          TmpPlate = Plate(I - Gap)
          Plate(I - Gap) = Plate(I)
          Plate(I) = TmpPlate
          If Gap = 1 Then
            If I - Gap > 0 Then I = I - Gap - 1
          End If
        End If
      Next I

      Gap = Int(Gap / 1.3)
    Loop
    For I = 0 To Int(NumPlate / 2) - 1
      TmpPlate = Plate(I)
      Plate(I) = Plate(NumPlate - (I + 1))
      Plate(NumPlate - (I + 1)) = TmpPlate
    Next I
  End Sub
  Public Shared Sub SortByTotal(ByRef Plate() As StarStatsType, ByVal NumPlate As Integer)
    ' Sort a catalog of stars in descending order of total flux
    ' Use modified combsort
    Dim TmpPlate As StarStatsType, Gap As Long, I As Long

    ' This is the same comb sort keyed on Total. Callers rely on index 0 being the brightest star.
    Gap = NumPlate \ 2
    Do Until Gap = 0
      For I = Gap To NumPlate - 1
        If Plate(I - Gap).Total > Plate(I).Total Then
          TmpPlate = Plate(I - Gap)
          Plate(I - Gap) = Plate(I)
          Plate(I) = TmpPlate
          If Gap = 1 Then
            If I - Gap > 0 Then I = I - Gap - 1
          End If
        End If
      Next I

      Gap = Int(Gap / 1.3)
    Loop
    For I = 0 To Int(NumPlate / 2) - 1
      TmpPlate = Plate(I)
      Plate(I) = Plate(NumPlate - (I + 1))
      Plate(NumPlate - (I + 1)) = TmpPlate
    Next I
  End Sub
  Private Shared Function FitLinearOld(ByVal StarList1() As StarStatsType, ByVal StarList2() As StarStatsType, ByVal MatchList() As MatchMemberType, ByVal NumMatch As Integer, ByRef Xform As TransformType, ByRef DistError() As Double) As Double
    ' DEPRECATED - USE HIGHER-ORDER VERSION
    ' Returns the linear fit from StarList1 to StarList 2,
    ' assuming they are star lists for the same plate.
    ' Xform encodes the coefficients of the linear fit.
    ' Uses STARLIST1 .. 2 lists and the matchlist
    ' It's this sub that should be used in the solving loop rather than COORDTRANSFORM
    ' UNSCALES THE INPUT COORDINATES TO UNIT RADIUS BEFORE MATCHING
    Dim Xcen1 As Double, Ycen1 As Double, Xcen2 As Double, Ycen2 As Double
    Dim I As Integer, J As Integer
    Dim SumX1 As Double, SumY1 As Double, NSum As Double, SumX1SQ As Double
    Dim SumY1SQ As Double, SumX1Y1 As Double, SumX2 As Double, SumY2 As Double
    Dim SumX2Y1 As Double, SumX2Y2 As Double, SumY2X1 As Double, SumY2Y1 As Double
    Dim AA(3, 3) As Double, BB(3, 3) As Double, BX(3) As Double, BY(3) As Double
    Dim K1 As Integer, K2 As Integer, RMSError As Double, SumError2 As Double
    Dim U0 As Double, Uc As Double, Vc As Double, Vt As Double, UD2 As Double
    Dim NSum2 As Double, Scale As Double

    ' Only list-1 coordinates are normalized, about the image centre and by the half-diagonal. For
    ' 800×600, Scale = 500, so pixel (0,0) becomes (−0.8, −0.6), which lies on the unit circle.
    Scale = Sqrt((Xform.Px / 2) ^ 2 + (Xform.Py / 2) ^ 2)
    If Scale = 0 Then Scale = 1

    ' MatchList and DistError are 1-based. Pairs with Used = False stay out of the normal
    ' equations.
    For I = 1 To NumMatch
      If MatchList(I).Used Then

        K1 = MatchList(I).StarList1Index
        K2 = MatchList(I).StarList2Index
        Xcen1 = StarList1(K1).XCen
        Ycen1 = StarList1(K1).YCen

        Xcen2 = StarList2(K2).XCen
        Ycen2 = StarList2(K2).YCen

        ' Unscale the input coordinates to unit radius
        Xcen1 = (Xcen1 - Xform.Px / 2) / Scale
        Ycen1 = (Ycen1 - Xform.Py / 2) / Scale
        NSum += 1
        SumX1 += Xcen1
        SumY1 += Ycen1
        SumX1SQ += Xcen1 * Xcen1
        SumY1SQ += Ycen1 * Ycen1
        SumX1Y1 += Xcen1 * Ycen1
        SumX2 += Xcen2
        SumY2 += Ycen2
        SumX2Y1 += Xcen2 * Xcen1
        SumX2Y2 += Xcen2 * Ycen1
        SumY2X1 += Ycen2 * Xcen1
        SumY2Y1 += Ycen2 * Ycen1
      End If

    Next I

    BB(1, 1) = SumX1SQ
    BB(1, 2) = SumX1Y1
    BB(1, 3) = SumX1
    BB(2, 1) = SumX1Y1
    BB(2, 2) = SumY1SQ
    BB(2, 3) = SumY1
    BB(3, 1) = SumX1
    BB(3, 2) = SumY1
    BB(3, 3) = NSum
    ' X and Y are solved with separate matrices, so each solve has its own copy of the system.
    For I = 1 To 3
      For J = 1 To 3
        AA(I, J) = BB(I, J)
      Next
    Next
    ' Solving BB·[A, B, U0] = BX fits x2 ≈ A·x1 + B·y1 + U0 with normalized x1, y1. List-2
    ' coordinates stay in their own units.
    BX(1) = SumX2Y1
    BX(2) = SumX2Y2
    BX(3) = SumX2
    BY(1) = SumY2X1
    BY(2) = SumY2Y1
    BY(3) = SumY2
    MatrixInversion(AA, BX, 3)
    MatrixInversion(BB, BY, 3)

    Xform.A = BX(1)
    Xform.B = BX(2)
    Xform.U0 = BX(3)
    Xform.C = BY(1)
    Xform.D = BY(2)
    Xform.V0 = BY(3)

    ' P = 1(no distortion)
    Xform.EpsX = 0.0#
    Xform.EpsY = 0.0#

    ' Compute and stuff back into MatchList the residual errors
    ' associated with the coordinate transform just computed
    SumError2 = 0.0#
    NSum = 0.0#
    ' A residual is written for every match, used or not, but only used pairs enter the returned
    ' RMS. TransformCoords does its own normalization, so raw pixel centres are passed in.
    For I = 1 To NumMatch
      K1 = MatchList(I).StarList1Index
      K2 = MatchList(I).StarList2Index
      Xcen1 = StarList1(K1).XCen
      Ycen1 = StarList1(K1).YCen
      Xcen2 = StarList2(K2).XCen
      Ycen2 = StarList2(K2).YCen
      TransformCoords(Xform, Xcen1, Ycen1, Uc, Vc)
      DistError(I) = (Xcen2 - Uc) ^ 2 + (Ycen2 - Vc) ^ 2
      If MatchList(I).Used Then
        SumError2 += DistError(I)
        NSum += 1
      End If
      DistError(I) = Sqrt(DistError(I))
    Next I
    If NSum > 0 Then
      FitLinearOld = Sqrt(SumError2 / NSum)
    Else
      FitLinearOld = 1.0E+20
    End If
  End Function
  ''' <summary>
  ''' The EnableDistortion parameter hides the shared field of the same name. The fit uses only the
  ''' passed value, which defaults to False.
  ''' </summary>
  Public Shared Function CoordTransformLSF(ByVal StarList1() As StarStatsType, ByVal Starlist2() As StarStatsType, ByVal MatchList() As MatchMemberType, ByVal NumMatch As Integer, ByRef Xform As TransformType, ByRef DistError() As Double, Optional ByVal EnableDistortion As Boolean = False) As Double
    ' Returns the linear fit from StarList1 to StarList 2,
    ' assuming they are star lists for the same plate.
    ' Xform encodes the coefficients of the linear fit.
    ' Uses STARLIST1 .. 2 lists and the matchlist
    ' It's this sub that should be used in the solving loop rather than COORDTRANSFORM
    ' If EnableDistortion is true, estimates third-order radial distortion
    ' UNSCALES THE INPUT COORDINATES TO UNIT RADIUS BEFORE MATCHING
    Dim Xcen1 As Double, Ycen1 As Double, Xcen2 As Double, Ycen2 As Double
    Dim I As Integer, J As Integer
    Dim SumX1 As Double, SumY1 As Double, NSum As Double, SumX1SQ As Double
    Dim SumY1SQ As Double, SumX1Y1 As Double, SumX2 As Double, SumY2 As Double
    Dim SumX2Y1 As Double, SumX2Y2 As Double, SumY2X1 As Double, SumY2Y1 As Double
    Dim SumR2A As Double, SumX2R4 As Double, SumXR1 As Double
    Dim SumYR1 As Double, SumY2R4 As Double, SumR2B As Double
    Dim SumX1R1 As Double, SumY1R1 As Double, SumX1R1B As Double, SumY1R1B As Double
    Dim AA(4, 4) As Double, BB(4, 4) As Double, BX(4) As Double, BY(4) As Double
    Dim K1 As Integer, K2 As Integer
    Dim SumError2 As Double
    Dim Uc As Double, Vc As Double
    Dim R2 As Double, Scale As Double, NTerm As Integer
    Scale = Sqrt((Xform.Px / 2) ^ 2 + (Xform.Py / 2) ^ 2)
    If Scale = 0 Then Scale = 1
    For I = 1 To NumMatch
      If MatchList(I).Used Then

        K1 = MatchList(I).StarList1Index
        K2 = MatchList(I).StarList2Index
        Xcen1 = StarList1(K1).XCen
        Ycen1 = StarList1(K1).YCen
        ' Unscale the input coordinates to unit radius
        Xcen1 = (Xcen1 - Xform.Px / 2) / Scale
        Ycen1 = (Ycen1 - Xform.Py / 2) / Scale
        Xcen2 = Starlist2(K2).XCen
        Ycen2 = Starlist2(K2).YCen
        R2 = Xcen1 ^ 2 + Ycen1 ^ 2

        NSum += 1
        SumX1 += Xcen1
        SumY1 += Ycen1
        SumX1SQ += Xcen1 * Xcen1
        SumY1SQ += Ycen1 * Ycen1
        SumX1Y1 += Xcen1 * Ycen1
        SumX2 += Xcen2
        SumY2 += Ycen2
        SumX2Y1 += Xcen2 * Xcen1
        SumX2Y2 += Xcen2 * Ycen1
        SumY2X1 += Ycen2 * Xcen1
        SumY2Y1 += Ycen2 * Ycen1

        If EnableDistortion Then
          SumX2R4 += Xcen2 * Xcen2 * R2 * R2
          SumXR1 += Xcen2 * R2
          SumR2A += Xcen2 * Xcen2 * R2
          SumX1R1 += Xcen1 * Xcen2 * R2
          SumY1R1 += Ycen1 * Xcen2 * R2

          SumY2R4 += Ycen2 * Ycen2 * R2 * R2
          SumYR1 += Ycen2 * R2
          SumR2B += Ycen2 * Ycen2 * R2

          SumX1R1B += Xcen1 * Ycen2 * R2
          SumY1R1B += Ycen1 * Ycen2 * R2
        End If
      End If

    Next I

    BB(1, 1) = SumX1SQ
    BB(1, 2) = SumX1Y1
    BB(1, 3) = SumX1
    BB(2, 1) = SumX1Y1
    BB(2, 2) = SumY1SQ
    BB(2, 3) = SumY1
    BB(3, 1) = SumX1
    BB(3, 2) = SumY1
    BB(3, 3) = NSum
    For I = 1 To 3
      For J = 1 To 3
        AA(I, J) = BB(I, J)
      Next
    Next
    ' The fourth unknown is EpsX or EpsY, and row and column 4 are filled symmetrically. When
    ' distortion is off, the distortion sums stay 0 and NTerm = 3 keeps row and column 4 out of
    ' the solve.
    If EnableDistortion Then
      AA(1, 4) = SumX1R1
      AA(2, 4) = SumY1R1
      AA(3, 4) = SumXR1
      AA(4, 4) = SumX2R4
      AA(4, 3) = SumXR1
      AA(4, 2) = SumY1R1
      AA(4, 1) = SumX1R1
      BB(1, 4) = SumX1R1B
      BB(2, 4) = SumY1R1B
      BB(3, 4) = SumYR1
      BB(4, 4) = SumY2R4
      BB(4, 3) = SumYR1
      BB(4, 2) = SumY1R1B
      BB(4, 1) = SumX1R1B
    End If
    BX(1) = SumX2Y1
    BX(2) = SumX2Y2
    BX(3) = SumX2
    BX(4) = SumR2A
    BY(1) = SumY2X1
    BY(2) = SumY2Y1
    BY(3) = SumY2
    BY(4) = SumR2B

    If EnableDistortion Then
      NTerm = 4
    Else
      NTerm = 3
    End If
    MatrixInversion(AA, BX, NTerm)
    MatrixInversion(BB, BY, NTerm)

    Xform.A = BX(1)
    Xform.B = BX(2)
    Xform.U0 = BX(3)
    Xform.C = BY(1)
    Xform.D = BY(2)
    Xform.V0 = BY(3)

    If EnableDistortion Then
      Xform.EpsX = BX(4)
      Xform.EpsY = BY(4)
    Else
      Xform.EpsX = 0.0#
      Xform.EpsY = 0.0#
    End If

    ' Compute and stuff back into MatchList the residual errors
    ' associated with the coordinate transform just computed
    SumError2 = 0.0#
    NSum = 0.0#
    For I = 1 To NumMatch
      K1 = MatchList(I).StarList1Index
      K2 = MatchList(I).StarList2Index
      Xcen1 = StarList1(K1).XCen
      Ycen1 = StarList1(K1).YCen
      Xcen2 = Starlist2(K2).XCen
      Ycen2 = Starlist2(K2).YCen
      TransformCoords(Xform, Xcen1, Ycen1, Uc, Vc)
      DistError(I) = (Xcen2 - Uc) ^ 2 + (Ycen2 - Vc) ^ 2
      If MatchList(I).Used Then
        SumError2 += DistError(I)
        NSum += 1
      End If
      DistError(I) = Sqrt(DistError(I))
    Next I
    ' After the return value is set, XformToGeo refreshes Alfa, Theta, Rotation and the other
    ' derived fields from the new coefficients.
    If NSum > 0 Then
      CoordTransformLSF = Sqrt(SumError2 / NSum)
    Else
      ' With no used matches the result is −1E+20, where FitLinearOld returns +1E+20. Callers must
      ' check for this negative value.
      CoordTransformLSF = -1.0E+20
    End If

    ' Recompute derived parameters
    XformToGeo(Xform)
  End Function
  Public Shared Sub AddWCSToImage(ByRef Im As ImageType, ByRef Xform As TransformType)
    ' Add a WCS representation of this transformation to the FITS header
    Dim WCS As WCSType

    XformToWCS(Xform, WCS)

    Im.CTYPE1 = WCS.CTYPE1
    Im.CTYPE2 = WCS.CTYPE2
    Im.CRPIX1 = WCS.CRPIX1
    Im.CRPIX2 = WCS.CRPIX2
    Im.CRVAL1 = WCS.CRVAL1
    Im.CRVAL2 = WCS.CRVAL2
    Im.CDELT1 = WCS.CDELT1
    Im.CDELT2 = WCS.CDELT2
    Im.CROTA1 = WCS.CROTA1
    Im.CROTA2 = WCS.CROTA2
    Im.CD1_1 = WCS.CD1_1
    Im.CD1_2 = WCS.CD1_2
    Im.CD2_1 = WCS.CD2_1
    Im.CD2_2 = WCS.CD2_2

  End Sub
  Public Shared Sub XformToWCS(ByRef Xform As TransformType, ByRef WCS As WCSType)
    ' Converts a transformation into WCS representation
    ' See Greisen and Calabretta (Astronomy and Astrophysics v. 395, p. 1061 - 1075,
    ' Eqns. 167-169.
    ' This does NOT treat radial distortion currently
    Dim Alfa As Double, Beta As Double, Gamma As Double, Theta As Double
    Dim SX As Double, SY As Double, A As Double, B As Double, S1 As Double, S2 As Double
    Dim TX As Double, TY As Double, Temp As Double
    Dim CDELT_Sign_X As Double, CDELT_Sign_Y As Double

    TransformPlateToJ2000(Xform, (Xform.Px - 1) / 2, (Xform.Py - 1) / 2, TX, TY)

    Temp = Sqrt((Xform.Px / 2) ^ 2 + (Xform.Py / 2) ^ 2)
    ' Dividing by the half-diagonal turns per-unit-radius coefficients into per-pixel ones; for
    ' 800×600 the divisor is 500. The values go through RadToDeg, so list-2 coordinates are in
    ' radians and the CD terms come out in degrees per pixel.
    A = Xform.A / Temp
    B = Xform.B / Temp
    SX = Xform.C / Temp
    SY = Xform.D / Temp

    WCS.CTYPE1 = "'RA---TAN'"
    WCS.CTYPE2 = "'DEC--TAN'"
    WCS.CRPIX1 = (Xform.Px + 1) / 2
    WCS.CRPIX2 = (Xform.Py + 1) / 2
    WCS.CRVAL1 = RadToDeg(TX)
    WCS.CRVAL2 = RadToDeg(TY)

    ' Determine sign of cdelt1
    S1 = Sqrt(A ^ 2 + SX ^ 2)
    S2 = Sqrt(B ^ 2 + SY ^ 2)

    WCS.CROTA1 = RadToDeg(Xform.Theta)
    WCS.CROTA2 = RadToDeg(Xform.Theta)
    WCS.CD1_1 = -RadToDeg(A)
    WCS.CD1_2 = -RadToDeg(B)
    WCS.CD2_1 = -RadToDeg(SX)
    WCS.CD2_2 = -RadToDeg(SY)

    ' When |CD1_1| exceeds |CD1_2| the signs come from the diagonal terms. Otherwise CD2_1 gives
    ' the X sign and CD1_2 gives the Y sign.
    If Abs(WCS.CD1_1) > Abs(WCS.CD1_2) Then
      If WCS.CD1_1 < 0 Then
        CDELT_Sign_X = -1
      Else
        CDELT_Sign_X = 1
      End If
      If WCS.CD2_2 < 0 Then
        CDELT_Sign_Y = -1
      Else
        CDELT_Sign_Y = 1
      End If
    Else
      If WCS.CD1_2 < 0 Then
        CDELT_Sign_Y = -1
      Else
        CDELT_Sign_Y = 1
      End If
      If WCS.CD2_1 < 0 Then
        CDELT_Sign_X = -1
      Else
        CDELT_Sign_X = 1
      End If
    End If
    WCS.CDELT1 = RadToDeg(CDELT_Sign_X * S1)
    WCS.CDELT2 = RadToDeg(CDELT_Sign_Y * S2)

  End Sub
  Private Shared Sub XformToGeo(ByRef Xform As TransformType)
    ' Compute the more geometrically meaningful parameters(GAMMA, ALFA...)
    ' from the linear coordinate transform
    ' This doesn't treat radial distortion
    Dim Beta As Double, Alfa As Double, Gamma As Double, Theta As Double, MyDouble As Double
    Dim Rotation As Double, Misalignment As Double, Scale As Double, Temp As Double
    Temp = Sqrt((Xform.Px / 2) ^ 2 + (Xform.Py / 2) ^ 2)
    If Temp = 0 Then Temp = 1

    ' Determine the straightforward linear fit parameters first
    Alfa = Sqrt(Xform.A ^ 2 + Xform.B ^ 2)
    ' Beta is the determinant over Alfa², the ratio of y scale to x scale. It is negative when the
    ' mapping mirrors.
    Beta = (Xform.A * Xform.D - Xform.B * Xform.C) / Alfa ^ 2
    Theta = Atan2(-Xform.B, Xform.A)    ' In radians
    Misalignment = Sin(Theta)
    MyDouble = Cos(Theta)
    ' Gamma divides by whichever of sin and cos has the larger magnitude, so the divisor is never
    ' below about 0.707.
    If Abs(Misalignment) > Abs(MyDouble) Then
      Gamma = (MyDouble - Xform.D / (Alfa * Beta)) / Misalignment
    Else
      Gamma = (-Misalignment + Xform.C / (Alfa * Beta)) / MyDouble
    End If
    ' Alfa is stored per pixel. Scale = 1/Alfa is then pixels per list-2 unit.
    Xform.Alfa = Alfa / Temp
    Xform.Beta = Beta
    Xform.Gamma = Gamma

    ' CORRECTED 890801
    Xform.Theta = Theta
    Xform.Scale = 1 / Xform.Alfa
    Xform.Stretch = Abs(Abs(Xform.Beta) - 1)
    Xform.Skew = Abs(Xform.Gamma)

    ' For instance, coords transform for IUE p/l1921 (dr = 0).
    ' Also, for rotation, want it to run from 0 to 360
    Rotation = -Xform.Theta * 180 / PI
    ' In the mirrored case, Theta = 30° gives Rotation −30, which becomes −(−30 + 180) = −150
    ' before DeSpin0To360.
    If Beta < 0 Then
      Rotation += 180
      Rotation = -Rotation
    End If
    DeSpin0To360(Rotation)
    Xform.Rotation = Rotation

  End Sub
  Public Shared Sub TransformCoords(ByVal Xform As TransformType, ByVal X As Double, ByVal Y As Double, ByRef U As Double, ByRef V As Double)
    ' Apply the transformation XFORM to apply a coord XCEN, Ycen
    ' to U, V(corrected to unit radius) space
    ' The transformation accounts for linear and cubic distortion terms
    Dim Scale As Double, Xc As Double, Yc As Double, Rc2 As Double
    Scale = Sqrt((Xform.Px / 2) ^ 2 + (Xform.Py / 2) ^ 2)
    If Scale = 0 Then Scale = 1
    Xc = (X - Xform.Px / 2) / Scale
    Yc = (Y - Xform.Py / 2) / Scale
    Rc2 = Xc ^ 2 + Yc ^ 2

    ' First remove cubic distortion
    Xc = Xc / (1 - Xform.EpsX * Rc2)
    Yc = Yc / (1 - Xform.EpsY * Rc2)

    ' Now apply linear transformation
    U = Xform.A * Xc + Xform.B * Yc + Xform.U0
    V = Xform.C * Xc + Xform.D * Yc + Xform.V0

  End Sub
  Public Shared Sub TransformCoordsInverse(ByVal Xform As TransformType, ByVal U As Double, ByVal V As Double, ByRef X As Double, ByRef Y As Double)
    ' Like COORDTRANSFORM, except that we apply an inverse transformation
    ' to transform an U, V coordinate to an X, Y coord
    ' The transformation accounts for linear and cubic distortion terms
    Dim Det As Double, R2 As Double, Xc As Double, Yc As Double, Xp As Double, Yp As Double
    Dim Scale As Double
    Scale = Sqrt((Xform.Px / 2) ^ 2 + (Xform.Py / 2) ^ 2)
    If Scale = 0 Then Scale = 1

    ' Remove the zero points
    Det = (Xform.A * Xform.D - Xform.C * Xform.B)
    ' A zero determinant means the linear part cannot be inverted. Every input is then mapped to
    ' the image centre.
    If Det <> 0# Then
      Xc = (Xform.D * (U - Xform.U0) - Xform.B * (V - Xform.V0)) / Det
      Yc = (-Xform.C * (U - Xform.U0) + Xform.A * (V - Xform.V0)) / Det
    Else
      Xc = 0.0# : Yc = 0.0#
    End If
    ' Simultaneously solve for X, Y, remove linear distortion term
    R2 = Xc ^ 2 + Yc ^ 2
    Xp = Xc * (1 - Xform.EpsX * R2)
    Yp = Yc * (1 - Xform.EpsY * R2)
    R2 = Xp ^ 2 + Yp ^ 2
    Xp = Xc * (1 - Xform.EpsX * R2)
    Yp = Yc * (1 - Xform.EpsY * R2)

    ' Retransform to x, y space
    X = Xp * Scale + Xform.Px / 2
    Y = Yp * Scale + Xform.Py / 2
  End Sub
  Private Sub ExtractStarsOldVersion(ByVal Im As ImageType, ByRef PlateList As PlateListType)
    ' Moves along a list of stars in image IMAGELIST extracting information
    ' via aperture photometry, which it stores in structure PlateList.Plate

    Dim BackgrRMS As Double, BackgrMean As Double
    Dim SNR As Double, RMSError As Double
    Dim Plate() As StarStatsType
    Dim RegionMap(,) As Integer, OldSNR As Double
    Dim NumRegion As Integer
    Dim Regions(1) As RegionStatsType

    Dim I As Integer, J As Integer, K As Integer, L As Integer, M As Integer, ApRad As Double, BG1Rad As Double, BG2Rad As Double
    Dim XMax As Double, XMin As Double
    Dim YMax As Double, YMin As Double, Ycen As Double
    Dim SmoothedImage As ImageType, Mult As Integer, StdDevThreshold As Double
    Dim STDPos As Double

    SmoothedImage = New ImageType
    ' FOR NOW we MEDIAN smooth the image before doing detection
    LargeMedianFilter(Im, SmoothedImage, 20, 50, True)

    M = SmoothedImage.N1
    L = SmoothedImage.N2

    ' XMax is the lower bound and XMin the upper one. For N1 = 1000 and EdgeExclude = 0.05, XMax =
    ' 50 and XMin = 949, so a centre is kept only if 50 < Xcen < 949.
    XMax = M * EdgeExclude
    XMin = M - (XMax + 1)
    YMax = L * EdgeExclude
    YMin = L - (YMax + 1)
    ReDim RegionMap(M - 1, L - 1)

    ' Compute stats on the background region, so we can threshold reasonably.
    Call ClippedImageStats(SmoothedImage, 3, EdgeExclude, BackgrMean, BackgrRMS)

    ' The detection threshold is 2.5 background sigma above the clipped mean of the smoothed
    ' image.
    StdDevThreshold = BackgrMean + 2.5 * BackgrRMS
    Call FindRegions(SmoothedImage.Data, CSng(StdDevThreshold), RegionMap, NumRegion)
    Call RegionStats(SmoothedImage.Data, RegionMap, NumRegion, Regions)

    ' ReDim creates NumRegion + 1 slots. K can never exceed the number of regions, so the list
    ' cannot overflow.
    ReDim PlateList.Plate(NumRegion)

    For J = 1 To NumRegion
      ' Verify the region is of decent size and is entirely contained within edges
      If Regions(J).NumPix >= MinStarSizePixels Then
        If Regions(J).Xcen > XMax And Regions(J).Xcen < XMin And Regions(J).Ycen > YMax And Regions(J).Ycen < YMin Then
          ' SNE = Total region flux per pixel / background RMS per pixel
          ' The actual estimate of the total variance in the background RMS is probably
          ' higher, since background Poisson noise and profile variations have not been
          ' considered.  In addition, the true background level under the stellar photons
          ' is also measured by a region
          SNR = Regions(J).Total / (Sqrt(Regions(J).NumPix) * BackgrRMS)

          ' For example, Total 5000, NumPix 25 and BackgrRMS 10 give SNR 5000/(5·10) = 100.
          If SNR > MinSNR And Regions(J).RMS > 0.7 And Regions(J).RMS < 15# Then
            ' Add to output list
            PlateList.Plate(K).Total = Regions(J).Total
            PlateList.Plate(K).Xcen = Regions(J).Xcen
            PlateList.Plate(K).Ycen = Regions(J).Ycen
            PlateList.Plate(K).SNR = SNR
            PlateList.Plate(K).RMS = Regions(J).RMS
            K += 1
          End If
        End If
      End If
    Next J
    PlateList.NumPlate = K

    ' Sort them by total flux brightness
    Call SortByTotal(PlateList.Plate, PlateList.NumPlate)

    ' Eliminate lower flux stars if needed to keep manageable # of stars
    If PlateList.NumPlate > MaxStars Then PlateList.NumPlate = MaxStars

    ' Calculate the RMS seeing of all stars in this image
    ClippedRMS(PlateList.Plate, PlateList.NumPlate, 2, PlateList.WRMS, STDPos)

    ' Now eliminate close blends:
    ' Look at all stars i and if any other stars are within the aperture
    ' diameter of this star, tag it for deletion and throw it out, KEEP the BIG stars and discard the small
    ' Only go 1000 elements.
    Dim Bad(1000) As Boolean, Dsq As Object
    Dsq = (3 * PlateList.WRMS) ^ 2
    For I = PlateList.NumPlate - 1 To 1 Step -1
      ' JUST check against bright ones, basically if the image is centrally concentrated
      For J = I - 1 To 0 Step -1
        If (PlateList.Plate(I).Xcen - PlateList.Plate(J).Xcen) ^ 2 + (PlateList.Plate(I).Ycen - PlateList.Plate(J).Ycen) ^ 2 < Dsq Then
          Bad(I) = True
        End If
      Next J
    Next I
    J = 0
    ' Compaction keeps the survivors in their original brightness order.
    For I = 0 To PlateList.NumPlate - 1
      If Not Bad(I) Then
        PlateList.Plate(J) = PlateList.Plate(I)
        J += 1
      End If
    Next I
    PlateList.NumPlate = J

    ' DO aperture photometry
    ApRad = 3.3 * PlateList.WRMS ' A 3 SIGMA RADIUS APERTURE
    ' For WRMS = 2, ApRad is 6.6 px and the background annulus runs from 9.1 to 11.6 px.
    BG1Rad = ApRad + 2.5
    BG2Rad = BG1Rad + 2.5
    PlateList.ApRad = ApRad
    PlateList.BG1Rad = BG1Rad
    PlateList.BG2Rad = BG2Rad

    For I = 0 To PlateList.NumPlate - 1
      Call AperturePhotometry(PlateList.Plate(I).Xcen, PlateList.Plate(I).Ycen, ApRad, BG1Rad, BG2Rad, Im, PlateList.Plate(I), False)
    Next I
    ' Resort list since the PSF-based fluxes are more accurate
    Call SortByTotal(PlateList.Plate, PlateList.NumPlate)

    ' Toss out any low SNR stars which result from blends of brighter stars
    ' Need to redo the aperture photometry, this time with the correct FWHM estimate
    ' (FIXED 1/16/92)
    J = 0
    For I = 0 To PlateList.NumPlate - 1
      If PlateList.Plate(I).SNR >= MinSNR And PlateList.Plate(I).AR < MaxAspectRatio And PlateList.Plate(I).RMS > MinStarSizeRMS Then
        PlateList.Plate(J) = PlateList.Plate(I)
        J += 1
      End If
    Next I
    PlateList.NumPlate = J
    ' WRMS is recomputed from the filtered list so that the apertures below are sized from the
    ' surviving stars.
    ClippedRMS(PlateList.Plate, PlateList.NumPlate, 2, PlateList.WRMS, STDPos)

    ' Now redo aperture photometry on the stars, determine aperture sizes
    ' from WRMS
    ApRad = 3.3 * PlateList.WRMS ' A 3 SIGMA RADIUS APERTURE
    BG1Rad = ApRad + 2.5
    BG2Rad = BG1Rad + 2.5
    PlateList.ApRad = ApRad
    PlateList.BG1Rad = BG1Rad
    PlateList.BG2Rad = BG2Rad


    For I = 0 To PlateList.NumPlate - 1
      Call AperturePhotometry(PlateList.Plate(I).Xcen, PlateList.Plate(I).Ycen, ApRad, BG1Rad, BG2Rad, Im, PlateList.Plate(I), False)
    Next I

    ' Toss out any low SNR stars which result from blends of brighter stars,
    ' or from low SNR stars
    J = 0
    For I = 0 To PlateList.NumPlate - 1
      If PlateList.Plate(I).SNR >= MinSNR And PlateList.Plate(I).AR < MaxAspectRatio And PlateList.Plate(I).RMS > MinStarSizeRMS Then
        PlateList.Plate(J) = PlateList.Plate(I)
        J += 1
      End If
    Next I
    PlateList.NumPlate = J

    ' Calculate the RMS seeing of all stars in this image
    ClippedRMS(PlateList.Plate, PlateList.NumPlate, 2, PlateList.WRMS, STDPos)
  End Sub
  Public Shared Sub AperturePhotometryArray(ByVal X As Double, ByVal Y As Double, ByVal Px As Integer, ByVal Py As Integer, ByVal ApRad As Double, ByVal BGRad0 As Double, ByVal BGRad1 As Double, ByVal Data(,) As Double, ByRef Stats As StarStatsType)
    Dim I As Integer, J As Integer
    Dim Image As ImageType
    ' Front end to AperturePhotometry to use straight arrays instead of Images
    ' Need to setup Image and pass that to AperturePhotometry
    Image = New ImageType
    Image.N1 = Px
    Image.N2 = Py
    ' ReDim(Px, Py) allocates Px+1 by Py+1. Only indices 0..Px−1 and 0..Py−1 are copied, so Data
    ' must be at least that large, and the extra row and column stay 0.
    ReDim Image.Data(Px, Py)
    For I = 0 To Px - 1
      For J = 0 To Py - 1
        Image.Data(I, J) = Data(I, J)
      Next J
    Next I
    Call AperturePhotometry(X, Y, ApRad, BGRad0, BGRad1, Image, Stats, False)
  End Sub

End Class
