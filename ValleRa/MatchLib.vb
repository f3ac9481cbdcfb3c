Option Explicit On

Partial Public Class MatchLib
    ''' <summary>
    ''' This is the tolerance on the side ratios B and C, compared as a distance in MakeVotingArray.
    ''' </summary>
    Public Shared MaxTDist As Double = 0.01 ' Maximum distance between triangle nodes (percent of 1)
    ''' <summary>
    ''' This is the divisor in MakeMatchArray, so raising it lowers the minimum vote count.
    ''' </summary>
    Public Shared VoteThreshold As Integer = 150 ' Triangle vote threshold (%)
    Public Shared MaxStars As Integer = 500 ' number of stars to use when matching frames
    Private Shared MaxStretch As Double = 0.025 ' Maximum stretch allowed (%)
    Private Shared MaxSkew As Double = 0.025 ' Maximum skew allowed (%)
    Public Shared MaxError As Double = 1.0 ' Maximum allowed error
    Public Shared EnableDistortion As Boolean = False ' Allow quad-dependant distortion corrections
    Public Shared EdgeExclude As Double = 0.015
    Public Shared MinStarSizePixels As Integer = 3 ' Minimum star diameter
    Public Shared MinStarSizeRMS As Double = 0.4 ' Minimum acceptable star size (RMS)
    Public Shared MinSNR As Double = 6.0 ' Minimum acceptable Signal-to-Noise ratio for a star
    Public Shared MaxAspectRatio As Double = 100.0 ' Maximum asepect ratio of an image
    Public Shared Epoch As Double = 2024.0
    Public Shared MaxTime As Double = 60.0 ' Maximum time  allowed for plate solve
    Public Shared CatalogDepth As Double = 2.0 ' Number of Orca files to read while solving
    Public Shared Saturation As Double = 65000 ' Brightest pixel level (used to avoid saturation)

    Public Shared EnableGaiaLocal As Boolean = True
    Public Shared EnableUC4AllSky As Boolean = True
    Public Shared EnableUC4Triangle As Boolean = True
    Public Shared EnableUC4Local As Boolean = True

    Public Shared BusySolving As Boolean = False ' We are or are not involved in plate solving
    Public Shared HaveCatalogInfo As Boolean
    Private Shared OrcaFile(0 To 20) As OrcaFileCatType
    Public Shared NumOrcaFiles As Integer
    Public Shared Event MatchInProgress As MatchInProgressEventHandler
    Public Shared Event ExtractionInProgress As ExtractionInProgressEventHandler
    Public Shared TimeToOpenImage As Double
    Public Shared TimeToExtractStars As Double
    Public Shared TimeToMatch As Double
    Private Shared t0 As Double
    Public Shared KillPlateSolve As Boolean

    Public Shared DebugString(0 To 10000) As String
    Public Shared NumDebugString As Integer
    Private Shared UDCat(0 To 1) As GaiaDR2.UDCatType
    Private Shared NumUDCat As Integer
    Public Shared MatchMethod As String

    ''' <summary>
    ''' This runs before the first use of any MatchLib member, including SetCatalogLocation. The
    ''' check therefore reads UCAC4.UCAC4Dir as it stands at that moment and is not repeated when
    ''' the location changes.
    ''' </summary>
    Shared Sub New()

        If VerifyCatalog() Then GetOrcaCatalogInfo()
        BusySolving = False
        KillPlateSolve = False

    End Sub

    Public Shared Sub SetParms(pMaxStars As Integer,
                               pMinSNR As Double,
                               pMaxErrorPix As Double,
                               pMinStarSizePix As Double,
                               pMaxTime As Double,
                               pSaturation As Double,
                               pEpoch As Double,
                               pCatalogDepth As Double)
        MaxStars = pMaxStars
        MaxError = pMaxErrorPix
        ' CInt rounds halves to even: 2.5 becomes 2 and 3.5 becomes 4.
        MinStarSizePixels = CInt(pMinStarSizePix)
        MaxTime = pMaxTime
        MinSNR = pMinSNR
        Saturation = pSaturation
        Epoch = pEpoch
        CatalogDepth = pCatalogDepth
    End Sub

    Public Shared Sub SetCatalogLocation(Path As String)

        UCAC4.UCAC4Dir = Path

    End Sub

    Public Shared Sub SetGaiaUDCatLocation(Path As String)

        GaiaDR2.UDcatDir = Path

    End Sub

    Public Shared Function VerifyCatalog() As Boolean

        ' The two checks differ only in the path separator.
        If Not GenLib.IsLinux Then
            VerifyCatalog = System.IO.File.Exists(UCAC4.UCAC4Dir & "\Orca\DistOrca0025.orc")
        Else
            VerifyCatalog = System.IO.File.Exists(UCAC4.UCAC4Dir & "/Orca/DistOrca0025.orc")
        End If

    End Function

    ''' <summary>
    ''' This leaves one empty slot at index 0 and a count of zero.
    ''' </summary>
    Public Shared Sub KillPlateList(ByRef PlateList As PlateListType)

        ReDim PlateList.Plate(0)
        PlateList.NumPlate = 0
    End Sub

    Public Shared Function AlignImages(StarList1() As StarStatsType, NumStars1 As Long,
                                       Starlist2() As StarStatsType, NumStars2 As Long,
                                       ByRef MatchList() As MatchMemberType, ByRef NumMatch As Integer,
                                       ByRef Xform As TransformType, ByRef FitError As Double) As Boolean

        Dim NumStarUsed1, NumStarUsed2 As Integer
        Dim WorstVotes, WorstItem As Integer
        Dim BestFit As Boolean = Nothing
        Dim V(0 To 100, 0 To 100) As Long
        Dim Resid(0 To 500) As Double   ' Residual from transform
        Dim NT1, NT2 As Integer
        Dim T1(0 To 1) As TriangleType
        Dim T2(0 To 1) As TriangleType
        Dim BBeta As Double
        Dim Rx, Ry As Double
        Dim ResidualSquared As Double
        Dim NumPts2 As Double
        Dim WorstResid As Double
        Dim i, j As Integer

        ' This replaces whatever the caller passed in; 500 matches the size of Resid and the
        ' 500-star cap below.
        ReDim MatchList(0 To 500)

        ' Cleared here so a stop request from an earlier run does not end this one; it is read
        ' again inside each loop below.
        KillPlateSolve = False

        ' Set up triangles for image 1 and 2 so that we can do a coarse match of the images

        ' First set up triangles for Image 1
        NumStarUsed1 = CInt(NumStars1)
        ' Each list may use at most 15 more stars than the other list has, so a much longer list
        ' does not flood the vote with triangles that have no counterpart.
        If NumStarUsed1 > 15 + NumStars2 Then NumStarUsed1 = CInt(NumStars2 + 15)

        ' Next set up triangles for Image 2
        NumStarUsed2 = CInt(NumStars2)
        If NumStarUsed2 > 15 + NumStars1 Then NumStarUsed2 = CInt(NumStars1 + 15)

        ' Do not allow too many stars to get the solution to avoid the software seeing noise
        NumStarUsed1 = Math.Min(NumStarUsed1, 45)
        ' V here and Distance in MakeTriangleArray are fixed at 0 To 100, so the star counts
        ' passed on must stay at or below 100. With 45 stars there are 14190 triples.
        NumStarUsed2 = Math.Min(NumStarUsed2, 45)


        ' Fewer than 5 stars in either list fails at once, before any triangles are built.
        If NumStarUsed1 < 5 Or NumStarUsed2 < 5 Then
            AlignImages = False
            Exit Function
        End If

        NT2 = MakeTriangleArray(Starlist2, NumStarUsed2, T2)
        NT1 = MakeTriangleArray(StarList1, NumStarUsed1, T1)
        Dim NumTriangleVotes As Long = MakeVotingArray(V, NumStarUsed1, NumStarUsed2, T1, NT1, T2, NT2)
        NumMatch = MakeMatchArray(V, NumStarUsed1, NumStarUsed2, MatchList)
        WorstVotes = NumMatch

        ' So we should have a coarse match - at least good to 1-2 pixels.

        ' Can we refine the match by a least squares fit of the coefficients?
        If NumMatch >= 3 Then
            ' WorstVotes tracks how many pairs are still marked Used; three pairs is the least
            ' this loop works with. Each pass that fails any test drops the pair with the largest
            ' residual and refits.
            Do While WorstVotes >= 3 And Not BestFit

                ' User pressed a stop button
                If KillPlateSolve Then
                    AlignImages = False
                    Exit Function
                End If

                FitError = CoordTransformLSF(StarList1, Starlist2, MatchList, NumMatch, Xform, Resid, False)

                ' We know that the transform should represent a roughly north up array of pixels
                ' stretch away from 0 should be not much different than 1. 
                ' skew should not be much different than 0

                BestFit = True
                ' With the default limits of 0.025, |Beta| must stay between 0.975 and 1.025, and
                ' |Gamma| at or below 0.025.
                If Math.Abs(Math.Abs(Xform.Beta) - 1) > MaxStretch Then BestFit = False
                If Math.Abs(Xform.Gamma) > MaxSkew Then BestFit = False

                ' Compute the average, standard deviation, and worst star residual
                BBeta = 0
                ResidualSquared = 0
                NumPts2 = 0
                WorstResid = 0
                Dim i1 As Integer
                For i1 = 1 To NumMatch
                    If MatchList(i1).Used Then
                        BBeta = BBeta + Resid(i1)
                        ResidualSquared = ResidualSquared + Resid(i1) ^ 2
                        NumPts2 = NumPts2 + 1
                        If Resid(i1) > WorstResid Then
                            WorstResid = Resid(i1)
                            WorstItem = i1
                        End If
                    End If
                Next
                ' BBeta ends as the mean residual of the used pairs, and ResidualSquared as their
                ' population standard deviation.
                BBeta = BBeta / NumPts2
                ResidualSquared = Math.Sqrt(ResidualSquared / NumPts2 - BBeta ^ 2)

                ' Do not over-fit the data by allowing too many "bad votes" if the residuals are hight and the Vote count is low.

                If WorstResid > BBeta + 2.9 * ResidualSquared Then BestFit = False

                ' Force a better fit by reducing the number of pairs and starting over fresh.
                If FitError > MaxError Then BestFit = False

                If Not BestFit Then
                    WorstVotes = WorstVotes - 1
                    MatchList(WorstItem).Used = False
                End If
            Loop
        End If

        ' Now refine the error by removing all bad votes
        FitError = CoordTransformLSF(StarList1, Starlist2, MatchList, NumMatch, Xform, Resid, False)

        ' If we still have less than 3 points and the transform does not preserve a transform of a north up image then we have a false match
        If WorstVotes < 3 Or Not BestFit Then
            NumMatch = 0
            AlignImages = False
            Exit Function
        End If

        ' Ready to refine the solution by adding MOAR STARZ!!!
        Dim Npts1 As Long = Math.Min(NumStars1, 500)
        ' Searching at most 500 stars per list keeps every list 2 index, and so NumMatch, within
        ' MatchList and Resid, both sized 0 To 500.
        Dim Npts2 As Long = Math.Min(NumStars2, 500)
        Dim i2, j2 As Integer

        ' First, remove duplicates from list
        j2 = 0
        ' This drops the pairs marked unused and keeps their order, so entries 1 to NumMatch are
        ' all live and new pairs can be appended after them.
        For i2 = 1 To NumMatch
            If MatchList(i2).Used Then
                j2 += 1
                MatchList(j2) = MatchList(i2)
            End If
        Next
        NumMatch = j2

        ' Remove identified stars from a setmapping for faster lookup
        Dim SkipList1(0 To Npts1) As Boolean ' flag - do not use these star indices for star list 1
        For i2 = 1 To NumMatch
            j2 = MatchList(i2).StarList1Index
            ' The bound check keeps an index past the 500-star cap from falling outside the flag
            ' array.
            If j2 <= Npts1 Then SkipList1(j2) = True
        Next
        Dim SkipList2(0 To Npts2) As Boolean ' flag - do not use these star indices for star list 2
        For i2 = 1 To NumMatch
            j2 = MatchList(i2).StarList2Index
            If j2 <= Npts2 Then SkipList2(j2) = True
        Next

        ' Look for stars that are close enough to computed transform to be considered
        Dim SaveError As Double = FitError
        For i2 = 1 To CInt(Npts1)
            If KillPlateSolve Then
                AlignImages = False
                Exit Function
            End If                                                                                 ' Exit if user presses stop button

            If SkipList1(i2) Then GoTo p310                                                        ' Skip stars that are already used to solve the plate
            Dim Xobs1 As Double = StarList1(i2).Xcen         ' Get X,Y and SNR of star in list 1
            Dim Yobs1 As Double = StarList1(i2).Ycen

            For j2 = 1 To CInt(Npts2)
                If SkipList2(j2) Then GoTo p320                                                    ' Skip star 2 array members that are already used to solve the pate

                Dim Xobs2 As Double = Starlist2(j2).Xcen     ' Get the X,Y and SNR of star in list 2
                Dim Yobs2 As Double = Starlist2(j2).Ycen

                TransformCoords(Xform, Xobs1, Yobs1, Rx, Ry)                                       ' Transform starlist 1 to fit starlist 2 and check the error
                Dim ErrorSquared As Double = (Yobs2 - Ry) ^ 2 + (Xobs2 - Rx) ^ 2
                ' With MaxError at 1, a candidate must land within 2 pixels of where the transform
                ' places the list 1 star.
                If Math.Sqrt(ErrorSquared) >= 2 * MaxError Then GoTo p320                          ' Do not add points outside the error box
                NumMatch += 1
                MatchList(NumMatch).StarList1Index = i2
                MatchList(NumMatch).StarList2Index = j2
                MatchList(NumMatch).Votes = 0
                MatchList(NumMatch).Used = True
                ' Refit with the candidate appended as pair NumMatch. The relative test against
                ' SaveError, the fit error from before this search, applies only once there are
                ' more than 4 pairs.
                FitError = CoordTransformLSF(StarList1, Starlist2, MatchList, NumMatch, Xform, Resid, False)
                BestFit = True
                If NumMatch > 4 And FitError > 2.9 * SaveError Then BestFit = False

                If Math.Abs(Math.Abs(Xform.Beta) - 1) > MaxStretch Then BestFit = False
                If Math.Abs(Xform.Gamma) > MaxSkew Then BestFit = False

                ' In this single-line If, both statements after Else belong to the Else. A
                ' rejected pair is dropped by decrementing NumMatch, and its slot is overwritten
                ' by the next candidate. SkipList2 is checked for every j2, so a list 2 star
                ' enters MatchList at most once and NumMatch cannot pass Npts2.
                If Not BestFit Then NumMatch -= 1 Else SkipList2(j2) = True : SkipList1(i2) = True
