' Solves a plate whose approximate centre is already known by matching four-star patterns (orcas)
' between the plate and a UCAC4 or Gaia DR2 catalog. InitialMatchLocalOrca builds the catalog
' side. It pulls stars around PL's starting centre, projects them onto a tangent plane, bins them
' into a grid, samples quads on concentric rings, then sorts the quads and passes them to
' MatchOrca. MatchOrca samples quads from the plate's pixel positions in the same ring pattern,
' looks up catalog quads with nearby D0 and D1 through the binary search FindOrcaIndex, and fits
' an affine transform to each candidate. A candidate is accepted only after a wider fit with
' further stars passes tighter limits; then PL's centre, scale and star sequence numbers are
' written. On the Gaia path the two routines share UDCat and NumUDCat, and both return False early
' when KillPlateSolve is set.
Imports ValleRa.MathLib

Partial Public Class MatchLib

    '*****************************************************************************************************************************

    Private Shared Function MatchOrca(ByRef PL As PlateListType, Cat() As OrcaType, NumCat As Integer, CatalogRadiusRad As Double, Optional UseGaia As Boolean = False) As Boolean
        'PL has pixel coords of plate
        'Cat is orca catalog
        'Finds orcas around plate, uses simple transforms to convert---------------------
        Dim NumSteps As Integer, R As Double, Angle As Double, AngleStep As Double, A0 As Double
        Dim CatNum As Integer, NumMatch As Integer, MaxStarUse As Integer, CN2 As Integer
        Dim NumECat As Integer, L As Integer, NumOrca As Integer, OrcaFound As Boolean
        Dim NumStarMatch As Integer, MinOrcas As Integer
        Dim RADeg As Double, DecDeg As Double, RACen As Double, DecCen As Double, Mag As Double
        Dim Lat As Boolean, T As MathLib.AffineType, ErrOrca As Double, Scale As Double
        Dim Theta As Double, Stretch As Double, Skew As Double, Imx1 As Double, Imy1 As Double
        Dim Dx As Double, ErrorLimit As Double, ErrorLimitRad As Double
        Dim OriginalCatalogRadiusArcMin As Double, DTotal As Double
        Dim CornerRADeg As Double, CornerDecDeg As Double, MagLimit As Double
        Dim RAEdgeRad As Double, DecEdgeRad As Double

        ' Returns True and updates PL once a plate quad matches a catalog quad and the
        ' verification fit passes, otherwise False. CatalogRadiusRad is the quad radius in radians
        ' used when Cat was built.
        AddDebugString("--- MatchOrca: UseGaia = " & UseGaia)
        If PL.HaveStartingCoords = False Then Return False
        ' Seven is also the minimum number of paired points the final verification fit accepts.
        If PL.NumPlate < 7 Then Return False

        ' DA and E hold paired plate (pixel) and catalog (tangent-plane) points for AffineFit0,
        ' and F holds the plate indices of the current quad. OrcaPoint remembers plate quads
        ' already tried.
        Dim DA(0 To 100) As Vect2, E(0 To 100) As Vect2, F(0 To 100) As Integer
        Dim OrcaPoint(0 To 1000) As OrcaType
        Dim Proj As Projection = New Projection(True)
        Dim UC4(0 To 100000) As UCAC4.UC4Type
        Dim E1(0 To 1000) As Vect2, E1Seq(0 To 1000) As Integer

        For N = 0 To PL.NumPlate - 1
            ' SeqNum = -1 marks a plate star with no catalog identification.
            PL.Plate(N).SeqNum = -1
        Next N

        Proj.SetScreen(0, 0, 1)
        ' R is half the plate diagonal in pixels, the outer limit of the sampling rings.
        R = Math.Sqrt(PL.Px ^ 2 + PL.Py ^ 2) / 2
        ' Angle converts radians to pixels: Px pixels span XSize, the width InitialMatchLocalOrca
        ' treats as radians.
        Angle = PL.Px / PL.XSize
        Dx = 0.01
        ErrorLimit = 1.5
        ' ErrorLimit is in pixels, and ErrorLimitRad is the same tolerance on the tangent plane.
        ' Dx bounds stretch and skew.
        ErrorLimitRad = ErrorLimit / Angle
        ' MinOrcas is the half-width of the D0/D1 window used in the catalog lookup below.
        MinOrcas = 300

        ' Despite its name this is the quad radius in pixels. For example, 0.002 rad at 4000
        ' pixels per radian gives 8 pixels.
        OriginalCatalogRadiusArcMin = CatalogRadiusRad * Angle * 1
        ' RAEdgeRad is the half-diagonal in radians, the radius used for verification stars, and
        ' DecEdgeRad is the same length in degrees.
        RAEdgeRad = R / Angle
        DecEdgeRad = RAEdgeRad * 180 / Math.PI
        ' Larger fields get a brighter limit, scaled by 1000. For example, a half-diagonal of 0.5
        ' degrees gives (14 + 1.505) × 1000 = 15505.
        MagLimit = Math.Round((14 - 5 * Math.Log10(DecEdgeRad)) * 1000)

        ' Rings step outward by two thirds of the quad radius, and each ring gets about
        ' 3π·DA1/step + 1 samples. This puts neighbouring samples two thirds of a step apart along
        ' the ring, and the ring at 0 is the single centre point.
        For DA1 = 0 To R - OriginalCatalogRadiusArcMin / 2 Step OriginalCatalogRadiusArcMin / 1.5
            NumSteps = 3 * Math.PI * DA1 / (OriginalCatalogRadiusArcMin / 1.5) + 1
            AngleStep = 2 * Math.PI / NumSteps
            For j = 0 To NumSteps - 1
                If KillPlateSolve Then Return False
                A0 = j * AngleStep
                ' Sample centre in pixels, offset from the plate centre despite the Deg names.
                CornerRADeg = DA1 * Math.Cos(A0) + (PL.Px / 2)
                CornerDecDeg = DA1 * Math.Sin(A0) + (PL.Py / 2)
                '*** Make sure it is inside image
                If CornerRADeg < OriginalCatalogRadiusArcMin / 1.5 Or CornerRADeg > PL.Px - OriginalCatalogRadiusArcMin / 1.5 Or CornerDecDeg < OriginalCatalogRadiusArcMin / 1.5 Or CornerDecDeg > PL.Py - OriginalCatalogRadiusArcMin / 1.5 Then Continue For

                NumECat = 0
                L = 0
                ' The first four plate stars in list order within the quad radius form the quad,
                ' so the choice depends on how PL.Plate is ordered. Samples with fewer than four
                ' are skipped.
                Do While NumECat < 4 And L < PL.NumPlate
                    If Math.Sqrt((PL.Plate(L).Xcen - CornerRADeg) ^ 2 + (PL.Plate(L).Ycen - CornerDecDeg) ^ 2) <= OriginalCatalogRadiusArcMin Then
                        DA(NumECat).X = PL.Plate(L).Xcen
                        DA(NumECat).Y = PL.Plate(L).Ycen
                        F(NumECat) = L
                        NumECat += 1
                    End If
                    L += 1
                Loop
                If NumECat <> 4 Then Continue For

                ' Overlapping samples often pick the same four stars. Comparing against every
                ' earlier quad keeps each one from being matched twice.
                Dim Test As OrcaType = MakeOrca(DA, F)
                OrcaFound = False
                For J1 = 0 To NumOrca - 1
                    If CompareOrca(Test, OrcaPoint(J1)) Then OrcaFound = True
                Next J1
                If OrcaFound = False Then
                    OrcaPoint(NumOrca) = Test : NumOrca += 1
                Else
                    Continue For
                End If
                ' Only catalog quads whose D0 and D1 both lie strictly within ±MinOrcas of the
                ' plate quad's are considered.
                Dim D0n As Integer = Test.D0 - MinOrcas
                Dim D0x As Integer = Test.D0 + MinOrcas
                Dim D1s As Integer = Test.D1 - MinOrcas
                Dim D1x As Integer = Test.D1 + MinOrcas
                ' The binary search on D0 brackets OL..OH, which needs Cat ordered by D0. D1 is
                ' still checked entry by entry below.
                Dim OL As Integer = FindOrcaIndex(Cat, NumCat, D0n)
                Dim OH As Integer = FindOrcaIndex(Cat, NumCat, D0x)
                For J1 = OL To OH
                    If Cat(J1).D1 <= D1s Then Continue For
                    If Cat(J1).D1 >= D1x Then Continue For
                    DTotal = OrcaDist(Test, Cat(J1))
                    ' Only catalog quads with a shape distance under 0.01 go on to a fit.
                    If DTotal < 0.01 Then
                        AddDebugString("Kdist = " & DTotal)
                        Dim OutCat As OrcaType = Cat(J1)
                        CatNum += 1

                        ' The S0 star becomes the tangent point, so its projected position is the
                        ' origin placed in E(0).
                        If UseGaia Then
                            GaiaDR2.GetUDcatRARadDecRadMag(GaiaDR2.ReadUDRecordBySeqNum(OutCat.S0), RACen, DecCen, Mag, Epoch)
                        Else
                            UCAC4.UC4ToRad(UCAC4.ReadUC4RecordBySeqNum(OutCat.S0), Epoch, RACen, DecCen, 2000.0)
                        End If
                        AddDebugString("RACen, DecCen = " & StringLib.RARadtoStrHrMinSec(RACen, 2, False) & "  " & StringLib.DecRadtoStrDegMinSec(DecCen, 1, False))
                        Proj.SetProjectionJ2000(RACen, DecCen, 0.0)

                        E(0).X = 0.0
                        E(0).Y = 0.0
                        DA(0).X = PL.Plate(Test.S0).Xcen
                        DA(0).Y = PL.Plate(Test.S0).Ycen

                        If UseGaia Then
                            GaiaDR2.GetUDcatRARadDecRadMag(GaiaDR2.ReadUDRecordBySeqNum(OutCat.S1), RADeg, DecDeg, Mag, Epoch)
                        Else
                            UCAC4.UC4ToRad(UCAC4.ReadUC4RecordBySeqNum(OutCat.S1), Epoch, RADeg, DecDeg, 2000.0)
                        End If
                        ' S1..S3 are projected around S0 and paired in DA with the plate star in
                        ' the same slot of Test, so the point order of both quads must correspond.
                        E(1) = Proj.J2000ToScreen(RADeg, DecDeg, Lat)
                        DA(1).X = PL.Plate(Test.S1).Xcen
                        DA(1).Y = PL.Plate(Test.S1).Ycen

                        If UseGaia Then
                            GaiaDR2.GetUDcatRARadDecRadMag(GaiaDR2.ReadUDRecordBySeqNum(OutCat.S2), RADeg, DecDeg, Mag, Epoch)
                        Else
                            UCAC4.UC4ToRad(UCAC4.ReadUC4RecordBySeqNum(OutCat.S2), Epoch, RADeg, DecDeg, 2000.0)
                        End If
                        E(2) = Proj.J2000ToScreen(RADeg, DecDeg, Lat)
                        DA(2).X = PL.Plate(Test.S2).Xcen
                        DA(2).Y = PL.Plate(Test.S2).Ycen

                        If UseGaia Then
                            GaiaDR2.GetUDcatRARadDecRadMag(GaiaDR2.ReadUDRecordBySeqNum(OutCat.S3), RADeg, DecDeg, Mag, Epoch)
                        Else
                            UCAC4.UC4ToRad(UCAC4.ReadUC4RecordBySeqNum(OutCat.S3), Epoch, RADeg, DecDeg, 2000.0)
                        End If
                        E(3) = Proj.J2000ToScreen(RADeg, DecDeg, Lat)
                        DA(3).X = PL.Plate(Test.S3).Xcen
                        DA(3).Y = PL.Plate(Test.S3).Ycen

                        ErrOrca = MathLib.AffineFit0(DA, E, 4, T)
                        Scale = 1 / T.Alfa
                        Theta = T.Theta * 180 / Math.PI
                        ' Stretch is the distance of |Beta| from 1 and Skew is |Gamma|. ErrOrca is
                        ' multiplied by Scale (1/Alfa) before it is compared with ErrorLimit.
                        Stretch = Math.Abs(Math.Abs(T.Beta) - 1)
                        Skew = Math.Abs(T.Gamma)
                        ErrOrca *= Scale
                        AddDebugString("FitError, Scale, Theta, Stretch, Skew = " & ErrOrca & "  " & Scale & "  " & Theta & "  " & Stretch & "  " & Skew)
                        ' This loose test uses twice the final limits: error under 3, stretch and
                        ' skew under 0.02. Four points give little redundancy, so the decision
                        ' rests on the verification fit.
                        If ErrOrca < ErrorLimit * 2 And Stretch < Dx * 2 And Skew < Dx * 2 Then

                            NumMatch += 1
                            AddDebugString("++ Orca Match found, Verifying:")
                            ' Identifications left by an earlier candidate are cleared before this
                            ' quad's four stars are labelled.
                            For N = 0 To PL.NumPlate - 1
                                PL.Plate(N).SeqNum = -1
                            Next N

                            PL.Plate(Test.S0).SeqNum = OutCat.S0
                            PL.Plate(Test.S1).SeqNum = OutCat.S1
                            PL.Plate(Test.S2).SeqNum = OutCat.S2
                            PL.Plate(Test.S3).SeqNum = OutCat.S3

                            If UseGaia Then
                                ' Reuses UDCat, sorted by magnitude in InitialMatchLocalOrca, and
                                ' keeps stars within the half-diagonal of the new centre, skipping
                                ' the quad's own four. Adding stops once CN2 reaches MaxStarUse -
                                ' 1, so at most 59 are kept.
                                MaxStarUse = Math.Min(NumUDCat, 60)

                                CN2 = 0
                                For J2 = 0 To NumUDCat - 1
                                    If UDCat(J2).SeqNum = OutCat.S0 Then Continue For
                                    If UDCat(J2).SeqNum = OutCat.S1 Then Continue For
                                    If UDCat(J2).SeqNum = OutCat.S2 Then Continue For
                                    If UDCat(J2).SeqNum = OutCat.S3 Then Continue For
                                    If CN2 >= MaxStarUse - 1 Then Continue For
                                    GaiaDR2.GetUDcatRARadDecRadMag(UDCat(J2), RADeg, DecDeg, Mag, Epoch)
                                    If MathLib.DistanceRADec(RADeg, DecDeg, RACen, DecCen) < RAEdgeRad Then
                                        E1(CN2) = Proj.J2000ToScreen(RADeg, DecDeg, Lat)
                                        E1Seq(CN2) = UDCat(J2).SeqNum
                                        CN2 += 1
                                    End If
                                Next J2
                                MaxStarUse = CN2
                            Else
                                ' Queries a fresh catalog around the quad's centre and sorts it by
                                ' magnitude. The first 60 entries are scanned with the four quad
                                ' stars dropped, so up to 60 remain.
                                UCAC4.MakeUC4Catalog(RACen, DecCen, RAEdgeRad, MagLimit, UC4, MaxStarUse, 100000)
                                UCAC4.SortUC4byMag(UC4, MaxStarUse)
                                MaxStarUse = Math.Min(MaxStarUse, 60)
                                CN2 = 0
                                For J2 = 0 To MaxStarUse - 1
                                    If UC4(J2).SeqNum = OutCat.S0 Then Continue For
                                    If UC4(J2).SeqNum = OutCat.S1 Then Continue For
                                    If UC4(J2).SeqNum = OutCat.S2 Then Continue For
                                    If UC4(J2).SeqNum = OutCat.S3 Then Continue For
                                    UCAC4.UC4ToRad(UC4(J2), Epoch, RADeg, DecDeg, 2000.0)
                                    E1(CN2) = Proj.J2000ToScreen(RADeg, DecDeg, Lat)
                                    E1Seq(CN2) = UC4(J2).SeqNum
                                    CN2 += 1
                                Next J2
                                MaxStarUse = CN2
                            End If

                            AddDebugString("NumStarCat = " & MaxStarUse & "  CatPlate:")
                            For J4 = 0 To 10
                                AddDebugString(E1(J4).X & "  " & E1(J4).Y & "  " & E1Seq(J4))
                            Next J4

                            ' Each of the first 60 plate stars outside the quad is mapped through
                            ' T and paired with every catalog star within three times
                            ' ErrorLimitRad. One plate star may pair with several catalog stars,
                            ' and its SeqNum keeps the last one.
                            NumStarMatch = 4 'Number of points matched so far
                            For J2 = 0 To Math.Min(PL.NumPlate, 60) - 1
                                If J2 = Test.S0 Then Continue For
                                If J2 = Test.S1 Then Continue For
                                If J2 = Test.S2 Then Continue For
                                If J2 = Test.S3 Then Continue For
                                MathLib.AffineTransform(T, PL.Plate(J2).Xcen, PL.Plate(J2).Ycen, Imx1, Imy1)
                                For J3 = 0 To MaxStarUse - 1
                                    If Math.Sqrt((Imx1 - E1(J3).X) ^ 2 + (Imy1 - E1(J3).Y) ^ 2) < ErrorLimitRad * 3 Then
                                        E(NumStarMatch) = E1(J3)
                                        DA(NumStarMatch).X = PL.Plate(J2).Xcen
                                        DA(NumStarMatch).Y = PL.Plate(J2).Ycen
                                        PL.Plate(J2).SeqNum = E1Seq(J3)
                                        NumStarMatch += 1
                                    End If
                                Next J3
                            Next J2

                            AddDebugString("NumMatched = " & NumStarMatch)
                            ' Fewer than seven pairs (the quad plus three more) rejects this
                            ' candidate and moves to the next catalog quad.
                            If NumStarMatch < 7 Then Continue For
                            ' Refits over all pairs. Acceptance needs error under 1.5 and stretch
                            ' and skew under 0.01.
                            ErrOrca = MathLib.AffineFit0(DA, E, NumStarMatch, T)
                            Scale = 1 / T.Alfa
                            Theta = T.Theta * 180 / Math.PI
                            Stretch = Math.Abs(Math.Abs(T.Beta) - 1)
                            Skew = Math.Abs(T.Gamma)
                            ErrOrca *= Scale
                            AddDebugString("Verify with all stars: FitError, Scale, Theta, Stretch, Skew = " & ErrOrca & "  " & Scale & "  " & Theta & "  " & Stretch & "  " & Skew)
                            If ErrOrca < ErrorLimit And Stretch < Dx And Skew < Dx Then
                                ' The plate's centre pixel is mapped through T and deprojected
                                ' about the S0 tangent point to give the solved centre. The SeqNum
                                ' values set above stay in PL.
                                MathLib.AffineTransform(T, PL.Px / 2, PL.Py / 2, Imx1, Imy1)
                                Proj.ScreenToJ2000(Imx1, Imy1, RADeg, DecDeg)
                                PL.RARadCen = RADeg
                                PL.DecRadCen = DecDeg
                                PL.Xform.Scale = Scale
                                AddDebugString("Exiting with match: FitError, Scale, Theta, Stretch, Skew = " & ErrOrca & "  " & Scale & "  " & Theta & "  " & Stretch & "  " & Skew)
                                Return True
                            End If
                        End If
                    End If
                Next J1
            Next j
        Next DA1

        Return False

    End Function

    ''' <summary>
    ''' Halves [Lo, Hi] until the midpoint reaches either end, then returns it. Midpoints come from
    ''' '/' and round half to even on assignment. For example, with D0 = 0, 100, …, 900 and key 350,
    ''' Middle runs 5, 2, 4, 3, 4 and the result is 4 (D0 = 400).
    ''' </summary>
    Private Shared Function FindOrcaIndex(Cat() As OrcaType, NumCat As Integer, D0 As Double) As Integer
        Dim Lo As Integer = 0, Hi As Integer = NumCat - 1, Middle As Integer, Done As Boolean

        Middle = Math.Floor(NumCat / 2)
        Do Until Done

            If Cat(Middle).D0 > D0 Then
                Hi = Middle : Middle = (Lo + Hi) / 2
                If Middle = Hi Or Middle = Lo Then Done = True
            Else
                Lo = Middle : Middle = (Lo + Hi) / 2
                If Middle = Hi Or Middle = Lo Then Done = True
            End If
        Loop
        Return Middle
    End Function

    ''' <summary>
    ''' Builds the catalog quad list around PL's starting centre and returns MatchOrca's result. SF
    ''' scales D0, the quad radius fraction.
    ''' </summary>
    Private Shared Function InitialMatchLocalOrca(ByRef PL As PlateListType, Optional UseGaia As Boolean = False, Optional SF As Double = 1.0) As Boolean
        Dim OrcaCatSize As Double, MinSize As Double, OrcaRadius As Double, OrcaNum As Integer
        Dim OrcaDA As Double, IndX As Integer, IndY As Integer, StarIndex As Integer
        Dim NumOrcaCat As Integer, NumGrid As Integer, NumStarCat As Integer, StarI As Integer
        Dim CornerRADeg As Double, CornerDecDeg As Double, MagLimit As Double, CMag As Double
        Dim CornerRadiusArcMin As Double, MinOrcaError As Double, TriangleDX As Double
        Dim PointFound() As Vect2, SeqFound() As Integer, NumPointFound As Integer
        Dim UC4() As UCAC4.UC4Type, NumCat As Integer, OrcaCat() As OrcaType
        Dim D As Integer, D0 As Double, MLP As Double
        Dim CatRA, CatDec As Double
        Dim Proj As Projection
        Dim E0 As Vect2, Lat As Boolean
        Dim RARadCen As Double, DecRadCen As Double
        Dim Mag As Double
        Dim StarCat() As PlateCatType, PlateCat() As PlateCatType
        Dim GridNAtEdgeOfPlate As Integer, Angle0 As Double, A0 As Double

        If PL.HaveStartingCoords = False Then Return False
        If PL.NumPlate < 7 Then Return False

        If UseGaia Then RaiseEvent MatchInProgress("Local Gaia Quads") Else RaiseEvent MatchInProgress("Local UCAC4 Quads")
        ReDim PointFound(0 To 100), SeqFound(0 To 100)
        ' On the UCAC4 path UC4 is reallocated to a million entries below; on the Gaia path the
        ' shared UDCat is.
        ReDim UC4(0 To 1)
        ReDim OrcaCat(0 To 50000)
        Proj = New Projection(True)

        If UseGaia Then
            ReDim UDCat(0 To 1000000)
        Else
            ReDim UC4(0 To 1000000)
        End If
        RARadCen = PL.RARadCen : DecRadCen = PL.DecRadCen

        PL.IsMatched = False

        ReDim PlateCat(0 To 200000), StarCat(0 To 2000)
        ' OrcaCatSize is the smallest allowed quad radius (0.02°, or 0.005° for Gaia), and MinSize
        ' caps the catalog radius at 10°.
        OrcaCatSize = MathLib.DegToRad(0.02)
        MinSize = MathLib.DegToRad(10)
        ' OrcaNum is the grid half-extent in quad radii, D is the most stars kept per grid cell,
        ' MLP divides the ring step, and D0 is the quad radius as a fraction of the plate's
        ' smaller side.
        OrcaNum = 40 : D0 = 0.15 : D = 40 : MLP = 1.5

        If UseGaia = True Then OrcaCatSize = MathLib.DegToRad(0.005)

        If UseGaia = True Then D0 = 0.25

        D0 *= SF

        ' This is half the smaller plate side in degrees despite the ArcMin name. The limits
        ' follow the same formula as in MatchOrca, so 1° gives MagLimit 14000 and CMag 13.5.
        CornerRadiusArcMin = MathLib.RadToDeg(Math.Min(PL.XSize, PL.YSize) / 2.0)
        MagLimit = Math.Round((14 - 5 * Math.Log10(CornerRadiusArcMin)) * 1000)
        CMag = 13.5 - 5.0 * Math.Log10(CornerRadiusArcMin)

        ' The grid has (OrcaNum+3)² cells, each 2·MinOrcaError wide, with the tangent point at
        ' index GridXY0 = 21.
        Dim PlateGrid(0 To OrcaNum + 2, 0 To OrcaNum + 2, 0 To D) As Integer 'This contains star lists for each grid coordinate
        Dim PlateGridCount(0 To OrcaNum + 2, 0 To OrcaNum + 2) As Integer 'This contains the number of stars in a grid
        Dim GridXY0 As Double = (OrcaNum + 2) / 2.0

        OrcaDA = Math.Min(PL.XSize, PL.YSize)
        MinOrcaError = Math.Max(OrcaDA * D0, OrcaCatSize)
        ' For example, a smaller side of 0.0175 rad with D0 = 0.15 gives MinOrcaError ≈ 0.0026
        ' rad, above the floor. OrcaRadius is then 40 × 0.0026 ≈ 0.105 rad, under the 10° cap.
        OrcaRadius = Math.Min(OrcaNum * MinOrcaError, MinSize)

        If UseGaia = False Then
            ' Sorting by magnitude before binning makes each cell's D-star cap keep its brightest
            ' stars.
            UCAC4.MakeUC4Catalog(RARadCen, DecRadCen, OrcaRadius, MagLimit, UC4, NumCat, 250000)
            UCAC4.SortUC4byMag(UC4, NumCat)
        Else
            GaiaDR2.MakeLocalUDCatalog(RARadCen, DecRadCen, OrcaRadius, CMag, UDCat, NumCat, 1000000)
            GaiaDR2.SortUDcatByMag(UDCat, NumCat)
            NumUDCat = NumCat
        End If

        AddDebugString("")
        AddDebugString("********************************************************************************** " & UseGaia)
        AddDebugString("NumCat = " & NumCat & "  OrcaCatRadius = " & MathLib.RadToDeg(OrcaRadius) * 60 & "  Orcaradius = " & MathLib.RadToDeg(MinOrcaError) * 60 & "  MinSize = " & MathLib.RadToDeg(OrcaDA) * 60 & " arcminutes")
        Proj.SetScreen(0, 0, 1)
        Proj.SetProjectionJ2000(RARadCen, DecRadCen, 0.0)
        AddDebugString("PlateCenter = " & StringLib.RARadtoStrHrMinSec(RARadCen, 0, False) & "  " & StringLib.DecRadtoStrDegMinSec(DecRadCen, 0, False))

        ' Keeps indices within PlateCat's 200001 slots.
        If NumCat > 200000 Then NumCat = 200000
        For this = 0 To NumCat - 1
            If UseGaia = False Then
                UCAC4.UC4ToRad(UC4(this), Epoch, CatRA, CatDec, 2000.0)
            Else
                GaiaDR2.GetUDcatRARadDecRadMag(UDCat(this), CatRA, CatDec, Mag, Epoch)
            End If

            E0 = Proj.J2000ToScreen(CatRA, CatDec, Lat)
            PlateCat(this).Pos = E0
            If UseGaia = False Then
                PlateCat(this).SeqNum = UC4(this).SeqNum
                PlateCat(this).Mag = UC4(this).Mag
            Else
                PlateCat(this).SeqNum = UDCat(this).SeqNum
                PlateCat(this).Mag = UDCat(this).Magint
            End If
            ' Cell index from the tangent-plane position. For example, X = -10·MinOrcaError gives
            ' -5 + 21 = 16; the ±21 cells cover positions out to 40·MinOrcaError.
            IndX = E0.X / (2.0 * MinOrcaError) + GridXY0 : IndY = E0.Y / (2.0 * MinOrcaError) + GridXY0

            ' Stars beyond a cell's D-th are dropped.
            If PlateGridCount(IndX, IndY) < D Then PlateGrid(IndX, IndY, PlateGridCount(IndX, IndY)) = this : PlateGridCount(IndX, IndY) += 1

        Next this

        ' Catalog rings use the same pattern as MatchOrca: step MinOrcaError/1.5 and
        ' Math.Round(3π·Da/step) + 1 samples per ring. This gives 10 samples on the first ring
        ' after the centre.
        TriangleDX = MinOrcaError / MLP
        NumGrid = 0
        NumOrcaCat = 0
        For Da = 0 To OrcaRadius - MinOrcaError / 2 Step TriangleDX
            GridNAtEdgeOfPlate = Math.Round(3 * Math.PI * Da / TriangleDX) + 1
            Angle0 = 2 * Math.PI / GridNAtEdgeOfPlate
            For this = 0 To GridNAtEdgeOfPlate - 1
                If KillPlateSolve Then Return False
                A0 = this * Angle0 'Current angle
                CornerRADeg = Da * Math.Cos(A0)
                CornerDecDeg = Da * Math.Sin(A0)
                IndX = CornerRADeg / (2.0 * MinOrcaError) + GridXY0 : IndY = CornerDecDeg / (2.0 * MinOrcaError) + GridXY0

                'Collect catalog stars from the surrounding grid cells
                StarI = 0
                ' A star within MinOrcaError of the sample point has a cell index differing by at
                ' most one, so this 3×3 block gathers every star kept in the grid that could
                ' qualify.
                For GX = IndX - 1 To IndX + 1
                    For GY = IndY - 1 To IndY + 1
                        For GI = 0 To PlateGridCount(GX, GY) - 1
                            StarIndex = PlateGrid(GX, GY, GI)
                            StarCat(StarI) = PlateCat(StarIndex)
                            StarI += 1
                        Next GI
                    Next GY
                Next GX
                NumStarCat = StarI
                ' Brightness order makes the four chosen stars the brightest within the quad
                ' radius.
                SortPlateCatbyMag(StarCat, NumStarCat)

                NumPointFound = 0
                StarI = 0
                Do While NumPointFound < 4 And StarI < NumStarCat
                    If Math.Sqrt((StarCat(StarI).Pos.X - CornerRADeg) ^ 2 + (StarCat(StarI).Pos.Y - CornerDecDeg) ^ 2) <= MinOrcaError Then
                        PointFound(NumPointFound) = StarCat(StarI).Pos
                        SeqFound(NumPointFound) = StarCat(StarI).SeqNum
                        NumPointFound += 1
                    End If
                    StarI += 1
                Loop
                ' Samples with fewer than four stars give no quad. Duplicate quads are not removed
                ' here.
                If NumPointFound = 4 Then
                    OrcaCat(NumOrcaCat) = MakeOrca(PointFound, SeqFound)
                    NumOrcaCat += 1
                End If
                NumGrid += 1
            Next this
        Next Da

        AddDebugString("NumOrcaCat = " & NumOrcaCat)
        ' FindOrcaIndex in MatchOrca bisects on D0, which needs the list ordered by D0.
        SortOrcaCat(OrcaCat, NumOrcaCat)
        ' MinOrcaError is passed as the quad radius so MatchOrca samples plate quads at the same
        ' angular size.
        Return MatchOrca(PL, OrcaCat, NumOrcaCat, MinOrcaError, UseGaia)

    End Function

End Class
