Option Strict Off
Option Explicit On

Imports System.IO

Partial Public Class MatchLib

    '*********************************************************************************************************************
    ' PlateMatch calls the program modules of this library to perform an astrometric plate-solution on the
    '   star locations in platelist. This code is adapted from an earlier program comprising the modules of this
    '   library that operated on .FITS images so the variable names are a bit obscure.
    ' Input: Instance of PlateListType structure with star locations of the image to be solved
    ' Returns: True if sucessful otherwise False
    ' If returned true, the ScaleFactor is returned in the input platelist
    ' If completed sucessfully, the image platelist has its RA, Dec and ScaleFactor updated
    '*********************************************************************************************************************

    Private Shared Function MatchDistOrca(ByRef PL As PlateListType, CatNum As Integer, Optional CatRadiusMult As Double = 1.0) As Boolean
        'This module will start at a high level and narrow in on the pattern match of a plate

        Dim i As Integer, Num As Integer
        Dim Px As Double, Xsize As Double, Ysize As Double

        Dim Nc As Integer
        Dim Theta0 As Double, Rpos As Double
        Dim th As Double, Rtheta0 As Double
        Dim j As Integer, K As Integer
        Dim NumHit As Integer

        Dim Xc As Double, Yc As Double
        Dim XTran As Double, YTran As Double
        Dim NumQuad As Integer
        Dim CatRadiusRad As Double, CatRadiusPx As Double, MagCutOffFac As Double
        Dim dt As Integer
        Dim NumFrac As Integer
        Dim RR As Double

        Dim D1Low, D1High, D3Low, D3High, ND1, ND2 As Integer

        Dim Xx(100) As MathLib.Vect2, Yy(100) As MathLib.Vect2
        Dim StarID(100) As Integer

        Dim Orca4StarTemp As OrcaType
        Dim StarOrca As OrcaStarType
        Dim CatOrca(5000) As OrcaType
        Dim NumOrca As Integer
        Dim SameOrca As Boolean
        Dim Drift As Double

        Dim Proj1 As New Projection(True)
        Dim SF, dBeta, dgamma As Double
        Dim RA, DEC, RARadCen, DecRadCen As Double
        Dim Onscreen As Boolean
        Dim Xform As MathLib.AffineType
        Dim dR As Double

        Dim UC4Cat(100000) As UCAC4.UC4Type
        Dim NumUC4 As Integer, NumCatStar As Integer

        Dim CatScreen(1000) As MathLib.Vect2
        Dim IDCat(1000) As Integer

        Dim NumMatch As Integer
        Dim Temp, MaxSigFac, MaxFnDistPx, dFnScreen As Double
        Dim iStar, jCat, kPlate, nCat As Integer


        ' MatchDistOrca needs at least 7 stars, because the final fit needs 4 pattern stars plus
        ' at least 3 more.
        If PL.NumPlate < 7 Then Return False

        'To identify the star in the catalog is an O(N M) search where N is the number of image stars close
        'to the catalog star and M is the number of catalog star patterns. The search is limited by
        'comparing only catalog patterns whose first distances are close to those of the image pattern.

        'Access the catalog star DBase

        If Not OrcaFile(CatNum).IsLoaded Then
            ' Each catalogue is loaded once and kept in OrcaFile for later calls. The search below
            ' needs DistCat sorted by D0.
            ReadDistOrcaCat(OrcaFile(CatNum).FullDistFileName, OrcaFile(CatNum).DistCat, OrcaFile(CatNum).NumCat)
            OrcaFile(CatNum).IsLoaded = True
        End If

        CatRadiusRad = OrcaFile(CatNum).CatRadiusRad

        'Mark all stars of the platelist as not yet matched

        For i = 0 To PL.NumPlate - 1
            ' A SeqNum of -1 means an image star has no catalogue star.
            PL.Plate(i).SeqNum = -1
        Next i

        Proj1.SetScreen(0.0, 0.0, 1.0)

        'Radius of the search about the image center in pixels
        Drift = Math.Sqrt(PL.Px ^ 2 + PL.Py ^ 2) / 1.75

        'Compute catalog radius in pixels
        Px = PL.Px / PL.XSize
        ' Px is pixels per radian of field, reduced by 10%. For example, 1000 px across 0.01 rad
        ' gives 100000, then 90000.
        Px = Px * 0.9
        MaxSigFac = 0.01
        ' The 2-pixel limit is divided by Px to give dFnScreen in screen units. For example, 2 /
        ' 90000 gives about 2.2e-5.
        MaxFnDistPx = 2.0

        'Distance allowed between an image star and a catalog star on the projection screen
        dFnScreen = MaxFnDistPx / Px

        ' The catalogue is searched within plus or minus 300 of the image pattern's integer D0 and
        ' D1 values.
        dt = CInt(300.0)
        ' The catalogue pattern radius is converted to pixels. CatRadiusMult lets callers try the
        ' same catalogue at other scales.
        CatRadiusPx = CatRadiusRad * Px * CatRadiusMult

        ' Drift is the search radius around the image centre: the pixel diagonal divided by 1.75.
        ' A 1000 x 1000 image gives about 808 px. Xsize is that radius in radians, which is later
        ' used as the catalogue extraction radius.
        Xsize = Drift / Px
        Ysize = Xsize * 180 / Math.PI
        ' For example, Ysize = 0.5 degrees gives round((14 + 1.505) * 1000) = 15505, and 1 degree
        ' gives 14000.
        MagCutOffFac = Math.Round((14 - 5 * Math.Log10(Ysize)) * 1000)

        'Get a starting point .. divide the screen into rings of search centers

        For Rpos = 0 To Drift - CatRadiusPx / 2 Step CatRadiusPx / 1.5
            ' Rings are one step apart, with step = CatRadiusPx / 1.5. Nc spaces the centres on
            ' each ring about two thirds of a step apart. Rpos = 0 gives one centre.
            Nc = CInt(3 * Math.PI * Rpos / (CatRadiusPx / 1.5) + 1)
            th = 2 * Math.PI / Nc

            For i = 0 To Nc - 1

                'Return if kill plate solve signal has been set

                If KillPlateSolve Then
                    ' Cancellation is checked once per search centre.
                    Return False
                End If

                Theta0 = i * th
                Xc = Rpos * Math.Cos(Theta0) + PL.Px / 2.0
                Yc = Rpos * Math.Sin(Theta0) + PL.Py / 2.0

                'Skip search centers too close to the edge of the image

                If (Xc < CatRadiusPx / 1.5 Or Xc > PL.Px - CatRadiusPx / 1.5 Or
                              Yc < CatRadiusPx / 1.5 Or Yc > PL.Py - CatRadiusPx / 1.5) Then GoTo SkipSearch

                'Now search for neighbors within the allowed distance

                NumHit = 0
                Num = 0

                ' The first four stars in list order that lie within CatRadiusPx are taken. With
                ' fewer than four, the centre is not used.
                While NumHit < 4 And Num < PL.NumPlate
                    Rtheta0 = Math.Sqrt((PL.Plate(Num).Xcen - Xc) ^ 2 + (PL.Plate(Num).Ycen - Yc) ^ 2)

                    If Rtheta0 <= CatRadiusPx Then
                        Xx(NumHit).X = PL.Plate(Num).Xcen
                        Xx(NumHit).Y = PL.Plate(Num).Ycen
                        StarID(NumHit) = Num
                        NumHit = NumHit + 1
                    End If
                    Num = Num + 1
                End While

                If NumHit = 4 Then

                    'At this point we have found 4 stars. Now compute the pattern values and then
                    'compare to see if this pattern has already been processed

                    Orca4StarTemp = MakeOrca(Xx, StarID)
                    ' A pattern reached from several centres is tried only once. CatOrca holds up
                    ' to 5001 patterns.
                    SameOrca = False
                    For j = 0 To NumOrca - 1
                        If CompareOrca(Orca4StarTemp, CatOrca(j)) Then SameOrca = True
                    Next j

                    If Not SameOrca Then

                        CatOrca(NumOrca) = Orca4StarTemp
                        NumOrca = NumOrca + 1

                        'Extract the catalog patterns between the distance limits

                        D1Low = Orca4StarTemp.D0 - dt
                        ' The window uses D0 and D1 of the image pattern. The D1Low/D3Low names
                        ' are kept as they are.
                        D1High = Orca4StarTemp.D0 + dt
                        D3Low = Orca4StarTemp.D1 - dt
                        D3High = Orca4StarTemp.D1 + dt

                        ' The binary search returns an end of its final bracket, not an exact
                        ' bound. K may therefore take in a record just outside the D0 window.
                        ND1 = FindDistOrcaIndex(OrcaFile(CatNum).DistCat, OrcaFile(CatNum).NumCat, D1Low)
                        ND2 = FindDistOrcaIndex(OrcaFile(CatNum).DistCat, OrcaFile(CatNum).NumCat, D1High)

                        'Note: ND1 and ND2 returns the records in the file, not the file location

                        For K = ND1 To ND2
                            ' The test is strict, so records exactly on a D1 window edge are
                            ' skipped.
                            If OrcaFile(CatNum).DistCat(K).D1 > D3Low And OrcaFile(CatNum).DistCat(K).D1 < D3High Then
                                dR = DistOrcaDistance(Orca4StarTemp, OrcaFile(CatNum).DistCat(K))
                                ' Only catalogue patterns within 0.01 of the image pattern have
                                ' their stars read from disk.
                                If dR < 0.01 Then

                                    ' Record K of the star file belongs to record K of the dist
                                    ' file.
                                    StarOrca = ReadOrcaStarRecord(OrcaFile(CatNum).FullStarFileName, K)

                                    NumFrac = NumFrac + 1

                                    'Project the 4 catalog stars with the first star at the center of the screen

                                    UCAC4.UC4ToRad(UCAC4.ReadUC4RecordBySeqNum(StarOrca.S0), Epoch, RARadCen, DecRadCen, 2000.0)
                                    ' The projection is centred on catalogue star S0, so its
                                    ' screen position is the origin without projecting it.
                                    Proj1.SetProjectionJ2000(RARadCen, DecRadCen, 0.0)
                                    Yy(0).X = 0.0
                                    Yy(0).Y = 0.0
                                    ' Xx is refilled in the pattern's S0..S3 order so that Xx(n)
                                    ' and Yy(n) refer to the same star. The neighbour loop filled
                                    ' Xx in list order.
                                    Xx(0).X = PL.Plate(Orca4StarTemp.S0).Xcen
                                    Xx(0).Y = PL.Plate(Orca4StarTemp.S0).Ycen

                                    UCAC4.UC4ToRad(UCAC4.ReadUC4RecordBySeqNum(StarOrca.S1), Epoch, RA, DEC, 2000.0)
                                    Yy(1) = Proj1.J2000ToScreen(RA, DEC, Onscreen)
                                    Xx(1).X = PL.Plate(Orca4StarTemp.S1).Xcen
                                    Xx(1).Y = PL.Plate(Orca4StarTemp.S1).Ycen

                                    UCAC4.UC4ToRad(UCAC4.ReadUC4RecordBySeqNum(StarOrca.S2), Epoch, RA, DEC, 2000.0)
                                    Yy(2) = Proj1.J2000ToScreen(RA, DEC, Onscreen)
                                    Xx(2).X = PL.Plate(Orca4StarTemp.S2).Xcen
                                    Xx(2).Y = PL.Plate(Orca4StarTemp.S2).Ycen

                                    UCAC4.UC4ToRad(UCAC4.ReadUC4RecordBySeqNum(StarOrca.S3), Epoch, RA, DEC, 2000.0)
                                    Yy(3) = Proj1.J2000ToScreen(RA, DEC, Onscreen)
                                    Xx(3).X = PL.Plate(Orca4StarTemp.S3).Xcen
                                    Xx(3).Y = PL.Plate(Orca4StarTemp.S3).Ycen

                                    RR = MathLib.AffineFit0(Xx, Yy, 4, Xform)

                                    'Compute the scale factor in the transformation

                                    SF = 1.0 / Xform.Alfa
                                    ' RR * SF is compared with the pixel limit. The size of Beta
                                    ' must be within 0.02 of 1 and Gamma within 0.02 of 0, twice
                                    ' the tolerances of the final fit.
                                    dBeta = Math.Abs(Math.Abs(Xform.Beta) - 1.0)
                                    dgamma = Math.Abs(Xform.Gamma)

                                    'A double tolerance is allowed on the 4 star fit

                                    If (RR * SF < MaxFnDistPx * 2) And (dBeta < MaxSigFac * 2) And (dgamma < MaxSigFac * 2) Then

                                        NumQuad = NumQuad + 1

                                        For iStar = 0 To PL.NumPlate - 1
                                            ' SeqNum is cleared again because an earlier quad that
                                            ' passed here but failed the final fit may have left
                                            ' catalogue numbers.
                                            PL.Plate(iStar).SeqNum = -1
                                        Next iStar

                                        'star match accepted, load matching PL sequence numbers into star plate

                                        PL.Plate(Orca4StarTemp.S0).SeqNum = StarOrca.S0
                                        PL.Plate(Orca4StarTemp.S1).SeqNum = StarOrca.S1
                                        PL.Plate(Orca4StarTemp.S2).SeqNum = StarOrca.S2
                                        PL.Plate(Orca4StarTemp.S3).SeqNum = StarOrca.S3

                                        'Get the catalog stars around the matched pattern

                                        UCAC4.MakeUC4Catalog(RARadCen, DecRadCen, Xsize, CInt(MagCutOffFac), UC4Cat, NumUC4, 100000)
                                        ' Catalogue stars are taken around catalogue star S0 out
                                        ' to Xsize, with MagCutOffFac as the cutoff. At most
                                        ' 100000 fit in UC4Cat.
                                        UCAC4.SortUC4byMag(UC4Cat, NumUC4)

                                        'Limit the catalog to the 60 brightest stars

                                        NumUC4 = Math.Min(NumUC4, 60)
                                        ' The four pattern stars are left out so they are not
                                        ' paired a second time.
                                        NumCatStar = 0

                                        For jCat = 0 To NumUC4 - 1

                                            'Project the catalog stars that are not part of the matched pattern

                                            If ((UC4Cat(jCat).SeqNum <> StarOrca.S0) And
                                                (UC4Cat(jCat).SeqNum <> StarOrca.S1) And (UC4Cat(jCat).SeqNum <>
                                                StarOrca.S2) And (UC4Cat(jCat).SeqNum <> StarOrca.S3)
                                            ) Then
                                                UCAC4.UC4ToRad(UC4Cat(jCat), Epoch, RA, DEC, 2000.0)
                                                CatScreen(NumCatStar) = Proj1.J2000ToScreen(RA, DEC, Onscreen)
                                                IDCat(NumCatStar) = UC4Cat(jCat).SeqNum
                                                NumCatStar = NumCatStar + 1
                                            End If
                                        Next jCat

                                        ' NumUC4 now counts only the projected stars that are not
                                        ' in the pattern.
                                        NumUC4 = NumCatStar

                                        ' Slots 0 to 3 of Xx and Yy already hold the pattern
                                        ' pairs.
                                        NumMatch = 4

                                        ' Only the first 60 image stars are tested. Each catalogue
                                        ' star within tolerance adds a pair, so one image star can
                                        ' add several, and its SeqNum keeps the last one.
                                        For kPlate = 0 To Math.Min(PL.NumPlate, 60) - 1
                                            If ((kPlate <> Orca4StarTemp.S0) And
                                                   (kPlate <> Orca4StarTemp.S1) And (kPlate <> Orca4StarTemp.S2) And (kPlate <>
                                                   Orca4StarTemp.S3)
                                               ) Then

                                                'Transform the image star and look for a catalog star close to it
                                                MathLib.AffineTransform(Xform, PL.Plate(kPlate).Xcen, PL.Plate(kPlate).Ycen, XTran, YTran)
                                                For nCat = 0 To NumUC4 - 1
                                                    Temp = Math.Sqrt((XTran - CatScreen(nCat).X) ^ 2 + (YTran - CatScreen(nCat).Y) ^ 2)
                                                    ' Three times dFnScreen is about 6 px.
                                                    If Temp < dFnScreen * 3 Then
                                                        Yy(NumMatch) = CatScreen(nCat)
                                                        Xx(NumMatch).X = PL.Plate(kPlate).Xcen
                                                        Xx(NumMatch).Y = PL.Plate(kPlate).Ycen
                                                        PL.Plate(kPlate).SeqNum = IDCat(nCat)
                                                        NumMatch = NumMatch + 1
                                                    End If
                                                Next nCat
                                            End If
                                        Next kPlate

                                        'Now recompute the matrix with the matched stars included

                                        If NumMatch >= 7 Then

                                            ' The refit uses every pair, so the pattern stars and
                                            ' the extra matches together set the final transform.
                                            RR = MathLib.AffineFit0(Xx, Yy, NumMatch, Xform)

                                            'Compute the scale factor in the transformation

                                            SF = 1.0 / Xform.Alfa
                                            dBeta = Math.Abs(Math.Abs(Xform.Beta) - 1.0)
                                            dgamma = Math.Abs(Xform.Gamma)

                                            ' The final test uses the single tolerances: 2 px, and
                                            ' 0.01 on Beta and Gamma.
                                            If (RR * SF < MaxFnDistPx) And (dBeta < MaxSigFac) And (dgamma < MaxSigFac) Then

                                                ' The image centre is mapped to the screen and then
                                                ' back to J2000 to get the solved centre. Only Scale
                                                ' is written into PL.Xform.
                                                MathLib.AffineTransform(Xform, PL.Px / 2.0, PL.Py / 2.0, XTran, YTran)
                                                Proj1.ScreenToJ2000(XTran, YTran, RA, DEC)
                                                PL.RARadCen = RA
                                                PL.DecRadCen = DEC
                                                PL.Xform.Scale = SF
                                                Return True

                                            End If
                                        End If

                                    End If
                                End If
                            End If
                        Next K

                    End If
                End If