p320:

            Next                                                                                   ' Go on to the next star in array 2
p310:

        Next i2

        If NumMatch < 5 Then
            ' We tried, but alas. No joy.
            NumMatch = 0
            AlignImages = False
            Exit Function
        End If

        WorstVotes = NumMatch
        Dim NotDone As Boolean = True
        ' This clip is stricter than the first one (2 sigma instead of 2.9) and never takes the
        ' used pairs below 5.
        Do While WorstVotes > 5 And NotDone
            FitError = CoordTransformLSF(StarList1, Starlist2, MatchList, NumMatch, Xform, Resid, False)

            ' Compute the average, standard deviation, and worst star residual
            BBeta = 0
            ResidualSquared = 0
            NumPts2 = 0
            WorstResid = 0
            Dim i1 As Integer
            For i1 = 1 To NumMatch
                If MatchList(i1).Used Then
                    BBeta = BBeta + Resid(i1)
                    ResidualSquared = ResidualSquared + Resid(i1) ^ 2
                    NumPts2 = NumPts2 + 1
                    If Resid(i1) > WorstResid Then
                        WorstResid = Resid(i1)
                        WorstItem = i1
                    End If
                End If
            Next
            BBeta = BBeta / NumPts2
            ResidualSquared = Math.Sqrt(ResidualSquared / NumPts2 - BBeta ^ 2)
            NotDone = False
            If WorstResid > BBeta + 2.0 * ResidualSquared Or FitError > MaxError Then
                WorstVotes -= 1
                NotDone = True
                MatchList(WorstItem).Used = False
            End If
        Loop
        j = 0

        For i = 1 To NumMatch
            If MatchList(i).Used Then
                j += 1
                MatchList(j) = MatchList(i)
            End If
        Next
        NumMatch = j
        FitError = CoordTransformLSF(StarList1, Starlist2, MatchList, NumMatch, Xform, Resid, False)
        If NumMatch >= 5 Then AlignImages = True
        If NumMatch < 5 Then
            NumMatch = 0
            AlignImages = False
            Exit Function
        End If

        ' Without EnableDistortion, the result is the transform fitted to the pairs that survived
        ' the clipping above.
        If EnableDistortion = False Then
            AlignImages = True
            Exit Function
        End If
        ' Now handle distortion

        ' See if we can find more stars that are consistent with these corrections
        FitError = CoordTransformLSF(StarList1, Starlist2, MatchList, NumMatch, Xform, Resid, False)

        ' Remove identified stars from a setmapping for faster
        ReDim SkipList1(0 To Npts1)                                                                     ' flag - do not use these star indices for star list 1
        ' The flags were cleared by the ReDim above and are rebuilt from the surviving pairs only.
        For i2 = 1 To NumMatch
            j2 = MatchList(i2).StarList1Index
            If j2 <= Npts1 Then SkipList1(j2) = True
        Next

        ReDim SkipList2(0 To Npts2)                                                                    ' flag - do not use these star indices for star list 2
        For i2 = 1 To NumMatch
            j2 = MatchList(i2).StarList2Index
            If j2 <= Npts2 Then SkipList2(j2) = True
        Next

        ' Look for stars that are close enough to computed transform to be considered
        SaveError = FitError
        For i2 = 1 To CInt(Npts1)
            If KillPlateSolve Then
                AlignImages = False
                Exit Function
            End If                                                                                  ' Exit if user presses stop button

            If SkipList1(i2) Then GoTo 350                                                          ' Skip stars that are already used to solve the plate
            Dim Xobs1 As Double = StarList1(i2).Xcen          ' Get X,Y and SNR of star in list 1
            Dim Yobs1 As Double = StarList1(i2).Ycen

            For j2 = 1 To CInt(Npts2)
                If SkipList2(j2) Then GoTo p360                                                     ' Skip star 2 array members that are already used to solve the pate
                Dim Xobs2 As Double = Starlist2(j2).Xcen      ' Get the X,Y and SNR of star in list 2
                Dim Yobs2 As Double = Starlist2(j2).Ycen
                TransformCoords(Xform, Xobs1, Yobs1, Rx, Ry)                                        ' Transform starlist 1 to fit starlist 2 and check the error
                Dim ErrorSquared As Double = (Yobs2 - Ry) ^ 2 + (Xobs2 - Rx) ^ 2
                If Math.Sqrt(ErrorSquared) >= 2 * MaxError Then GoTo p360                           ' Do not add points outside the error box
                NumMatch += 1
                MatchList(NumMatch).StarList1Index = i2
                MatchList(NumMatch).StarList2Index = j2
                MatchList(NumMatch).Votes = 0
                MatchList(NumMatch).Used = True
                FitError = CoordTransformLSF(StarList1, Starlist2, MatchList, NumMatch, Xform, Resid, False)
                BestFit = True
                ' Unlike the first search, the fit error is compared with 2 * MaxError rather than
                ' a multiple of SaveError, and the stretch and skew limits are doubled.
                If FitError > 2 * MaxError Then BestFit = False
                If Math.Abs(Math.Abs(Xform.Beta) - 1) > 2 * MaxStretch Then BestFit = False
                If Math.Abs(Xform.Gamma) > 2 * MaxSkew Then BestFit = False
                If Not BestFit Then NumMatch -= 1 Else SkipList2(j2) = True : SkipList1(i2) = True
