' Matches stars detected on an image plate to catalog stars, and builds four-star shape
' descriptors from catalog fields. InitialMatchByTriangles needs starting coordinates and at least
' six plate stars. It projects the brightest catalog stars around the starting centre, votes on
' triangle similarity to pair stars, then fits a transform and tightens it until the error,
' stretch and skew are small. It writes catalog sequence numbers into the plate stars. RefineMatch
' treats any plate star whose SeqNum is greater than -1 as already matched, so the first pass can
' pick up the initial pairs. It then alternates least-squares fits with nearest-neighbour matching
' and rejection of poor matches, and finishes with the plate centre, positions and magnitudes of
' the stars.
Imports System.Math

Partial Public Class MatchLib

    '==========================================================================================
    '  Secondary match with UC4
    '==========================================================================================
    Public Shared Sub RefineMatch(ByRef PL As PlateListType, Optional ByVal UseGaia As Boolean = False)

        '---------------------- Variables ------------------------------------
        Dim StarCat(200000) As UCAC4.UC4Type
        Dim NumStars As Integer
        Dim MagLimit As Double
        Dim Amplitude, TIndex, PIndex As Integer
        Dim PE As Double
        Dim Start As Integer
        Dim VT2 As MathLib.Vect2
        Dim PXform2 As New Projection(True)
        Dim Visible As Boolean
        Dim TIndex0 As Integer
        Dim MI As Integer
        Dim ML(1) As MatchLib.MatchMemberType
        Dim SL0, SL1, NS0 As Integer
        Dim SLF(1) As MatchLib.StarStatsType
        Dim StarUsed(1) As Boolean
        Dim PStar, SL2 As Integer
        Dim Resid(1) As Double
        Dim PStarT, MatchTolerance2 As Double
        Dim SeqNumI As Integer
        Dim PimgX, PimgY As Double
        Dim VoteX, VoteY As Double
        Dim d2 As Double
        Dim SumXE2, SumYE2 As Double
        Dim VD3 As Double

        RaiseEvent MatchInProgress("Refining match")
        ' XSize and YSize are in radians, because Scale is in pixels per radian; with no scale
        ' yet, the sizes already held in PL are kept.
        If PL.Xform.Scale > 0 Then
            PL.XSize = PL.Px / PL.Xform.Scale
            PL.YSize = PL.Py / PL.Xform.Scale
        End If

        ' ML, SLF, StarUsed and Resid share one index range of 0 to 2000. ML and Resid are used
        ' from index 1, since MI is incremented before each store.
        ReDim ML(2000)
        ReDim SLF(2000)
        ReDim StarUsed(2000)
        ReDim Resid(2000)

        '---------------------------------------------------------------------------------
        '  Limit the number of stars in the UC4 catalog to 2000
        '---------------------------------------------------------------------------------

        PL.IsMatched = True
        ' NumCoef = 0 clears any earlier polynomial terms; they are only set again further down,
        ' when there are more than 14 matches.
        PL.Xform.Px = PL.Px
        PL.Xform.Py = PL.Py
        PL.Xform.NumCoef = 0

        '-------------------------------------------------------
        '  Set parameters based on the image size and depth
        '-------------------------------------------------------
        Dim FiledRadiusDeg As Double = MathLib.RadToDeg(Min(PL.XSize, PL.YSize) / 2)
        ' Catalog magnitudes are held in thousandths. For a 0.5° field radius and CatalogDepth 0:
        ' 14 - 5·log10(0.5) = 15.505, stored as 15505. Smaller fields go deeper.
        MagLimit = Math.Round((CatalogDepth + 14 - 5 * Math.Log10(FiledRadiusDeg)) * 1000)
        ' The search radius is 10% larger than half the field diagonal, so stars near the corners
        ' are still found when the centre is slightly off.
        Dim CatalogRadiusRad As Double = 1.1 * Sqrt(PL.XSize ^ 2 + PL.YSize ^ 2) / 2


        Dim UC4StartRA, UC4StartDec As Double


        If UseGaia = True Then
            ' This limit goes to the Gaia call in plain magnitudes with no ×1000 scaling, and uses
            ' a 13.5 base instead of CatalogDepth + 14.
            Dim MagLimit2 As Double = 13.5 - 5 * Math.Log10(FiledRadiusDeg)
            GaiaDR2.MakeLocalUDCatalog(PL.RARadCen, PL.DecRadCen, CatalogRadiusRad, MagLimit2, UDCat, NumUDCat, 200000)
            GaiaDR2.SortUDcatByMag(UDCat, NumUDCat)
        Else
            UCAC4.MakeUC4Catalog(PL.RARadCen, PL.DecRadCen, CatalogRadiusRad, MagLimit, StarCat, NumStars, 200000)
            UCAC4.SortUC4byMag(StarCat, NumStars)
        End If

        '----------------------- Convert J2000 catalog to screen coords -------------------
        'The xforms are used to transform from J2000 to screen
        PXform2.SetScreen(0, 0, 1)
        ' With screen scale 1 and origin 0,0, catalog stars land in projected units about the
        ' plate centre. All distances to SLF below are in these units.
        PXform2.SetProjectionJ2000(PL.RARadCen, PL.DecRadCen, 0)

        PL.Xform.RACen = PL.RARadCen
        PL.Xform.DecCen = PL.DecRadCen

        If UseGaia = True Then
            ' Only the brightest 2000 stars are used, because both catalogs were sorted by
            ' magnitude just above.
            Amplitude = Min(NumUDCat, 2000)
            For TIndex = 0 To Amplitude - 1
                Dim Mag As Double
                GaiaDR2.GetUDcatRARadDecRadMag(UDCat(TIndex), UC4StartRA, UC4StartDec, Mag, Epoch)
                VT2 = PXform2.J2000ToScreen(UC4StartRA, UC4StartDec, Visible)
                SLF(TIndex).SeqNum = UDCat(TIndex).SeqNum
                SLF(TIndex).Xcen = VT2.X
                SLF(TIndex).Ycen = VT2.Y
                SLF(TIndex).Mag = Mag
            Next
        Else
            Amplitude = Min(NumStars, 2000)
            For TIndex = 0 To Amplitude - 1
                UCAC4.UC4ToRad(StarCat(TIndex), Epoch, UC4StartRA, UC4StartDec, 2000)
                VT2 = PXform2.J2000ToScreen(UC4StartRA, UC4StartDec, Visible)
                SLF(TIndex).SeqNum = StarCat(TIndex).SeqNum
                SLF(TIndex).Xcen = VT2.X
                SLF(TIndex).Ycen = VT2.Y
                SLF(TIndex).Mag = StarCat(TIndex).Mag
            Next
        End If

        '---------------------------------------------------------------------------------
        '  All of the UC4 stars have been converted to screen coordinates,
        '   now we can match the image quads to the UC4 quads
        '     PLate(TIndex0).SeqNum = TIndex matched with UC4
        '---------------------------------------------------------------------------------
        For TIndex0 = 0 To PL.NumPlate - 1
            If KillPlateSolve Then GoTo EndSearch
            ' First pass. Each plate star that already carries a catalog sequence number, normally
            ' from the initial triangle match, is paired with the projected star that has the same
            ' number. StarUsed keeps a catalog star from being claimed twice.
            If PL.Plate(TIndex0).SeqNum > -1 Then
                For SL2 = 0 To Amplitude - 1
                    If SLF(SL2).SeqNum = PL.Plate(TIndex0).SeqNum Then
                        MI = MI + 1
                        ML(MI).StarList1Index = TIndex0
                        ML(MI).StarList2Index = SL2
                        ML(MI).Used = True
                        StarUsed(SL2) = True
                        Exit For
                    End If
                Next
            End If
        Next

        ' Fits PL.Xform to the first-pass pairs only. The residual it returns is in radians, so it
        ' is multiplied by Scale to give pixels.
        PE = CoordTransformLSF( _
            PL.Plate, _
            SLF, _
            ML, _
            MI, _
            PL.Xform, _
            Resid, _
            False)

        PE *= PL.Xform.Scale

        'Need at least 8 matches
        'Conserve matches, if you can
        MatchTolerance2 = (2 * MaxError / PL.Xform.Scale) ^ 2

        For TIndex0 = 0 To PL.NumPlate - 1
            If KillPlateSolve Then GoTo EndSearch
            ' Second pass. Each unmatched plate star is mapped through the current fit and takes
            ' the first unused catalog star within tolerance. This is not the nearest one; it is
            ' the first in magnitude order.
            If PL.Plate(TIndex0).SeqNum = -1 Then
                TransformCoords( _
                    PL.Xform, _
                    PL.Plate(TIndex0).Xcen, _
                    PL.Plate(TIndex0).Ycen, _
                    PimgX, _
                    PimgY)
                For SL2 = 0 To Amplitude - 1
                    If StarUsed(SL2) = False Then
                        d2 = (SLF(SL2).Xcen - PimgX) ^ 2 + (SLF(SL2).Ycen - PimgY) ^ 2
                        If d2 < MatchTolerance2 Then
                            StarUsed(SL2) = True
                            MI += 1
                            ML(MI).Used = True
                            ML(MI).StarList1Index = TIndex0
                            ML(MI).StarList2Index = SL2
                            PL.Plate(TIndex0).SeqNum = SLF(SL2).SeqNum
                            ' Jumps to the Next of the outer loop, so the plate star stops
                            ' searching once it has a match.
                            GoTo firstnext
                        End If
                    End If
                Next
            End If