SkipSearch:
                'Return if the timer has timed out

                If (System.DateTime.Now.Ticks / 10000000.0 - t0 > MaxTime) Then
                    ' The elapsed time is in seconds since the t0 set by PlateMatch. Skipped
                    ' centres also reach this check.
                    Return False
                End If
            Next i
        Next Rpos

        'If we got here nothing worked

        Return False

    End Function

    Private Shared Sub ReadDistOrcaCat(FullFileName As String, ByRef DistCat() As OrcaDistType, ByRef NumCat As Integer)

        'Will read Dist orca cat

        Dim Rec1 As OrcaDistType
        Dim fi As FileInfo
        Dim fs As FileStream
        Dim br As BinaryReader
        Dim K As Integer

        ' Catalogue file names and radii must be known before a dist file is read.
        If Not HaveCatalogInfo Then GetOrcaCatalogInfo()

        ' If the file is missing, DistCat and NumCat are left as passed in.
        If Not File.Exists(FullFileName) Then Exit Sub

        fi = New FileInfo(FullFileName)

        ' Each record is 10 bytes of five Int16 values. For example, 1000 bytes gives 100 records.
        NumCat = CInt(fi.Length / 10.0)

        ReDim DistCat(NumCat - 1)

        'define a .NET filestream
        fs = New FileStream(FullFileName, FileMode.Open, FileAccess.Read)

        'Instantiate a new binary reader object based on the .net filestream object
        br = New BinaryReader(fs)

        'loop through all data in the datafile
        For K = 0 To NumCat - 1
            'Assign datafile field values to our recordvalues
            Rec1.D0 = br.ReadInt16()
            Rec1.D1 = br.ReadInt16()
            Rec1.D2 = br.ReadInt16()
            Rec1.D3 = br.ReadInt16()
            Rec1.D4 = br.ReadInt16()
            DistCat(K) = Rec1
        Next

        'close the filestream objects
        br.Close()
        fs.Close()

    End Sub

    Private Shared Function FindDistOrcaIndex(DistCat() As OrcaDistType, NumCat As Integer, D0 As Double) As Integer

        'This will find the appropraite index number for the Dist catalogs

        Dim CheckDone As Boolean
        Dim Mid As Integer, Start As Integer, Last As Integer

        ' The search relies on D0 rising with the index.
        Start = 0
        Last = NumCat - 1

        ' For example, NumCat = 10 starts the search at record 5.
        Mid = CInt(Math.Floor(NumCat / 2.0))
        CheckDone = False

        While Not CheckDone

            If (DistCat(Mid).D0 > D0) Then
                Last = Mid
                ' Math.Round rounds halves to even. The loop ends once the midpoint equals either
                ' end of the bracket.
                Mid = CInt(Math.Round((Start + Last) / 2.0))
                If (Mid = Last Or Mid = Start) Then CheckDone = True
            Else
                Start = Mid
                Mid = CInt(Math.Round((Start + Last) / 2.0))
                If (Mid = Last Or Mid = Start) Then CheckDone = True
            End If
        End While
        Return Mid

    End Function

    Private Shared Function ReadOrcaStarRecord(FullFileName As String, RecNum As Integer) As OrcaStarType

        'This module will read a record in the catalog given in the input number. This interface will
        'be used by the reader for the final catalog 4 star matched stars

        Dim StarOrca As OrcaStarType, NumRecord As Integer
        Dim Fi As FileInfo
        Dim fs As FileStream, br As BinaryReader

        Fi = New FileInfo(FullFileName)

        ' Each record is 16 bytes of four Int32 star numbers.
        NumRecord = CInt(Fi.Length / 16.0)

        ' A record number outside the file returns Nothing instead of reading.
        If (RecNum < 0 Or RecNum > NumRecord - 1) Then Return Nothing

        'define a .NET filestream
        fs = New FileStream(FullFileName, FileMode.Open, FileAccess.Read)

        'Instantiate a new binary reader object based on the .net filestream object
        br = New BinaryReader(fs)
        ' The file is opened and closed on every call.
        br.BaseStream.Seek(RecNum * 16, SeekOrigin.Begin)

        'Assign datafile field values to our recordvalues
        StarOrca.S0 = br.ReadInt32()
        StarOrca.S1 = br.ReadInt32()
        StarOrca.S2 = br.ReadInt32()
        StarOrca.S3 = br.ReadInt32()

        'close the filestream objects
        br.Close()
        fs.Close()

        'Return the Record
        Return StarOrca

    End Function

    Private Shared Function InitialMatchAllSky(ByRef PL As PlateListType) As Boolean

        'Generic routine that tries the orca catalogs, starting with the one whose radius fits
        'the image size and continuing with the other catalogs and scale factors.

        Dim i As Integer, j As Integer

        ' This uses the same minimum star count as MatchDistOrca.
        If PL.NumPlate < 7 Then Return False

        Dim Match1 As Boolean

        Dim CatRadius As Double
        Dim JWall As Integer

        Match1 = False

        PL.IsMatched = False

        'Find the first catalog whose radius fits the image

        CatRadius = Math.Min(PL.XSize, PL.YSize)
        i = 0

        ' The loop picks the first catalogue whose radius is not above the smaller field size
        ' divided by 1.5, or the last one. For example, 0.01 rad gives a limit of 0.0067 rad. It
        ' assumes radii shrink as the index grows.
        While (OrcaFile(i).CatRadiusRad > CatRadius / 1.5 And i < NumOrcaFiles - 1)
            i = i + 1
        End While

        'If matchdistOrca returns true, match complete. If False continues down the list

        j = i

        RaiseEvent MatchInProgress("All sky match, Catalog = " & j)

        If KillPlateSolve Then
            Return False
        End If

        ' The first attempt uses a radius multiplier of 1.0.
        If MatchDistOrca(PL, j) Then Return (True)

        If System.DateTime.Now.Ticks / 10000000.0 - t0 > MaxTime Then Return False

        'Now try some other close catalogs

        For JWall = 1 To Math.Min(NumOrcaFiles - 1 - j, 4)
            ' Up to four following catalogues are tried, limited by how many remain.
            j = j + 1
            RaiseEvent MatchInProgress("All sky match, Catalog = " & j)
            If KillPlateSolve Then
                Return False
            End If
            If MatchDistOrca(PL, j) Then Return (True)
            If System.DateTime.Now.Ticks / 10000000.0 - t0 > MaxTime Then Return False
        Next JWall

        'Now we will loop back through the entire catalog list with other scale factors

        For j = 1 To NumOrcaFiles - 1


            ' This pass retries catalogues from index 1 onward at 0.8 and then 1.3. Index 0 is not
            ' retried here.
            RaiseEvent MatchInProgress("All sky match, Cat = " & j & "; Scale = 0.8")

            'Return if kill plate solve flag set

            If KillPlateSolve Then
                Return False
            End If

            'Use a scale factor of 0.8 for starters and if that doesn't work use 1.3

            If (MatchDistOrca(PL, j, 0.8)) Then
                Match1 = True

                Exit For
            End If

            ' A timeout leaves the loop, so False is returned.
            If System.DateTime.Now.Ticks / 10000000.0 - t0 > MaxTime Then
                Exit For
            End If

            RaiseEvent MatchInProgress("All sky match, Cat = " & j & "; Scale = 1.3")

            'Return if kill plate solve flag set

            If KillPlateSolve Then
                Return False
            End If


            If (MatchDistOrca(PL, j, 1.3)) Then
                Match1 = True

                Exit For
            End If

            If System.DateTime.Now.Ticks / 10000000.0 - t0 > MaxTime Then
                Exit For
            End If
        Next j

        ' PL.IsMatched is never set True in this function.
        Return Match1

    End Function

    Public Shared Function PlateMatch(ByRef PL As PlateListType) As Boolean

        'This simple function runs the matching program through a whole series of tryouts varying
        '   in complexity and extent of search to see if any will work before rejecting the plate.
        '   The time taken to do the matching is limited by MaxTime.

        Dim RetVal As Boolean

        ' t0 is in seconds and bounds every method below. KillPlateSolve is cleared here, so a
        ' cancel set before the call is dropped.
        t0 = System.DateTime.Now.Ticks / 10000000.0
        KillPlateSolve = False

        PlateMatch = False
        PL.IsMatched = False
        MatchMethod = ""

        Dim UDCatExists As Boolean = GaiaDR2.VerifyUDCat()
        Dim UC4CatExists As Boolean = UCAC4.VerifyCatalog()
        RetVal = False

        ' --------------------------- Try the catalog triangles -----------------------------
        If UC4CatExists And EnableUC4Triangle Then
            RetVal = InitialMatchByTriangles(PL)
            If RetVal Then
                MatchMethod = "UC4 Triangles"
            End If
        End If

        Dim UsingGaia As Boolean

        ' --------------------------- Try the UC4 local method -----------------------------
        If RetVal Or (Not KillPlateSolve And System.DateTime.Now.Ticks / 10000000.0 - t0 <= MaxTime) Then

            If Not RetVal And UC4CatExists And EnableUC4Local Then
                RetVal = InitialMatchLocalOrca(PL, False, 1.0)
                If RetVal Then
                    MatchMethod = "UC4 Local Quads"
                End If
            End If

            ' --------------------------- Try the Gaia method -----------------------------
            If Not RetVal And UDCatExists And EnableGaiaLocal Then

                Dim i As Double
                ' The Gaia sweep tries scale factors from 0.4 to 1.5 in steps of 0.025, about 45
                ' tries. i keeps the value that matched.
                i = 0.4
                Do
                    RetVal = InitialMatchLocalOrca(PL, True, i)
                    If RetVal Then Exit Do
                    i = i + 0.025
                Loop While i <= 1.5

                If RetVal Then
                    UsingGaia = True
                End If

                If RetVal Then
                    MatchMethod = "Gaia Local Quads: SF = " & i
                End If
            End If

            'Return if the kill plate solve flag is set to signal that the user has canceled the operation

            If RetVal Or (Not KillPlateSolve And System.DateTime.Now.Ticks / 10000000.0 - t0 <= MaxTime) Then

                ' --------------------------- Try the UC4 all sky method -----------------------------
                If Not RetVal And UC4CatExists And EnableUC4AllSky Then
                    RetVal = InitialMatchAllSky(PL)
                    If RetVal Then
                        MatchMethod = "UC4 All Sky"
                    End If
                End If

                'Return if the kill plate solve flag is set

                If RetVal Or (Not KillPlateSolve And System.DateTime.Now.Ticks / 10000000.0 - t0 <= MaxTime) Then

                    'Try the match again with a 1.5 expansion in field size to see if it works

                    If Not RetVal And UC4CatExists And EnableUC4AllSky Then

                        ' PL is ByRef, so these size changes stay with the caller's plate list.
                        ' They remain even when a later stage is skipped after a match.
                        PL.XSize = PL.XSize * 1.5
                        PL.YSize = PL.YSize * 1.5
                        RetVal = InitialMatchAllSky(PL)
                        If RetVal Then
                            MatchMethod = "UC4 All Sky"
                        End If
                    End If

                    If RetVal Or (Not KillPlateSolve And System.DateTime.Now.Ticks / 10000000.0 - t0 <= MaxTime) Then

                        'Retest with a further 1.5 expansion in field size

                        If Not RetVal And UC4CatExists And EnableUC4AllSky Then

                            PL.XSize = PL.XSize * 1.5
                            PL.YSize = PL.YSize * 1.5
                            RetVal = InitialMatchAllSky(PL)
                            If RetVal Then
                                MatchMethod = "UC4 All Sky"
                            End If
                        End If

                        If RetVal Or (Not KillPlateSolve And System.DateTime.Now.Ticks / 10000000.0 - t0 <= MaxTime) Then

                            'Now try the original field size again

                            If Not RetVal And UC4CatExists And EnableUC4AllSky Then

                                ' After two 1.5 expansions the size is 2.25 times the start.
                                ' Dividing by 3.375 leaves two thirds of the starting size.
                                PL.XSize = PL.XSize / 3.375
                                PL.YSize = PL.YSize / 3.375
                                RetVal = InitialMatchAllSky(PL)
                                If RetVal Then
                                    MatchMethod = "UC4 All Sky"
                                End If
                            End If

                            If RetVal Or (Not KillPlateSolve And System.DateTime.Now.Ticks / 10000000.0 - t0 <= MaxTime) Then

                                If RetVal Then
                                    ' Refinement uses the same catalogue family that produced the
                                    ' match.
                                    If UsingGaia Then
                                        RefineMatch(PL, True)
                                        RefineMatch(PL, True)
                                    Else
                                        RefineMatch(PL, False)
                                        RefineMatch(PL, False)
                                    End If

                                End If

                                TimeToMatch = System.DateTime.Now.Ticks / 10000000.0 - t0

                                Return RetVal
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Function

    Public Shared Sub GetOrcaCatalogInfo()

        Dim FullDistFileName As String
        Dim CatRadiusRad As Double, Ndec As Integer, NCatalogs As Integer, Str As String, FullStarFileName As String
        Dim CatDir As String
        Dim Fi As FileInfo

        ' The directory separator depends on the platform.
        CatDir = UCAC4.UCAC4Dir & "\Orca"
        If GenLib.IsLinux Then
            CatDir = UCAC4.UCAC4Dir & "/Orca"
        End If

        'Now get orca catalog radii and file names, and store in OrcaFile arrays. This must be done each time
        'the program starts since these variables are not stored.

        Dim DirInfo As New DirectoryInfo(CatDir)
        Dim DistFiles() As FileInfo = DirInfo.GetFiles("Dist*.orc")

        NCatalogs = 0
        For Each Fn1 As FileInfo In DistFiles

            FullDistFileName = Fn1.FullName  'FullName depends on the CatalogDir path
            ' For a name such as Dist0030.orc, the last 8 characters are 0030.orc and the first 4
            ' of those are 0030.
            Str = Right(FullDistFileName, 8)
            Str = Left(Str, 4)
            ' The star file path is built from UCAC4Dir, not from the folder the dist file was
            ' found in.
            FullStarFileName = UCAC4.UCAC4Dir & "\Orca\StarOrca" & Str & ".orc"
            If GenLib.IsLinux Then
                FullStarFileName = UCAC4.UCAC4Dir & "/Orca/StarOrca" & Str & ".orc"
            End If

            Ndec = CInt(Str)
            ' For example, Ndec = 30 gives 3 degrees, about 0.0524 rad.
            CatRadiusRad = 90 / Ndec * (Math.PI / 180)
            OrcaFile(NCatalogs).FullDistFileName = FullDistFileName
            OrcaFile(NCatalogs).FullStarFileName = FullStarFileName
            OrcaFile(NCatalogs).Ndec = Ndec
            OrcaFile(NCatalogs).CatRadiusRad = CatRadiusRad

            Fi = New FileInfo(OrcaFile(NCatalogs).FullStarFileName)

            If Fi.Exists AndAlso Fi.Length > 0 Then
                OrcaFile(NCatalogs).HaveStarFile = True
            Else
                OrcaFile(NCatalogs).HaveStarFile = False
            End If
            NCatalogs = NCatalogs + 1
        Next

        'Return out if the data is not present

        NumOrcaFiles = NCatalogs
        For NCatalogs = 0 To NumOrcaFiles - 1
            If Not OrcaFile(NCatalogs).HaveStarFile Then
                ' HaveCatalogInfo stays False, so the next catalogue read runs this again.
                MsgBox("One or more Orca files are missing")
                Exit Sub
            End If
        Next

        HaveCatalogInfo = True

    End Sub


    Public Shared Function PlateSolveFile(FullFileName As String, ByRef PlateList As PlateListType, Optional XsizeRad As Double = 0.0, Optional YSizeRad As Double = 0.0,
                                          Optional RARadStart As Double = -1.0E+100, Optional DecRadStart As Double = -1.0E+100) As Boolean

        BusySolving = True
        Dim TestFile As String = FullFileName
        Dim Image1 As ImageLib.ImageType
        Dim RAIn As Double, DecIn As Double

        Dim RAStr As String, bp As System.Windows.Forms.PictureBox = Nothing
        If ImageLib.ReadFITS(TestFile, Image1, bp, True, 0) Then
            PlateList.Px = Image1.N1
            PlateList.Py = Image1.N2
            ' The image size is in arcminutes. For example, 30 arcminutes is 0.5 degrees, about
            ' 0.00873 rad.
            PlateList.XSize = MathLib.DegToRad(Image1.ImageSizeX / 60.0)
            PlateList.YSize = MathLib.DegToRad(Image1.ImageSizeY / 60.0)

            ' Sizes passed in are used only when both are positive. Otherwise 0.006 rad is
            ' assumed.
            If ((Image1.ImageSizeX = 0) Or (Image1.ImageSizeY = 0)) Then
                If ((XsizeRad > 0) And (YSizeRad > 0)) Then
                    PlateList.XSize = XsizeRad
                    PlateList.YSize = YSizeRad
                Else
                    'Take assumption that the field size is 6 mr if the above doesn't work

                    PlateList.XSize = 0.006
                    PlateList.YSize = 0.006
                End If
            End If

            RAStr = StringLib.TrimEnds(Image1.RAStr, "'")
            Dim DStr2 As String = StringLib.TrimEnds(Image1.DecStr, "'")
            RAIn = StringLib.StrToRARad(RAStr)
            DecIn = StringLib.StrToDecRad(DStr2)

            'False if bad

            If (RAIn <> -1.0E+100 And DecIn <> -1.0E+100) Then
                ' -1.0E+100 marks a coordinate that could not be parsed.
                PlateList.HaveStartingCoords = True
            Else
                PlateList.HaveStartingCoords = False
            End If

            If (PlateList.HaveStartingCoords) Then
                PlateList.RARadCen = RAIn
                PlateList.DecRadCen = DecIn
            End If

            If (Not PlateList.HaveStartingCoords) Then
                ' Start coordinates passed in are used only when the header gave none.
                If (RARadStart <> -1.0E+100 And DecRadStart <> -1.0E+100) Then
                    PlateList.RARadCen = RARadStart
                    PlateList.DecRadCen = DecRadStart
                    PlateList.HaveStartingCoords = True
                End If
            End If

            'Extract the stars from the image and place them in the PlateList

            ExtractStars(Image1, PlateList)

            'Perform plate-solution

            Dim RetVal1 As Boolean = PlateMatch(PlateList)

            BusySolving = False
            Return RetVal1
        Else
            BusySolving = False
            Return False
        End If

    End Function
    Public Shared Function PlateSolveFileImData(ByRef ImageData As ImageLib.ImageType, FullFileName As String, ByRef PlateList As PlateListType, Optional XsizeRad As Double = 0.0, Optional YSizeRad As Double = 0.0,
                                      Optional RARadStart As Double = -1.0E+100, Optional DecRadStart As Double = -1.0E+100) _
                            As Boolean

        BusySolving = True
        Dim TestFile As String = FullFileName
        Dim RAIn As Double, DecIn As Double

        Dim RAStr As String, bp As System.Windows.Forms.PictureBox = Nothing
        If ImageLib.ReadFITS(TestFile, ImageData, bp, True, 0) Then

            ' Hot pixels are filtered before star extraction. ImageData is ByRef, so the caller
            ' gets the filtered image.
            ImageData = ImageLib.HotPixelFilterSD(ImageData, 3)

            PlateList.Px = ImageData.N1
            PlateList.Py = ImageData.N2
            PlateList.XSize = MathLib.DegToRad(ImageData.ImageSizeX / 60.0)
            PlateList.YSize = MathLib.DegToRad(ImageData.ImageSizeY / 60.0)
            AddDebugString("PlateSolveFileImData:")

            If ((ImageData.ImageSizeX = 0) Or (ImageData.ImageSizeY = 0)) Then
                If ((XsizeRad > 0) And (YSizeRad > 0)) Then
                    PlateList.XSize = XsizeRad
                    PlateList.YSize = YSizeRad
                Else
                    'Take assumption that the field size is 6 mr if the above doesn't work

                    PlateList.XSize = 0.006
                    PlateList.YSize = 0.006
                End If
            End If

            AddDebugString("Xsize, YSize = " & PlateList.XSize & "  " & PlateList.YSize)

            RAStr = StringLib.TrimEnds(ImageData.RAStr, "'")
            Dim DStr2 As String = StringLib.TrimEnds(ImageData.DecStr, "'")
            RAIn = StringLib.StrToRARad(RAStr)
            DecIn = StringLib.StrToDecRad(DStr2)

            'False if bad

            If (RAIn <> -1.0E+100 And DecIn <> -1.0E+100) Then
                PlateList.HaveStartingCoords = True
            Else
                PlateList.HaveStartingCoords = False
            End If

            If (PlateList.HaveStartingCoords) Then
                PlateList.RARadCen = RAIn
                PlateList.DecRadCen = DecIn
            End If

            If (Not PlateList.HaveStartingCoords) Then
                If (RARadStart <> -1.0E+100 And DecRadStart <> -1.0E+100) Then
                    PlateList.RARadCen = RARadStart
                    PlateList.DecRadCen = DecRadStart
                    PlateList.HaveStartingCoords = True
                End If
            End If

            AddDebugString("platelist.HaveStartingCoords = " & PlateList.HaveStartingCoords)

            'Extract the stars from the image and place them in the PlateList

            ExtractStars(ImageData, PlateList)

            'Perform plate-solution

            Dim RetVal1 As Boolean = PlateMatch(PlateList)

            If RetVal1 Then
                ' WCS is written to the image only after a successful match.
                AddWCSToImage(ImageData, PlateList.Xform)
            End If

            BusySolving = False
            Return RetVal1
        Else
            BusySolving = False
            Return False
        End If

    End Function

End Class