p360:

            Next                                                                                ' Go on to the next star in array 2
350:

        Next i2

        FitError = CoordTransformLSF(StarList1, Starlist2, MatchList, NumMatch, Xform, Resid, False)

        WorstVotes = NumMatch
        NotDone = True
        ' NumMatch was at least 5 before this search and only grew, and the loop stops at 5 used
        ' pairs, so at least 5 remain.
        Do While WorstVotes > 5 And NotDone
            FitError = CoordTransformLSF(StarList1, Starlist2, MatchList, NumMatch, Xform, Resid, False)

            ' Compute the average, standard deviation, and worst star residual
            BBeta = 0
            ResidualSquared = 0
            NumPts2 = 0
            WorstResid = 0
            Dim i1 As Integer
            For i1 = 1 To NumMatch
                If MatchList(i1).Used Then
                    BBeta = BBeta + Resid(i1)
                    ResidualSquared = ResidualSquared + Resid(i1) ^ 2
                    NumPts2 = NumPts2 + 1
                    If Resid(i1) > WorstResid Then
                        WorstResid = Resid(i1)
                        WorstItem = i1
                    End If
                End If
            Next
            BBeta = BBeta / NumPts2
            ResidualSquared = Math.Sqrt(ResidualSquared / NumPts2 - BBeta ^ 2)
            NotDone = False
            If WorstResid > BBeta + 2.0 * ResidualSquared Or FitError > MaxError Then
                WorstVotes -= 1
                NotDone = True
                MatchList(WorstItem).Used = False
            End If
        Loop
        j2 = 0
        For i2 = 1 To NumMatch                                                                                             ' Remove the worst points that are outside the error box.
            If MatchList(i2).Used Then
                j2 += 1
                MatchList(j2) = MatchList(i2)
            End If
        Next
        NumMatch = j2

        FitError = CoordTransformLSF(StarList1, Starlist2, MatchList, NumMatch, Xform, Resid, False)

        AlignImages = True
    End Function

    Public Shared Function MakeTriangleArray(StarList() As StarStatsType,
                                             NumStarsUsed As Integer,
                                             ByRef T() As TriangleType) As Integer
        Dim Distance(0 To 100, 0 To 100) As Double
        Dim N As Long
        Dim NBig As Long

        N = NumStarsUsed
        ' T gets room for N(N-1)(N-2)/6 triangles, all triples; N = 45 gives 14190 slots.
        ' Entries start at index 1.
        NBig = CLng(N * (N - 1) * (N - 2) / 6)
        ReDim T(0 To NBig + 1)

        Dim A, B, C As Double
        Dim k As Long
        Dim i1, i2, i3, j1, j2, j3 As Integer

        For i1 = 1 To N
            For i2 = 1 To N
                Distance(i1, i2) = Math.Sqrt((StarList(i1).Xcen - StarList(i2).Xcen) ^ 2 + (StarList(i1).Ycen - StarList(i2).Ycen) ^ 2)
            Next
        Next

        k = 0
        For i1 = 1 To N
            For i2 = i1 + 1 To N
                For i3 = i2 + 1 To N
                    A = Distance(i1, i2)
                    B = Distance(i1, i3)
                    C = Distance(i2, i3)
                    ' The three swaps below sort the sides so that A >= B >= C while keeping A =
                    ' |j1 j2|, B = |j1 j3| and C = |j2 j3|. Vertex j1 then always sits opposite
                    ' the shortest side, j2 opposite the middle one and j3 opposite the longest.
                    ' That fixed order is what lets Index1, Index2 and Index3 of two matching
                    ' triangles vote for corresponding stars.
                    j1 = i1
                    j2 = i2
                    j3 = i3

                    If A < B Then
                        Dim A2 As Double = A
                        A = B
                        B = A2
                        Dim J22 As Integer = j2
                        j2 = j3
                        j3 = J22
                    End If

                    If B < C Then
                        Dim B2 As Double = B
                        B = C
                        C = B2
                        Dim J12 As Integer = j1
                        j1 = j2
                        j2 = J12
                    End If

                    If A < B Then
                        Dim A2 As Double = A
                        A = B
                        B = A2
                        Dim J22 As Integer = j2
                        j2 = j3
                        j3 = J22
                    End If

                    ' A is the longest side, so it is zero only when all three stars coincide;
                    ' skipping that case avoids a division by zero.
                    If A > 0 Then
                        B = B / A
                        C = C / A
                        ' Dividing by the longest side makes the shape independent of scale and
                        ' rotation. B and C below 0.95 and |B - C| above 0.05 drop near-isosceles
                        ' triangles, whose vertex order would be ambiguous. B + C above 1.3 drops
                        ' thin, nearly collinear ones. Example: sides 10, 8 and 6 give B = 0.8 and
                        ' C = 0.6, a sum of 1.4 and a difference of 0.2, so the triangle is kept.
                        If B < 0.95 And C < 0.95 And B + C > 1.3 Then
                            If Math.Abs(B - C) > 0.05 Then
                                k += 1
                                T(k).Index1 = j1
                                T(k).Index2 = j2
                                T(k).Index3 = j3
                                T(k).B = B
                                T(k).c = C
                                T(k).A = A
                            End If
                        End If
                    End If
                Next i3
            Next i2
        Next i1
        MakeTriangleArray = CInt(k)
        ' MakeVotingArray depends on this ascending order by c.
        SortTriangleArray(T, CInt(k))
    End Function

    Private Shared Sub SortTriangleArray(ByRef T() As TriangleType, NT As Integer)
        Dim h, i, j, k As Long
        Dim Ti As TriangleType
        h = NT \ 2
        Do While h <> 0
            i = h
            Do While i <= NT
                j = i - h
                Do While j > 0
                    k = j + h
                    If T(j).c > T(k).c Then
                        Ti = T(j)
                        T(j) = T(k)
                        T(k) = Ti
                        ' On the final gap of 1, a swap steps j back so the element keeps sinking,
                        ' which makes that pass a full insertion sort. With larger gaps each
                        ' position gets a single comparison.
                        If h = 1 Then If j > 0 Then j = j - h : GoTo 460
                    End If
                    Exit Do