firstnext:
        Next

        ' The last argument of the fit is True only when more than six matches exist.
        If MI > 6 Then
            PE = CoordTransformLSF( _
            PL.Plate, _
            SLF, _
            ML, _
            MI, _
            PL.Xform, _
            Resid, _
            True)
        Else
            PE = CoordTransformLSF( _
            PL.Plate, _
            SLF, _
            ML, _
            MI, _
            PL.Xform, _
            Resid, _
            False)
        End If

        PE *= PL.Xform.Scale

        NS0 = MI

        ' Drops matches whose residual exceeds twice MaxError in pixels. The drop stops as soon as
        ' the count would fall below 8, so at least 8 survive even if some are still poor. Freed
        ' catalog stars and plate stars become available again to the next pass.
        If NS0 >= 8 Then
            For PStar = 1 To MI
                If Resid(PStar) * PL.Xform.Scale > 2 * MaxError Then
                    ML(PStar).Used = False
                    SL0 = ML(PStar).StarList1Index
                    SL1 = ML(PStar).StarList2Index
                    StarUsed(SL1) = False
                    PL.Plate(SL0).SeqNum = -1
                    NS0 -= 1
                    If NS0 < 8 Then Exit For
                End If
            Next
        End If

        '  Make a new match list without the removed set

        Start = 0
        ' Compacts ML in place, keeping order, so that entries 1..MI are all used. This is needed
        ' because CoordTransformLSF is given a count, not a filter.
        For PStar = 1 To MI
            If ML(PStar).Used Then
                Start += 1
                ML(Start) = ML(PStar)
            End If
        Next
        MI = Start

        ' This choice tests NS0, the count after rejection, not MI as in the earlier fit. After
        ' compaction, MI equals NS0.
        If NS0 > 6 Then
            PE = CoordTransformLSF( _
                PL.Plate, _
                SLF, _
                ML, _
                MI, _
                PL.Xform, _
                Resid, _
                True)
        Else
            PE = CoordTransformLSF( _
                PL.Plate, _
                SLF, _
                ML, _
                MI, _
                PL.Xform, _
                Resid, _
                False)
        End If

        PE *= PL.Xform.Scale

        'Need at least 8 matches
        'Conserve matches, if you can

        MatchTolerance2 = (2 * MaxError / PL.Xform.Scale) ^ 2

        ' Third pass. Unmatched plate stars are matched again using the cleaned fit. Exit For
        ' leaves only the inner loop, which here has the same effect as the GoTo used earlier.
        For TIndex0 = 0 To PL.NumPlate - 1
            If KillPlateSolve Then GoTo EndSearch
            If PL.Plate(TIndex0).SeqNum = -1 Then
                TransformCoords( _
                    PL.Xform, _
                    PL.Plate(TIndex0).Xcen, _
                    PL.Plate(TIndex0).Ycen, _
                    PimgX, _
                    PimgY)
                For SL2 = 0 To Amplitude - 1
                    If StarUsed(SL2) = False Then
                        d2 = (SLF(SL2).Xcen - PimgX) ^ 2 + (SLF(SL2).Ycen - PimgY) ^ 2
                        If d2 < MatchTolerance2 Then
                            StarUsed(SL2) = True
                            MI += 1
                            ML(MI).Used = True
                            ML(MI).StarList1Index = TIndex0
                            ML(MI).StarList2Index = SL2
                            PL.Plate(TIndex0).SeqNum = SLF(SL2).SeqNum
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
        If NS0 > 6 Then
            PE = CoordTransformLSF( _
                PL.Plate, _
                SLF, _
                ML, _
                MI, _
                PL.Xform, _
                Resid, _
                True)
        Else
            PE = CoordTransformLSF( _
                PL.Plate, _
                SLF, _
                ML, _
                MI, _
                PL.Xform, _
                Resid, _
                False)
        End If

        '  Final checking of match
        PL.Xform.FitErrorRadians = PE
        PE *= PL.Xform.Scale
        PL.Xform.FitErrorPix = PE

        ' A 9-coefficient bivariate polynomial is only fitted with more than 14 matches, which
        ' leaves spare equations beyond the 9 unknowns.
        If MI > 14 Then
            If KillPlateSolve Then GoTo EndSearch

            ' These buffers allow up to 10001 pairs, which is more than the 2000 matches ML can
            ' hold.
            Dim T1(10000), T2(10000), CX(10000), CY(10000) As Double
            PL.Xform.UCoef = New Double(9) {}
            PL.Xform.VCoef = New Double(9) {}
            PL.Xform.NumCoef = 9

            Dim NumCoef As Integer = 9
            ' Plate coordinates are divided by half the image diagonal to keep polynomial terms
            ' near unit size. For 4000×3000 pixels, CD = 2500 and the corner (4000,3000) becomes
            ' (1.6,1.2).
            Dim CD As Double = Sqrt(PL.Px ^ 2 + PL.Py ^ 2) / 2

            For PStar = 1 To MI

                PIndex = ML(PStar).StarList1Index
                TIndex = ML(PStar).StarList2Index

                T1(PStar - 1) = PL.Plate(PIndex).Xcen / CD
                T2(PStar - 1) = PL.Plate(PIndex).Ycen / CD
                CX(PStar - 1) = SLF(TIndex).Xcen
                CY(PStar - 1) = SLF(TIndex).Ycen

            Next

            ' U and V map plate positions to projected catalog positions. XCoef and YCoef give the
            ' reverse map, from catalog positions back to normalised plate positions.
            MathLib.BiPolyFit(T1, T2, CX, MI, PL.Xform.UCoef, NumCoef)
            MathLib.BiPolyFit(T1, T2, CY, MI, PL.Xform.VCoef, NumCoef)

            MathLib.BiPolyFit(CX, CY, T1, MI, PL.Xform.XCoef, NumCoef)
            MathLib.BiPolyFit(CX, CY, T2, MI, PL.Xform.YCoef, NumCoef)

            Dim Ss1, Ss2 As Double
            For PStar = 1 To MI

                PIndex = ML(PStar).StarList1Index
                TIndex = ML(PStar).StarList2Index

                PimgX = PL.Plate(PIndex).Xcen / CD
                PimgY = PL.Plate(PIndex).Ycen / CD
                Ss1 = MathLib.BipolySurface(PL.Xform.UCoef, NumCoef, PimgX, PimgY)
                Ss2 = MathLib.BipolySurface(PL.Xform.VCoef, NumCoef, PimgX, PimgY)
                VoteX = SLF(TIndex).Xcen
                VoteY = SLF(TIndex).Ycen
                ' Forward residual, in projected catalog units.
                d2 = (Ss1 - VoteX) ^ 2 + (Ss2 - VoteY) ^ 2
                SumXE2 += d2
                Ss1 = MathLib.BipolySurface(PL.Xform.XCoef, NumCoef, VoteX, VoteY)
                Ss2 = MathLib.BipolySurface(PL.Xform.YCoef, NumCoef, VoteX, VoteY)
                d2 = (Ss1 - PimgX) ^ 2 + (Ss2 - PimgY) ^ 2
                SumYE2 += d2
            Next
            PL.Xform.FitError3Radians = Sqrt(SumXE2 / MI)
            PL.Xform.FitError3Pix = CD * Sqrt(SumYE2 / MI)

        End If

        '  Convert the least squares solution to RA-Dec
        TransformPlateToJ2000(PL.Xform, PL.Px / 2, PL.Py / 2, PL.RARadCen, PL.DecRadCen)

        PL.XSize = PL.Px / PL.Xform.Scale
        PL.YSize = PL.Py / PL.Xform.Scale

        PL.NumMatched = MI

        Dim SumWMagO, SumWMagE, SumW2, StarMagO As Double
        Dim MatchedMag As Double

        ' Fits a single zero point between instrumental and catalog magnitudes. Each star is
        ' weighted by √SNR, and stars with zero or negative flux are skipped.
        For PStar = 1 To MI

            PIndex = ML(PStar).StarList1Index
            PStarT = PL.Plate(PIndex).Total
            If UseGaia = True Then
                MatchedMag = GaiaDR2.ReadUDRecordBySeqNum(PL.Plate(PIndex).SeqNum).Magint / 1000
            Else
                MatchedMag = UCAC4.ReadUC4RecordBySeqNum(PL.Plate(PIndex).SeqNum).Mag / 1000
            End If

            If PStarT > 0 Then
                VD3 = Sqrt(PL.Plate(PIndex).SNR)
                StarMagO = -2.5 * Math.Log10(PStarT)
                SumW2 += VD3
                SumWMagO += VD3 * StarMagO
                SumWMagE += VD3 * MatchedMag
            End If
        Next

        ' The offset equals the weighted mean of (catalog − instrumental). For example, flux 10000
        ' gives −2.5·log10(10000) = −10; with a catalog magnitude of 12, the offset is 22.
        If SumW2 > 0 Then PL.MagOffset = -(SumWMagO - SumWMagE) / SumW2

        For TIndex0 = 0 To PL.NumPlate - 1

            PStarT = PL.Plate(TIndex0).Total
            ' Applied to every plate star, matched or not. With offset 22, a star with Total 10000
            ' is estimated at −10 + 22 = 12.
            PL.Plate(TIndex0).MagEstimate = -2.5 * Math.Log10(PStarT) + PL.MagOffset
            SeqNumI = PL.Plate(TIndex0).SeqNum
            If SeqNumI > -1 Then
                If UseGaia = True Then
                    MatchedMag = GaiaDR2.ReadUDRecordBySeqNum(SeqNumI).Magint / 1000
                Else
                    MatchedMag = UCAC4.ReadUC4RecordBySeqNum(SeqNumI).Mag / 1000
                End If
                PL.Plate(TIndex0).UC4Mag = MatchedMag
            End If

        Next

        ' Every plate star, matched or not, gets a J2000 position from the final transform.
        For TIndex0 = 0 To PL.NumPlate - 1
            TransformPlateToJ2000(PL.Xform, PL.Plate(TIndex0).Xcen, PL.Plate(TIndex0).Ycen, PL.Plate(TIndex0).RARad, PL.Plate(TIndex0).DecRad)
        Next
        Exit Sub