460:
                Loop
                i = i + 1
            Loop
            ' Gap sequence for NT = 100 is 50, 38, 29, 22, 16, 12, 9, 6, 4, 3, 2, 1, and then 0
            ' ends the loop. NT below 2 gives h = 0 and no sorting.
            h = CLng(Int(h / 1.3))
        Loop
    End Sub

    Public Shared Function MakeVotingArray(ByRef V(,) As Long,
                                           NumStars1 As Integer, NumStars2 As Integer,
                                           T0() As TriangleType, NT0 As Integer,
                                           T1() As TriangleType, NT1 As Integer) As Integer
        Dim i1 As Long
        Dim MinDist As Double
        Dim A0, B0 As Double
        Dim dist As Double
        Dim NumMatch As Long
        Dim j0, j1, nj0 As Long
        Dim mindist2 As Double
        Dim j2 As Long
        Dim tdista As Double = MaxTDist

        For i1 = 1 To NumStars1
            For j1 = 1 To NumStars2
                V(i1, j1) = 0
            Next
        Next

        ' Figure out the size of the triangle node neighborhood
        MinDist = tdista * tdista
        If NT0 > NT1 Then
            ' Loop over the smallest array
            j0 = 1
            j1 = 1
            For i1 = 1 To NT1
                A0 = T1(i1).c
                B0 = T1(i1).B
                ' Find triangle sides such tht
                '   x - dist < A0 < x + dist   and
                '   y - dist < B0 < y + dist
                Do While T0(j0).c < A0 - tdista And j0 < NT0
                    j0 += 1
                Loop
                Do While T0(j1).c < A0 + tdista And j1 < NT0
                    j1 += 1
                Loop

                ' Of all the triangles that can possibly match triangle T0, find the one with the clsest pair of matching side lengths
                mindist2 = 1.0E+20
                For j2 = j0 To j1
                    dist = (A0 - T0(j2).c) ^ 2 + (B0 - T0(j2).B) ^ 2
                    If dist >= mindist2 Then GoTo 20
                    mindist2 = dist
                    nj0 = j2
20:
                Next

                ' Is the triangle nodes inside the neighborhood, if so register a vote
                If mindist2 < MinDist Then
                    NumMatch += 1
                    ' In both branches, rows of V are stars from T0 and columns are stars from T1.
                    ' V(i, j) therefore counts votes that star i of the first list is star j of
                    ' the second.
                    V(T0(nj0).Index1, T1(i1).Index1) += 1
                    V(T0(nj0).Index2, T1(i1).Index2) += 1
                    V(T0(nj0).Index3, T1(i1).Index3) += 1
                End If
            Next
        Else
            ' Loop over the smallest array
            j0 = 1
            j1 = 1
            For i1 = 1 To NT0
                A0 = T0(i1).c
                B0 = T0(i1).B
                ' Find triangle sides such that
                '     x - dist < A0 < x + dist   and
                '   y - dist < B0 < y + dist
                Do While T1(j0).c < A0 - tdista And j0 < NT1
                    j0 += 1
                Loop
                Do While T1(j1).c < A0 + tdista And j1 < NT1
                    j1 += 1
                Loop

                ' Find triangles that are a pair of matching side lengths
                mindist2 = 1.0E+20
                For j2 = j0 To j1
                    dist = (A0 - T1(j2).c) ^ 2 + (B0 - T1(j2).B) ^ 2
                    If dist >= mindist2 Then GoTo 40
                    mindist2 = dist
                    nj0 = j2