' Reached only when KillPlateSolve is set. PL then keeps whatever partial match state exists at
' that point.
EndSearch:

    End Sub

    '==================================================================================================
    '  Initial Triangle match using UC4 Catalog 
    '==================================================================================================
    Private Shared Function InitialMatchByTriangles(ByRef PL As PlateListType) As Boolean
        '----------------------------------------------------------------------------

        '---------------------- Variables ------------------------------------
        Dim StarCat() As UCAC4.UC4Type
        Dim NumStars As Integer
        Dim TIndex, PIndex As Integer
        Dim PE As Double
        Dim VT2 As MathLib.Vect2
        Dim RAT, DecT As Double
        Dim Visible As Boolean
        Dim TIndex0, PStar As Integer
        Dim ML() As MatchLib.MatchMemberType
        Dim NS0, SS0, SS1 As Integer
        Dim OurRA, OurDec As Double
        Dim StarTriangle() As MatchLib.TriangleType
        Dim PlateTriangle() As MatchLib.TriangleType
        Dim NumPlateTriangles, NumStarTriangles As Integer
        Dim MatchArray(,) As Long
        Dim VotingResiduals() As Double
        Dim DT1, DT2, DT3 As Long
        Dim StarCat2() As MatchLib.StarStatsType
        Dim FirstMatchX As Double
        Dim MaxC As Double
        Dim ChiXI As Integer
        Dim TotQ, TotalCount As Integer
        Dim FitOK As Boolean
        Dim TPStarX, TPStarY As Double
        Dim ORA, ODec As Double
        Dim PXform2 As Projection

        ' Without starting coordinates there is no field to pull catalog stars from. Fewer than
        ' six plate stars cannot give the five matches needed below.
        If PL.HaveStartingCoords = False Then
            Return False
        End If

        If PL.NumPlate < 6 Then
            Return False
        End If

        RaiseEvent MatchInProgress("Triangles")

        ReDim StarCat(200000)
        PXform2 = New Projection(True)
        ReDim ML(500)
        ReDim PlateTriangle(1)
        ReDim StarTriangle(1)
        ReDim MatchArray(100, 100)
        ReDim VotingResiduals(500)
        ReDim StarCat2(100)

        OurRA = PL.RARadCen
        OurDec = PL.DecRadCen

        PL.IsMatched = False
        ' Clears every earlier match. RefineMatch relies on these SeqNum values, so a failed
        ' triangle match leaves all stars marked as unmatched.
        For TIndex0 = 0 To PL.NumPlate - 1
            PL.Plate(TIndex0).SeqNum = -1
        Next
        PL.Xform.Px = PL.Px
        PL.Xform.Py = PL.Py

        '----------------- Make the catalog for this match -------------------------
        'Find fainter solve mag for larger images
        Dim FiledRadiusDeg As Double = MathLib.RadToDeg(Min(PL.XSize, PL.YSize) / 2)
        ' Same limit as in RefineMatch but with no CatalogDepth term; it is in thousandths of a
        ' magnitude.
        Dim MagLimit2 As Double = Math.Round((14 - 5 * Math.Log10(FiledRadiusDeg)) * 1000)
        Dim RadiusSolveRad As Double = System.Math.Sqrt((PL.XSize ^ 2) + (PL.YSize ^ 2)) / 2

        UCAC4.MakeUC4Catalog(OurRA, OurDec, RadiusSolveRad, MagLimit2, StarCat, NumStars, 200000)
        UCAC4.SortUC4byMag(StarCat, NumStars)

        '----------------------- Convert J2000 catalog to screen coords -------------------
        'The xform is used to transform from J2000 to screen
        PXform2.SetScreen(0, 0, 1)
        PXform2.SetProjectionJ2000(OurRA, OurDec, 0)

        PL.Xform.RACen = OurRA
        PL.Xform.DecCen = OurDec

        ' Only the 100 brightest catalog stars are used; StarCat2 is sized 0..100 to hold them.
        If NumStars > 100 Then NumStars = 100

        For TIndex = 0 To NumStars - 1
            UCAC4.UC4ToRad(StarCat(TIndex), Epoch, RAT, DecT, 2000)
            VT2 = PXform2.J2000ToScreen(RAT, DecT, Visible)
            ' PStar starts at 0, so StarCat2 is filled from index 0, and afterwards PStar holds
            ' the number of catalog stars placed.
            StarCat2(PStar).SeqNum = StarCat(TIndex).SeqNum
            StarCat2(PStar).Xcen = VT2.X
            StarCat2(PStar).Ycen = VT2.Y
            StarCat2(PStar).Mag = StarCat(TIndex).Mag
            PStar = PStar + 1
        Next

        NumPlateTriangles = PL.NumPlate
        NumStarTriangles = PStar

        ' Keeps the plate and catalog star counts within 10 of each other, then caps both at 45.
        ' For example, 60 plate and 30 catalog stars become 40 and 30.
        If NumPlateTriangles > (10 + NumStarTriangles) Then NumPlateTriangles = NumStarTriangles + 10
        If NumStarTriangles > (10 + NumPlateTriangles) Then NumStarTriangles = NumPlateTriangles + 10

        NumPlateTriangles = Min(NumPlateTriangles, 45)
        NumStarTriangles = Min(NumStarTriangles, 45)

        If NumPlateTriangles < 5 Or NumStarTriangles < 5 Then
            Return False
        End If

        DT1 = MakeTriangleArray(PL.Plate, NumPlateTriangles, PlateTriangle)
        DT2 = MakeTriangleArray(StarCat2, NumStarTriangles, StarTriangle)
        DT3 = MakeVotingArray(MatchArray, NumPlateTriangles, NumStarTriangles, PlateTriangle, DT1, StarTriangle, DT2)
        ' NS0 is the number of star pairs MakeMatchArray writes into ML from the triangle votes;
        ' the fits below read ML from index 1.
        NS0 = MakeMatchArray(MatchArray, NumPlateTriangles, NumStarTriangles, ML)

        ' Only five or more pairs continue; counts of 3 and 4 also return False.
        If NS0 < 3 Then
            Return False
        End If

        If NS0 >= 5 Then GoTo good

        Return False