40:
                Next

                'If triangle pairs are inside the neighborhood, the register a vote
                If mindist2 < MinDist Then
                    NumMatch += 1
                    V(T0(i1).Index1, T1(nj0).Index1) += 1
                    V(T0(i1).Index2, T1(nj0).Index2) += 1
                    V(T0(i1).Index3, T1(nj0).Index3) += 1
                End If
            Next
        End If
        MakeVotingArray = CInt(NumMatch)
    End Function

    Public Shared Function MakeMatchArray(ByRef V(,) As Long,
                                          NumStars1 As Integer, NumStars2 As Integer,
                                          ByRef MatchList() As MatchMemberType) As Integer
        Dim i1, i2, maxi2 As Integer
        Dim ct As Long
        Dim maxct As Long
        Dim NumTries As Integer
        Dim nt, i As Integer
        Dim MinVotes As Double

        ' For 1% match, what is the minimum number of vhotes required to accept a match
        nt = Math.Min(NumStars1, NumStars2)
        ' A star belongs to (n-1)(n-2)/2 triangles, and the threshold scales with that count
        ' divided by VoteThreshold. Example: n = 45 gives 44 * 43 / 150 = 12.6, rounded to 13. n =
        ' 10 gives 0.48, which is raised to the floor of 4.
        MinVotes = CDbl((nt - 1) * (nt - 2)) / CDbl(VoteThreshold)
        MinVotes = Math.Round(Math.Max(4, MinVotes))

        ' Allow the match to be one-one within a tolerance. Generated by voting.
        For i1 = 1 To NumStars1
            maxct = 0
            For i2 = 1 To NumStars2
                ' Strict > keeps the first list 2 star among ties.
                If V(i1, i2) > maxct Then maxct = V(i1, i2) : maxi2 = i2
            Next
            If maxct < MinVotes Then GoTo 80
            ct += 1
            MatchList(ct).StarList1Index = i1
            MatchList(ct).StarList2Index = maxi2
            MatchList(ct).Votes = CInt(maxct)
            ' Clearing the row and the column makes the pairing one to one: no later list 1 star
            ' can claim this list 2 star. Pairing is greedy in list 1 index order, not in order of
            ' vote strength.
            For i2 = 1 To NumStars2
                V(i1, i2) = 0
            Next
            For NumTries = 1 To NumStars1
                V(NumTries, maxi2) = 0
            Next