good:   ' if num stars > 4

        'Need at least 4 matches
        'Conserve matches, if you can

        While NS0 > 4 And TotQ < 5
            If KillPlateSolve Then GoTo EndSearch
            TotQ += 1
            PE = CoordTransformLSF(PL.Plate, _
                                   StarCat2, _
                                   ML, _
                                   NS0, _
                                   PL.Xform, _
                                   VotingResiduals, _
                                   False)
            PE *= PL.Xform.Scale
            'See if this works
            If PE < 1.5 And PL.Xform.Stretch < 0.015 And PL.Xform.Skew < 0.015 And NS0 > 4 Then GoTo GoodMatch

            SS0 = NS0
            FitOK = PE < 1.5 And PL.Xform.Stretch < 0.015 And PL.Xform.Skew < 0.015

            ' Repeatedly disables the used pair with the largest residual and refits, until the
            ' fit is good or only 5 pairs remain enabled. SS0 counts the pairs still enabled.
            While SS0 > 5 And Not FitOK
                MaxC = -1.0E+30
                ChiXI = -1
                For SS1 = 1 To NS0
                    If ML(SS1).Used And VotingResiduals(SS1) > MaxC Then
                        MaxC = VotingResiduals(SS1)
                        ChiXI = SS1
                    End If
                Next
                ML(ChiXI).Used = False

                PE = CoordTransformLSF(PL.Plate, _
                                         StarCat2, _
                                         ML, _
                                         NS0, _
                                         PL.Xform, _
                                         VotingResiduals, _
                                         False)

                PE *= PL.Xform.Scale
                FitOK = PE < 1.5 And PL.Xform.Stretch < 0.015 And PL.Xform.Skew < 0.015
                SS0 -= 1
            End While

            If PE < 1.5 And PL.Xform.Stretch < 0.015 And PL.Xform.Skew < 0.015 And NS0 > 4 Then GoTo GoodMatch

            ' Re-enables every pair before shortening the list, so the next round starts from a
            ' full prefix of ML.
            For PStar = 1 To NS0
                ML(PStar).Used = True
            Next

            ' The list shrinks by 2 when it has more than 10 pairs and by 1 otherwise, and by one
            ' more if it is still above 16. For example, 20 becomes 18 and then 17.
            If NS0 > 10 Then
                NS0 -= 2
            Else
                NS0 -= 1
            End If

            If NS0 > 16 Then NS0 -= 1

        End While

        Return False