80:
        Next

        ' Sort that array in descending order
        SortMatchArray(MatchList, CInt(ct))                                   ' Sort the matchlist in order to begin the search

        For i = 1 To CInt(ct)                                                 ' Set all MatchList members to usable
            MatchList(i).Used = True
        Next

        MakeMatchArray = CInt(ct)
    End Function

    ''' <summary>
    ''' Ascending sort by Votes, using the same shrinking-gap scheme as SortTriangleArray, followed
    ''' by a reversal, so the list ends in descending vote order.
    ''' </summary>
    Private Shared Sub SortMatchArray(ByRef Match() As MatchMemberType, N As Integer)
        Dim h, i, j As Long
        Dim H2 As MatchMemberType
        h = N \ 2
        Do While h <> 0
            i = h
            Do While i <= N
                j = i - h
                Do While j > 0
                    Dim k = j + h
                    If Match(j).Votes > Match(k).Votes Then
                        H2 = Match(j)
                        Match(j) = Match(k)
                        Match(k) = H2
                        If h = 1 Then If j > 0 Then j = j - h : GoTo 430
                    End If
                    Exit Do
430:
                Loop
                i = i + 1
            Loop
            h = CLng(Int(h / 1.3))
        Loop
        h = 1
        i = N
        Do While h < i
            H2 = Match(h)
            Match(h) = Match(i)
            Match(i) = H2
            h = h + 1
            i = i - 1
        Loop
    End Sub

    ''' <summary>
    ''' This takes the mean and standard deviation of a sampled image, then repeats them over the
    ''' samples within SigmaClip standard deviations of the first mean. There is one clipping pass
    ''' only. The EdgeExclude parameter hides the shared field of the same name.
    ''' </summary>
    Public Shared Sub ClippedImageStats(ImageData As ImageLib.ImageType, SigmaClip As Double, EdgeExclude As Double,
                                        ByRef Mean As Double, ByRef Sigma As Double)
        Dim Var, x As Double
        Dim N As Double
        Dim i, j As Integer
        Dim x1 As Double
        Dim i1 As Integer
        Dim j1 As Integer
        Dim LoLim, HiLim As Double
        Dim StepI, StepJ As Integer
        ' Compute initial image sigma clip stats

        i1 = CInt(ImageData.N1 * EdgeExclude)
        j1 = CInt(ImageData.N2 * EdgeExclude)
        ' At least one row and one column are excluded at each edge. Example: N1 = 4000 with
        ' EdgeExclude = 0.015 leaves out 60 rows on each side.
        If i1 < 1 Then i1 = 1
        If j1 < 1 Then j1 = 1

        Dim Imin As Integer = i1
        Dim Imax As Integer = CInt(ImageData.N1 - i1)
        Dim Jmin As Integer = j1
        Dim Jmax As Integer = CInt(ImageData.N2 - j1)

        ' This samples about 600 points per axis. Example: N1 = 4000 gives 6.67, rounded to a step
        ' of 7.
        StepI = CInt(ImageData.N1 / 600)
        StepJ = CInt(ImageData.N2 / 600)

        If StepI < 1 Then StepI = 1
        If StepJ < 1 Then StepJ = 1

        x = 0
        Var = 0
        N = 0
        For i = Imin To Imax Step StepI
            For j = Jmin To Jmax Step StepJ
                N += 1
                x += ImageData.Data(i, j)
                Var += ImageData.Data(i, j) ^ 2
            Next
        Next
        Mean = x / N
        ' Population variance, computed as the sum of squares minus N times the mean squared.
        Sigma = Var - N * Mean ^ 2
        Sigma = Math.Sqrt(Sigma / N)

        ' Now compute the clipped stats

        LoLim = Mean - SigmaClip * Sigma
        HiLim = Mean + SigmaClip * Sigma
        x = 0
        Var = 0
        N = 0
        For i = Imin To Imax Step StepI
            For j = Jmin To Jmax Step StepJ
                x1 = ImageData.Data(i, j)
                ' Samples lying exactly on a limit are kept.
                If x1 < LoLim Or x1 > HiLim Then GoTo 100
                N += 1
                x += x1
                Var += x1 ^ 2
100:
            Next
        Next
        Mean = x / N
        Sigma = Var - N * Mean ^ 2
        Sigma = Math.Sqrt(Sigma / N)
    End Sub

    ''' <summary>
    ''' The statistics are weighted by the square root of SNR. Plate is zero-based here, unlike the
    ''' 1-based star lists in AlignImages.
    ''' </summary>
    Private Shared Sub ClippedRMS(Plate() As StarStatsType, NumPlate As Integer, ClipSigma As Double,
                                  ByRef MeanRMS As Double, ByRef SigmaRMS As Double)
        ' Compute initial image sigma-clip stats and return them

        Dim i As Integer
        Dim X, Var, N, XT As Double
        Dim LoLim, HiLim As Double
        N = 0
        X = 0
        Var = 0

        For i = 0 To NumPlate - 1
            ' Example: an SNR of 16 weighs 4 and an SNR of 100 weighs 10.
            XT = Math.Sqrt(Plate(i).SNR)
            N += XT
            X += XT * Plate(i).RMS
            Var += XT * Plate(i).RMS ^ 2
        Next
        X /= N
        SigmaRMS = Var / N - X ^ 2
        ' Rounding can make the variance slightly negative; it is set to zero instead of being
        ' passed to the square root.
        If SigmaRMS >= 0 Then SigmaRMS = Math.Sqrt(SigmaRMS) Else SigmaRMS = 0.0
        ' LoLim holds the upper limit and HiLim the lower one. A star is kept only when its RMS
        ' lies strictly between them.
        LoLim = X + ClipSigma * SigmaRMS
        HiLim = X - ClipSigma * SigmaRMS

        ' Now compute clipped image sigma-clip stats

        N = 0
        X = 0
        Var = 0

        For i = 0 To NumPlate - 1
            If Plate(i).RMS >= LoLim Then GoTo 120
            If Plate(i).RMS <= HiLim Then GoTo 120
            XT = Math.Sqrt(Plate(i).SNR)
            N += XT
            X += XT * Plate(i).RMS
            Var += XT * Plate(i).RMS ^ 2
120:
        Next
        X /= N
        SigmaRMS = Var / N - X ^ 2
        If SigmaRMS >= 0 Then SigmaRMS = Math.Sqrt(SigmaRMS) Else SigmaRMS = 0.0

        MeanRMS = X

    End Sub

End Class