GoodMatch:

        PL.Xform.RACen = OurRA
        PL.Xform.DecCen = OurDec

        ' The projection is rebuilt on the starting centre so that the fitted position of the
        ' image middle can be turned back into RA and Dec.
        PXform2.SetScreen(0, 0, 1)
        PXform2.SetProjectionJ2000(PL.Xform.RACen, PL.Xform.DecCen, 0)

        Call TransformCoords(PL.Xform, PL.Px / 2, PL.Py / 2, TPStarX, TPStarY)
        PXform2.ScreenToJ2000(TPStarX, TPStarY, ORA, ODec)

        PL.RARadCen = ORA
        PL.DecRadCen = ODec

        TotalCount = 0

        ' Only the pairs still enabled give their catalog sequence numbers to plate stars; these
        ' are the numbers RefineMatch picks up in its first pass.
        For PStar = 1 To NS0
            If ML(PStar).Used Then

                PIndex = ML(PStar).StarList1Index
                TIndex = ML(PStar).StarList2Index
                FirstMatchX = VotingResiduals(PStar)

                PL.Plate(PIndex).SeqNum = StarCat2(TIndex).SeqNum
                TotalCount = TotalCount + 1

            End If

        Next

        Return True

EndSearch:
        Return False

    End Function
    Private Shared Sub SortOrcaCat(ByVal Cat() As MatchLib.OrcaType, ByVal NumCat As Integer)
        Dim jump As Long
        Dim I, J As Long
        Dim Temp As OrcaType

        '  There are N/(2^k) elements in the kth pass through the list.
        jump = NumCat \ 2
        ' Make succesively smaller jumps through the list.
        Do While jump <> 0

            ' Do a bubble sort of this pass.
            For I = jump To NumCat - 1
                J = I - jump
                ' J = j is the first element of a pair to compare.
                ' J+jump = k is the second element of the pair to compare.
                ' Compare the jth and kth items.
                If Cat(J).D0 > Cat(I).D0 Then

                    Temp = Cat(J)
                    Cat(J) = Cat(I)
                    Cat(I) = Temp
                    If jump = 1 AndAlso J > 0 Then
                        ' After the Next increment, the next comparison is between J−1 and J, the
                        ' element that was just moved.
                        I = J - 1
                    End If
                End If
            Next I

            ' Get the size of the next round.
            jump = Int(jump / 1.3)
        Loop

    End Sub
    ''' <summary>
    ''' Sorts by Mag, brightest (smallest) first, using the same shrinking-gap scheme as
    ''' SortOrcaCat.
    ''' </summary>
    Private Shared Sub SortPlateCatbyMag(ByVal Cat() As MatchLib.PlateCatType, ByVal NumCat As Integer)
        Dim jump As Long
        Dim I, J As Long
        Dim Temp As MatchLib.PlateCatType

        '  There are N/(2^k) elements in the kth pass through the list.
        jump = NumCat \ 2
        ' Make succesively smaller jumps through the list.
        Do While jump <> 0

            ' Do a bubble sort of this pass.
            For I = jump To NumCat - 1
                J = I - jump
                ' J = j is the first element of a pair to compare.
                ' J+jump = k is the second element of the pair to compare.
                ' Compare the jth and kth items.
                If Cat(J).Mag > Cat(I).Mag Then

                    'Sort by mag
                    Temp = Cat(J)
                    Cat(J) = Cat(I)
                    Cat(I) = Temp
                    If jump = 1 AndAlso J > 0 Then
                        I = J - 1
                    End If
                End If
            Next I

            ' Get the size of the next round.
            jump = Int(jump / 1.3)
        Loop

    End Sub
    ''' <summary>
    ''' Turns four points into a descriptor that does not change with scale, rotation or the order
    ''' of the input. The two points farthest apart become S0 and S1. S2 is the remaining point
    ''' closest to either end, and S3 is the last point. S0 is always the end nearer to S2.
    ''' </summary>
    Private Shared Function MakeOrca(ByVal P() As MathLib.Vect2, ByRef S() As Integer) As MatchLib.OrcaType
        'Finds longest distance, calls that 30000.  all other distances are fractions
        Dim A, B As Integer
        Dim D0 As Double
        Dim D(3, 3) As Double
        Dim MaxD As Double
        Dim MinD As Double
        Dim FP0, FP1, SP, TP, HP2 As Integer
        Dim ClosestTP2 As Boolean

        MaxD = -1
        For A = 0 To 3
            For B = A + 1 To 3
                D0 = Sqrt((P(A).X - P(B).X) ^ 2 + (P(A).Y - P(B).Y) ^ 2)
                D(A, B) = D0
                D(B, A) = D0
                If D0 > MaxD Then
                    MaxD = D0
                    FP0 = A
                    FP1 = B
                End If
            Next
        Next

        ' If all four points coincide, the function returns an empty descriptor, which avoids
        ' dividing by zero.
        If MaxD <= 0 Then Exit Function

        'Find the remaining point closest to either end of the longest distance
        MinD = 1.0E+30

        For A = 0 To 3
            If A <> FP0 And A <> FP1 Then
                'Says is A closer to P1 or P2
                D0 = D(FP0, A)
                If D0 < MinD Then
                    MinD = D0
                    ClosestTP2 = True
                    SP = A
                End If
                D0 = D(FP1, A)
                If D0 < MinD Then
                    MinD = D0
                    ClosestTP2 = False
                    SP = A
                End If
            End If
        Next

        For A = 0 To 3
            If A <> FP0 And A <> FP1 And A <> SP Then TP = A
        Next

        ' Swaps the ends so that FP0 is the end of the longest side nearest SP.
        If ClosestTP2 = False Then
            HP2 = FP0
            FP0 = FP1
            FP1 = HP2
        End If

        MakeOrca.S0 = S(FP0)
        MakeOrca.S1 = S(FP1)
        MakeOrca.S2 = S(SP)
        MakeOrca.S3 = S(TP)

        ' Each distance is a fraction of the longest side scaled to 30000. It never exceeds 30000,
        ' so it fits in a Short. For example, with MaxD 10 and a distance of 2, the stored value
        ' is 6000.
        MakeOrca.D0 = CShort(D(FP0, SP) * 30000 / MaxD)
        MakeOrca.D1 = CShort(D(FP0, TP) * 30000 / MaxD)
        MakeOrca.D2 = CShort(D(FP1, SP) * 30000 / MaxD)
        MakeOrca.D3 = CShort(D(FP1, TP) * 30000 / MaxD)
        MakeOrca.D4 = CShort(D(SP, TP) * 30000 / MaxD)

        Return (MakeOrca)

    End Function
    ''' <summary>
    ''' Builds a descriptor from the brightest catalog stars around a sky position. The four
    ''' brightest are used, but if one lies within Radius/100 of another it is replaced by the next
    ''' brighter star. Numbers 4 to 7 are tried as replacements, in that order.
    ''' </summary>
    Private Shared Function MakeOrcaRADec(ByVal RARad As Double, ByVal DecRad As Double, _
                                          ByVal Radius As Double, _
                                          ByVal Epoch As Double) As MatchLib.OrcaType

        Dim I, J As Integer
        Dim D0 As Double
        Dim StarCat(100000) As UCAC4.UC4Type
        Dim NumStars As Integer
        Dim FieldDiameterDeg, MagLimit As Double
        Dim Proj As Projection
        Dim ProjRA, ProjDec As Double
        Dim TriangleP(10) As MathLib.Vect2
        Dim TriangleSeqNum(10) As Integer
        Dim MaxS As Integer

        'Generate a UC4 for the field surrounding a star
        FieldDiameterDeg = Radius * 180 / PI
        MagLimit = Math.Round((14 - 5 * Math.Log10(FieldDiameterDeg)) * 1000)
        UCAC4.MakeUC4Catalog(RARad, DecRad, Radius, MagLimit, StarCat, NumStars, 100000)
        UCAC4.SortUC4byMag(StarCat, NumStars)
        Dim Visible As Boolean
        ' With fewer than four stars, all points are still zero, so MakeOrca returns an empty
        ' descriptor.
        If NumStars < 4 Then
            Return (MakeOrca(TriangleP, TriangleSeqNum))
        End If

        Proj = New Projection(True)
        Proj.SetScreen(0, 0, 1)
        Proj.SetProjectionJ2000(RARad, DecRad, 0)

        ' Projects up to the nine brightest stars. TriangleP holds 11 entries, so this range
        ' always fits.
        For I = 0 To Min(NumStars - 1, 8)
            UCAC4.UC4ToRad(StarCat(I), Epoch, ProjRA, ProjDec, 2000)
            TriangleP(I) = Proj.J2000ToScreen(ProjRA, ProjDec, Visible)
            TriangleSeqNum(I) = StarCat(I).SeqNum
        Next

        ' The replacement rounds run only while enough stars exist; each round brings in the star
        ' at index MaxS.
        If NumStars < 5 Then
            Return (MakeOrca(TriangleP, TriangleSeqNum))
        End If

        MaxS = 4
        For I = 0 To 2
            For J = I + 1 To 3
                'If the next star is super close to another one, throw it away and grab next star
                D0 = Sqrt((TriangleP(I).X - TriangleP(J).X) ^ 2 + (TriangleP(I).Y - TriangleP(J).Y) ^ 2)
                ' Compared against Radius/100, with the screen at scale 1, so the distance is in
                ' projected units.
                If D0 < Radius / 100 Then
                    TriangleP(J) = TriangleP(MaxS)
                    TriangleSeqNum(J) = TriangleSeqNum(MaxS)
                End If
            Next
        Next

        If NumStars < 6 Then
            Return (MakeOrca(TriangleP, TriangleSeqNum))
        Else
            MaxS = 5
            For I = 0 To 2
                For J = I + 1 To 3
                    'If the next star is super close to another one, throw it away and grab next star
                    D0 = Sqrt((TriangleP(I).X - TriangleP(J).X) ^ 2 + (TriangleP(I).Y - TriangleP(J).Y) ^ 2)
                    If D0 < Radius / 100 Then
                        TriangleP(J) = TriangleP(MaxS)
                        TriangleSeqNum(J) = TriangleSeqNum(MaxS)
                    End If
                Next
            Next
        End If

        If NumStars < 7 Then
            Return (MakeOrca(TriangleP, TriangleSeqNum))
        Else
            MaxS = 6
            For I = 0 To 2
                For J = I + 1 To 3
                    'If the next star is super close to another one, throw it away and grab next star
                    D0 = Sqrt((TriangleP(I).X - TriangleP(J).X) ^ 2 + (TriangleP(I).Y - TriangleP(J).Y) ^ 2)
                    If D0 < Radius / 100 Then
                        TriangleP(J) = TriangleP(MaxS)
                        TriangleSeqNum(J) = TriangleSeqNum(MaxS)
                    End If
                Next
            Next
        End If

        If NumStars < 8 Then
            Return (MakeOrca(TriangleP, TriangleSeqNum))
        Else
            MaxS = 7
            For I = 0 To 2
                For J = I + 1 To 3
                    'If the next star is super close to another one, throw it away and grab next star
                    D0 = Sqrt((TriangleP(I).X - TriangleP(J).X) ^ 2 + (TriangleP(I).Y - TriangleP(J).Y) ^ 2)
                    If D0 < Radius / 100 Then
                        TriangleP(J) = TriangleP(MaxS)
                        TriangleSeqNum(J) = TriangleSeqNum(MaxS)
                    End If
                Next
            Next
        End If

        Return (MakeOrca(TriangleP, TriangleSeqNum))
    End Function
    ''' <summary>
    ''' Euclidean distance between two descriptors over their five normalised distances, given as a
    ''' fraction of the longest side. For example, a difference of 300 in each of the five gives
    ''' √(5·300²) ≈ 670.8, and 670.8/30000 ≈ 0.022.
    ''' </summary>
    Private Shared Function OrcaDist(ByVal Orca1 As MatchLib.OrcaType, ByVal Orca2 As MatchLib.OrcaType) As Double

        OrcaDist = (Orca1.D0 - Orca2.D0) ^ 2 + (Orca1.D1 - Orca2.D1) ^ 2 + (Orca1.D2 - Orca2.D2) ^ 2

        OrcaDist += (Orca1.D3 - Orca2.D3) ^ 2 + (Orca1.D4 - Orca2.D4) ^ 2
        OrcaDist = Sqrt(OrcaDist) / 30000

    End Function
    ''' <summary>
    ''' Same measure as OrcaDist, taken against an OrcaDistType.
    ''' </summary>
    Private Shared Function DistOrcaDistance(ByVal Orca1 As MatchLib.OrcaType, ByVal Orca2 As MatchLib.OrcaDistType) As Double

        DistOrcaDistance = (Orca1.D0 - Orca2.D0) ^ 2 + (Orca1.D1 - Orca2.D1) ^ 2 + (Orca1.D2 - Orca2.D2) ^ 2

        DistOrcaDistance += (Orca1.D3 - Orca2.D3) ^ 2 + (Orca1.D4 - Orca2.D4) ^ 2
        DistOrcaDistance = Sqrt(DistOrcaDistance) / 30000

    End Function
    ''' <summary>
    ''' True only when all four star sequence numbers agree, slot by slot; the distances are not
    ''' compared. Because MakeOrca sets the slot order, the same four stars give the same order.
    ''' </summary>
    Public Shared Function CompareOrca(ByVal Orca1 As MatchLib.OrcaType, ByVal Orca2 As MatchLib.OrcaType) As Boolean

        'This is a truely rough check, used to create the OrcaCatalog
        If Orca1.S0 = Orca2.S0 And Orca1.S1 = Orca2.S1 And Orca1.S2 = Orca2.S2 And Orca1.S3 = Orca2.S3 Then
            Return True
        End If

        Return False

    End Function


End Class
