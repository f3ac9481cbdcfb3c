' Measures how repeatable star positions are across a set of plate-solved images, each given as a
' CSV of detections matched to Gaia DR2. The two label handlers collect a folder of CSV files and
' an output name. Once both are set, the Analyze button reads every file into a shared
' file-by-star table, gives each Gaia source a dense index and computes each source's mean
' position and spread. Sources near the image centre that appear in enough frames are ranked by
' the standard error of their mean position and sigma-clipped until the kept count settles. The
' whole measurement is then repeated after each frame's pixel positions are refitted to projected
' Gaia positions with a bivariate polynomial, and results go to the list box through Put.
Imports ValleRa
Imports ValleRa.StringLib
Imports ValleRa.GenLib
Imports ValleRa.TimeLib
Imports ValleRa.MathLib
Imports ValleRa.GaiaDR2
Imports ValleRa.MatchLib

Public Class fCalcAstrometricStatistics
    ''' <summary>
    ''' Header values read from column 0 of an astrometry CSV. Row 0 is the match count, rows 1 and
    ''' 2 the field centre in radians, row 6 the fit count and row 10 the Julian date. Rows 15 and
    ''' 16 are the image dimensions whose halves serve as the X and Y centre, row 19 is the airmass
    ''' and row 21 the filter.
    ''' </summary>
    Public Structure ImageParmsType
        Dim NumF3OFit As Integer
        Dim NumMatched As Integer
        Dim RARadCen As Double
        Dim DecRadCen As Double
        Dim N1 As Integer
        Dim N2 As Integer
        Dim Filter As String
        Dim Airmass As Double
        Dim JDObs As Double
    End Structure

    ''' <summary>
    ''' One record type serves three roles: a detection read from a CSV row, a per-source mean in
    ''' AveStats and a per-source RMS in RMSStats. Index links a detection to its dense Gaia slot
    ''' and Instances counts detections per slot. DistRMS and SEMP are filled only in RMS records,
    ''' and Rcen only in mean records.
    ''' </summary>
    Public Structure StarType
        Dim Xcen As Double
        Dim Ycen As Double
        Dim RARad As Double
        Dim DecRad As Double
        Dim Total As Double
        Dim Max As Double
        Dim RMS As Double
        Dim SNR As Double
        Dim AR As Double
        Dim Theta As Double
        Dim SeqNum As Integer
        Dim GaiaSN As Integer
        Dim GaiaRA As Double
        Dim GaiaDec As Double
        Dim GaiaDist As Double
        Dim Index As Integer
        Dim Instances As Integer
        Dim DistRMS As Double
        Dim SEMP As Double
        Dim Rcen As Double
    End Structure

    Public ImageFolder As String
    Public OutputFullFileName As String
    Public NumFiles As Integer
    ''' <summary>
    ''' FileNames grows when a folder holds more than 1001 CSV files.
    ''' </summary>
    Public FileNames(1000) As String
    ''' <summary>
    ''' This array is indexed by (file, star). It is sized to the file count when Analyze runs and
    ''' holds 5001 stars per file, although a single file can yield up to 10001.
    ''' </summary>
    Dim AllStars(100, 5000) As StarType
    ''' <summary>
    ''' Number of kept detections in each file, which is the valid range of the second index of
    ''' AllStars for that file.
    ''' </summary>
    Dim NumStars(100) As Integer
    ''' <summary>
    ''' Maps a dense source index GR to its Gaia sequence number; entries 0 to NumGaia-1 are
    ''' distinct and appear in first-seen order.
    ''' </summary>
    Dim GaiaSN(5000) As Integer
    Dim NumGaia As Integer

    ''' <summary>
    ''' Header values come from column 0 and detections from row 24 onward; columns 11 and 12 are
    ''' not read. Star is reallocated on each call, so the caller's array is replaced rather than
    ''' filled. Cell text is converted to numbers implicitly, so a non-numeric cell in any field
    ''' read without a check raises a conversion error.
    ''' </summary>
    Public Sub ReadAstrometryCSV(ByVal FileName As String, ByRef Star() As StarType, ByRef NumStars As Integer, ByRef ImParms As ImageParmsType)
        Dim I, NumRows, NumCols As Integer
        Dim S(10000, 100) As String
        ReDim Star(10000)
        NumStars = 0
        StringLib.ReadCSV(FileName, S, NumRows, NumCols)
        ImParms.NumMatched = S(0, 0)
        ImParms.NumF3OFit = S(6, 0)
        ImParms.JDObs = S(10, 0)
        ImParms.Filter = S(21, 0)
        ImParms.N1 = S(15, 0)
        ImParms.N2 = S(16, 0)
        ImParms.RARadCen = S(1, 0)
        ImParms.DecRadCen = S(2, 0)
        ' Airmass is left unchanged when its cell is not numeric.
        If IsNumeric(S(19, 0)) Then ImParms.Airmass = S(19, 0)
        For I = 24 To NumRows - 1
            Star(NumStars).SeqNum = S(I, 1)
            Star(NumStars).Xcen = S(I, 2)
            Star(NumStars).Ycen = S(I, 3)
            Star(NumStars).RARad = S(I, 4)
            Star(NumStars).DecRad = S(I, 5)
            Star(NumStars).Total = S(I, 6)
            Star(NumStars).Max = S(I, 7)
            Star(NumStars).RMS = S(I, 8)
            Star(NumStars).SNR = S(I, 9)
            Star(NumStars).AR = S(I, 10)
            Star(NumStars).Theta = S(I, 13)
            Star(NumStars).GaiaSN = S(I, 14)
            Star(NumStars).GaiaRA = S(I, 15)
            Star(NumStars).GaiaDec = S(I, 16)
            Star(NumStars).GaiaDist = S(I, 17)
            ' A row is kept when its sequence number or its Gaia number is non-negative; otherwise
            ' NumStars stays put and the next row overwrites the same slot.
            If Star(NumStars).SeqNum >= 0 Or Star(NumStars).GaiaSN >= 0 Then NumStars += 1
        Next
    End Sub

    Private Sub cmdAnalyze_Click(sender As Object, e As EventArgs) Handles cmdAnalyze.Click
        Dim ImParms As ImageParmsType
        Dim Stars(1) As StarType
        Dim Index, I As Integer
        Dim FN As String
        Dim GS, GR As Integer
        Dim AveStats(5000), RMSStats(5000) As StarType
        Dim SDFDiam As Double
        Dim Used(5000) As Boolean
        Dim RC As Double
        Dim RcMax As Integer
        Dim SEMPAve, SEMPRMS As Double
        Dim SEMPUAve, SEMPVAve As Double
        Dim AveStarStats(1) As StarStatsType
        Dim M As New Projection(True)
        Dim JDAve, Epoch As Double
        Dim RACenAve, DecCenAve, Xerr, Yerr, Uerr, Verr As Double
        Dim X, Y As Double
        Dim RA, Dec, Mag As Double
        Dim OnScreen As Boolean
        Dim V2 As Vect2
        Dim AstsMatched As Integer
        Dim Us(5000), Vs(5000), Xs(5000), Ys(5000) As Double
        Dim IndexList(5000) As Integer
        Dim XCoeff(20), YCoeff(20), UCoeff(20), VCoeff(20) As Double
        Dim NCoeff As Integer
        Dim Ne, N1, N2 As Integer
        Dim U1, V1A, Ye As Double
        Dim DistAveRMS, SEMPArc As Double
        Dim Line As String

        ' NumGaia restarts at zero and ReDim without Preserve clears AllStars and NumStars, so
        ' each click rebuilds everything from the current file list.
        ListBox1.Items.Clear()
        NumGaia = 0
        ReDim AllStars(NumFiles - 1, 5000)
        ReDim NumStars(NumFiles - 1)
        For Index = 0 To NumFiles - 1
            FN = FileNames(Index)
            ReadAstrometryCSV(FN, Stars, NumStars(Index), ImParms)
            For I = 0 To NumStars(Index) - 1
                AllStars(Index, I) = Stars(I)
            Next

            ' Field centre and Julian date are summed here and divided by NumFiles after the loop;
            ' N1 and N2 keep the values of the last file read.
            RACenAve += ImParms.RARadCen
            DecCenAve += ImParms.DecRadCen
            JDAve += ImParms.JDObs
            N1 = ImParms.N1
            N2 = ImParms.N2
            For I = 0 To NumStars(Index) - 1
                GS = Stars(I).GaiaSN
                If GS < 0 Then Continue For
                ' Linear search for an existing slot: on a hit GR holds its index at GotG,
                ' otherwise a new slot is appended. A source seen in three files therefore maps to
                ' one GR.
                For GR = 0 To NumGaia - 1
                    If GS = GaiaSN(GR) Then
                        GoTo GotG
                    End If
                Next
                GR = NumGaia
                GaiaSN(GR) = GS
                NumGaia += 1
GotG:
                AllStars(Index, I).Index = GR
            Next
        Next
        RACenAve /= NumFiles
        DecCenAve /= NumFiles
        JDAve /= NumFiles
        Epoch = JulianEpoch(JDAve)

        Put("Numfiles, JDAve, Epoch, RACenAve, DecCenAve = " & NumFiles & "  " & JDAve & "  " & Epoch & "  " & RACenAve & "  " & DecCenAve)
        Put("NumGaia = " & NumGaia)

        ' M is centred on the mean field centre. AveStarStats receives each source's projected
        ' catalogue coordinates at the mean epoch, which later serve as targets of the per-file
        ' polynomial fit.
        M.SetScreen(0, 0, 1)
        M.SetProjectionJ2000(RACenAve, DecCenAve, 0)
        ReDim AveStarStats(NumGaia)
        For GR = 0 To NumGaia - 1
            GaiaDR2RARadDecRadMag(ReadGaiaRecordBySeqNum(GaiaSN(GR)), RA, Dec, Mag, Epoch)
            V2 = M.J2000ToScreen(RA, Dec, OnScreen)
            AveStarStats(GR).SeqNum = GaiaSN(GR)
            AveStarStats(GR).Xcen = V2.X
            AveStarStats(GR).Ycen = V2.Y
            AveStarStats(GR).Mag = Mag
        Next
        ' First pass: per-source mean and RMS of the positions exactly as read from the files.
        CalcStats(AveStats, RMSStats)

        ' Selection radius in pixels is half the given percentage of the shorter image side; for a
        ' 4096 by 3000 image and 80 it is 3000 × 80 / 100 / 2 = 1200.
        SDFDiam = Math.Min(N1, N2) * txtFieldDiam.Text / 100.0 / 2.0
        For GR = 0 To NumGaia - 1
            ' RcMax is the largest number of frames any source appears in, the reference for the
            ' 70% completeness cut.
            RcMax = Math.Max(RcMax, AveStats(GR).Instances)
        Next

        ' A source is used only if its mean pixel position lies within SDFDiam of the image centre
        ' and it appears in at least 70% of RcMax frames; with RcMax 10 it needs 7 or more
        ' detections.
        For GR = 0 To NumGaia - 1
            Used(GR) = True
            RC = Math.Sqrt((AveStats(GR).Xcen - N1 / 2.0) ^ 2 + (AveStats(GR).Ycen - N2 / 2.0) ^ 2)
            AveStats(GR).Rcen = RC
            If RC > SDFDiam Then Used(GR) = False
            If AveStats(GR).Instances < 0.7 * RcMax Then Used(GR) = False
        Next

        CalcSEMPStats(RMSStats, Used, SEMPUAve, SEMPVAve, AstsMatched)
        ' SEMPUAve and SEMPVAve hold the mean and the RMS of SEMP over used sources in radians;
        ' RadToDeg × 3600 × 1000 turns them into milliarcseconds.
        SEMPAve = RadToDeg(SEMPUAve) * 3600.0 * 1000.0
        SEMPRMS = RadToDeg(SEMPVAve) * 3600.0 * 1000.0
        Put("NumUsed = " & AstsMatched & "  SEMPAve = " & Math.Round(SEMPAve, 2) & "  SEMPRMS = " & Math.Round(SEMPRMS, 2))

        ' Clipping repeats until a pass removes no source. NCoeff holds the used count from the
        ' previous pass; it starts at 0, so the loop runs at least once whenever some source is
        ' used.
        Do While NCoeff <> AstsMatched
            NCoeff = AstsMatched
            ClipSEMP(RMSStats, Used, txtSigmaClip.Text)
            CalcSEMPStats(RMSStats, Used, SEMPUAve, SEMPVAve, AstsMatched)
            SEMPAve = RadToDeg(SEMPUAve) * 3600.0 * 1000.0
            SEMPRMS = RadToDeg(SEMPVAve) * 3600.0 * 1000.0
            Put("NumUsed = " & AstsMatched & "  SEMPAve = " & Math.Round(SEMPAve, 2) & "  SEMPRMS = " & Math.Round(SEMPRMS, 2))
        Loop

        ' Per-source RA spread scaled by cos Dec to an on-sky angle, Dec spread, total spread and
        ' SEMP, all in milliarcseconds, are assembled into Line.
        For GR = 0 To NumGaia - 1
            X = RadToDeg(Math.Cos(AveStats(GR).DecRad) * RMSStats(GR).RARad) * 3600.0 * 1000.0
            Y = RadToDeg(RMSStats(GR).DecRad) * 3600.0 * 1000.0
            DistAveRMS = RadToDeg(RMSStats(GR).DistRMS) * 3600.0 * 1000.0
            SEMPArc = RadToDeg(RMSStats(GR).SEMP) * 3600.0 * 1000.0
            Line = GR & "  " & AveStats(GR).Instances & "  " & Used(GR) & "  " & AveStats(GR).RARad & "  " & AveStats(GR).DecRad
            Line = Line & "  " & Math.Round(X, 2) & "  " & Math.Round(Y, 2) & "  " & Math.Round(DistAveRMS, 2) & "  " & Math.Round(SEMPArc, 2)
            Line = Line & "  " & Math.Round(AveStats(GR).Rcen, 2)
        Next

        ' Pixel coordinates are divided by half the image height so fit inputs stay small. With Ye
        ' 1500 a pixel X of 3000 becomes 2, whose ninth power is 512 rather than a number near
        ' 10^31.
        Ye = N2 / 2
        ' For each file, only used sources feed the fit: scaled pixel positions are paired with
        ' projected catalogue positions, and IndexList records the source of each pair.
        For Index = 0 To NumFiles - 1
            Ne = 0
            For I = 0 To NumStars(Index) - 1
                GR = AllStars(Index, I).Index
                If Used(GR) = False Then Continue For
                Us(Ne) = AllStars(Index, I).Xcen / Ye
                Vs(Ne) = AllStars(Index, I).Ycen / Ye
                Xs(Ne) = AveStarStats(GR).Xcen
                Ys(Ne) = AveStarStats(GR).Ycen
                IndexList(Ne) = GR
                Ne += 1
            Next

            Put("")
            Put("N =" & Ne)
            ' Forward fits map scaled pixel coordinates to projected X and Y. The reverse fits map
            ' back and serve only the reported residuals.
            Xerr = BiPolyFit(Us, Vs, Xs, Ne, XCoeff, 9)
            Yerr = BiPolyFit(Us, Vs, Ys, Ne, YCoeff, 9)

            Uerr = BiPolyFit(Xs, Ys, Us, Ne, UCoeff, 9)
            Verr = BiPolyFit(Xs, Ys, Vs, Ne, VCoeff, 9)

            ' The first two values are the forward residuals converted by RadToDeg × 3600 × 1000;
            ' the last two are the reverse residuals multiplied by Ye to return them to pixels.
            Put("Uerr, Verr, Xerr, Yerr = " & RadToDeg(Xerr) * 3600.0 * 1000.0 & "  " & RadToDeg(Yerr) * 3600.0 * 1000.0 & "  " & Uerr * Ye & "  " & Verr * Ye)

            ' Every detection in the file, used or not, gets a new RA and Dec. The forward fit is
            ' evaluated at its scaled pixel position and unprojected through M, replacing the
            ' position read from the CSV.
            For I = 0 To NumStars(Index) - 1


                U1 = AllStars(Index, I).Xcen / Ye
                V1A = AllStars(Index, I).Ycen / Ye
                X = BipolySurface(XCoeff, 9, U1, V1A)
                Y = BipolySurface(YCoeff, 9, U1, V1A)
                M.ScreenToJ2000(X, Y, RA, Dec)
                AllStars(Index, I).RARad = RA
                AllStars(Index, I).DecRad = Dec

            Next
        Next

        ' The second pass repeats statistics, selection and clipping on the refitted positions,
        ' reusing SDFDiam and RcMax from the first pass.
        CalcStats(AveStats, RMSStats)
        For GR = 0 To NumGaia - 1
            Used(GR) = True
            RC = Math.Sqrt((AveStats(GR).Xcen - N1 / 2.0) ^ 2 + (AveStats(GR).Ycen - N2 / 2.0) ^ 2)
            AveStats(GR).Rcen = RC
            If RC > SDFDiam Then Used(GR) = False
            If AveStats(GR).Instances < 0.7 * RcMax Then Used(GR) = False
        Next

        CalcSEMPStats(RMSStats, Used, SEMPUAve, SEMPVAve, AstsMatched)

        SEMPAve = RadToDeg(SEMPUAve) * 3600.0 * 1000.0
        SEMPRMS = RadToDeg(SEMPVAve) * 3600.0 * 1000.0
        Put("NumUsed = " & AstsMatched & "  SEMPAve = " & Math.Round(SEMPAve, 2) & "  SEMPRMS = " & Math.Round(SEMPRMS, 2))

        ' NCoeff is reset here so that at least one clipping pass runs after the refit.
        NCoeff = -1
        Do While NCoeff <> AstsMatched
            NCoeff = AstsMatched
            ClipSEMP(RMSStats, Used, txtSigmaClip.Text)
            CalcSEMPStats(RMSStats, Used, SEMPUAve, SEMPVAve, AstsMatched)
            SEMPAve = RadToDeg(SEMPUAve) * 3600.0 * 1000.0
            SEMPRMS = RadToDeg(SEMPVAve) * 3600.0 * 1000.0
            Put("NumUsed = " & AstsMatched & "  SEMPAve = " & Math.Round(SEMPAve, 2) & "  SEMPRMS = " & Math.Round(SEMPRMS, 2))
        Loop

        ' Same per-source figures as the first report, now computed from the refitted positions.
        For GR = 0 To NumGaia - 1
            X = RadToDeg(Math.Cos(AveStats(GR).DecRad) * RMSStats(GR).RARad) * 3600.0 * 1000.0
            Y = RadToDeg(RMSStats(GR).DecRad) * 3600.0 * 1000.0
            DistAveRMS = RadToDeg(RMSStats(GR).DistRMS) * 3600.0 * 1000.0
            SEMPArc = RadToDeg(RMSStats(GR).SEMP) * 3600.0 * 1000.0
            Line = GR & "  " & AveStats(GR).Instances & "  " & Used(GR) & "  " & AveStats(GR).RARad & "  " & AveStats(GR).DecRad
            Line = Line & "  " & Math.Round(X, 2) & "  " & Math.Round(Y, 2) & "  " & Math.Round(DistAveRMS, 2) & "  " & Math.Round(SEMPArc, 2)
            Line = Line & "  " & Math.Round(AveStats(GR).Rcen, 2)
        Next

    End Sub

    ''' <summary>
    ''' Marks as unused each source whose SEMP exceeds the mean plus ClipLevel times the RMS of SEMP
    ''' over the currently used sources. With mean 2, RMS 0.5 and ClipLevel 3 the limit is 3.5.
    ''' Unused sources stay unused, so repeated calls can only shrink the set.
    ''' </summary>
    Private Sub ClipSEMP(ByVal RMSStats() As StarType, ByRef Used() As Boolean, ByVal ClipLevel As Double)
        Dim AveSEMP, RMSSEMP, SEMPCrit As Double
        Dim NumUsed As Integer
        Dim GR As Integer

        CalcSEMPStats(RMSStats, Used, AveSEMP, RMSSEMP, NumUsed)
        SEMPCrit = AveSEMP + ClipLevel * RMSSEMP
        For GR = 0 To NumGaia - 1
            If RMSStats(GR).SEMP > SEMPCrit Then Used(GR) = False
        Next
    End Sub

    ''' <summary>
    ''' Returns the mean and population RMS (dividing by the count, not count minus one) of SEMP
    ''' over sources flagged in Used, plus their count. When no source is flagged, both results are
    ''' NaN, since 0 divided by 0 in Double arithmetic gives NaN.
    ''' </summary>
    Private Sub CalcSEMPStats(ByVal RMSStats() As StarType, ByVal Used() As Boolean, ByRef SEMPAve As Double, ByRef SEMPRMS As Double, ByRef NumUsed As Integer)
        Dim GR As Integer

        SEMPAve = 0
        SEMPRMS = 0
        NumUsed = 0
        For GR = 0 To NumGaia - 1
            If Used(GR) = False Then Continue For
            SEMPAve += RMSStats(GR).SEMP
            NumUsed += 1
        Next
        SEMPAve /= NumUsed
        For GR = 0 To NumGaia - 1
            If Used(GR) = False Then Continue For
            SEMPRMS += (RMSStats(GR).SEMP - SEMPAve) ^ 2
        Next
        SEMPRMS = Math.Sqrt(SEMPRMS / NumUsed)
    End Sub

    ''' <summary>
    ''' Rebuilds AveStats and RMSStats from AllStars in two passes. The first sums each field per
    ''' dense source index and divides by the detection count. The second sums squared deviations
    ''' from those means and takes the square root of their average.
    ''' </summary>
    Private Sub CalcStats(ByRef AveStats() As StarType, ByRef RMSStats() As StarType)
        Dim I, Q As Integer
        Dim Index As Integer
        Dim GR As Integer
        Dim Ne As Integer

        ReDim AveStats(NumGaia)
        ReDim RMSStats(NumGaia)

        For Index = 0 To NumFiles - 1
            For I = 0 To NumStars(Index) - 1
                GR = AllStars(Index, I).Index
                AveStats(GR).RARad += AllStars(Index, I).RARad
                AveStats(GR).DecRad += AllStars(Index, I).DecRad
                AveStats(GR).SNR += AllStars(Index, I).SNR
                AveStats(GR).RMS += AllStars(Index, I).RMS
                AveStats(GR).Total += AllStars(Index, I).Total
                AveStats(GR).AR += AllStars(Index, I).AR
                AveStats(GR).Xcen += AllStars(Index, I).Xcen
                AveStats(GR).Ycen += AllStars(Index, I).Ycen
                ' Max is carried as the largest peak seen rather than an average, so it is not
                ' divided later.
                AveStats(GR).Max = Math.Max(AveStats(GR).Max, AllStars(Index, I).Max)
                AveStats(GR).Instances += 1
            Next
        Next

        For Q = 0 To NumGaia - 1
            Ne = AveStats(Q).Instances
            AveStats(Q).RARad /= Ne
            AveStats(Q).DecRad /= Ne
            AveStats(Q).SNR /= Ne
            AveStats(Q).RMS /= Ne
            AveStats(Q).Total /= Ne
            AveStats(Q).AR /= Ne
            AveStats(Q).Xcen /= Ne
            AveStats(Q).Ycen /= Ne
        Next

        For Index = 0 To NumFiles - 1
            For I = 0 To NumStars(Index) - 1
                GR = AllStars(Index, I).Index
                RMSStats(GR).RARad += (AllStars(Index, I).RARad - AveStats(GR).RARad) ^ 2
                RMSStats(GR).DecRad += (AllStars(Index, I).DecRad - AveStats(GR).DecRad) ^ 2
                RMSStats(GR).SNR += (AllStars(Index, I).SNR - AveStats(GR).SNR) ^ 2
                RMSStats(GR).RMS += (AllStars(Index, I).RMS - AveStats(GR).RMS) ^ 2
                RMSStats(GR).Total += (AllStars(Index, I).Total - AveStats(GR).Total) ^ 2
                RMSStats(GR).AR += (AllStars(Index, I).AR - AveStats(GR).AR) ^ 2
                RMSStats(GR).Max = Math.Max(AveStats(GR).Max, AllStars(Index, I).Max)
                RMSStats(GR).Instances += 1
            Next
        Next

        For Q = 0 To NumGaia - 1
            Ne = AveStats(Q).Instances
            If Ne > 0 Then
                RMSStats(Q).RARad = Math.Sqrt(RMSStats(Q).RARad / Ne)
                RMSStats(Q).DecRad = Math.Sqrt(RMSStats(Q).DecRad / Ne)
                RMSStats(Q).SNR = Math.Sqrt(RMSStats(Q).SNR / Ne)
                RMSStats(Q).RMS = Math.Sqrt(RMSStats(Q).RMS / Ne)
                RMSStats(Q).Total = Math.Sqrt(RMSStats(Q).Total / Ne)
                RMSStats(Q).AR = Math.Sqrt(RMSStats(Q).AR / Ne)
                ' DistRMS combines the RA spread, scaled by cos Dec to an on-sky angle, with the
                ' Dec spread, and SEMP divides it by √N. For on-sky spreads of 3 and 4 and 25
                ' detections, DistRMS is 5 and SEMP is 1.
                RMSStats(Q).DistRMS = (Math.Cos(AveStats(Q).DecRad) * RMSStats(Q).RARad) ^ 2 + (RMSStats(Q).DecRad) ^ 2
                RMSStats(Q).DistRMS = Math.Sqrt(RMSStats(Q).DistRMS)
                RMSStats(Q).SEMP = RMSStats(Q).DistRMS / Math.Sqrt(Ne)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Chooses the output CSV name; Analyze is enabled only once an output name and at least one
    ''' CSV file both exist.
    ''' </summary>
    Private Sub lblOutputFileName_Click(sender As Object, e As EventArgs) Handles lblOutputFileName.Click
        SaveFileDialog1.Title = "Save CSV file"
        SaveFileDialog1.Filter = "CSV files|*.CSV"
        SaveFileDialog1.Filter = SaveFileDialog1.Filter & "|All files|*.*"
        SaveFileDialog1.FilterIndex = 1
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            OutputFullFileName = SaveFileDialog1.FileName
            lblOutputFileName.Text = TrimDelimited(OutputFullFileName, "\", 100)
        End If
        If OutputFullFileName <> "" And NumFiles > 0 Then cmdAnalyze.Enabled = True
    End Sub

    ''' <summary>
    ''' The file dialog serves as a folder picker: a placeholder file name and CheckFileExists off
    ''' let the user accept any location, and GetDirectory keeps only its folder part. NumFiles is
    ''' reset before the dialog, so cancelling leaves an empty list.
    ''' </summary>
    Private Sub lblImageDirectory_Click_1(sender As Object, e As EventArgs) Handles lblImageDirectory.Click
        Dim Di As System.IO.DirectoryInfo
        Dim Fi() As System.IO.FileInfo
        Dim Extension As String
        Dim FileName As String

        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.AddExtension = False
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Filter = ""
        OpenFileDialog1.Title = "Please select folder where CSV files are contained."
        NumFiles = 0
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ImageFolder = GetDirectory(OpenFileDialog1.FileName)
            lblImageDirectory.Text = TrimDelimited(ImageFolder, "\", 100)

            Di = New System.IO.DirectoryInfo(ImageFolder)
            Fi = Di.GetFiles("*.*")
            For Each FileNamei As System.IO.FileInfo In Fi
                FileName = FileNamei.FullName
                Extension = UCase(GetExtension(FileName))
                If Extension = ".CSV" Or Extension = ".csv" Then
                    ' Capacity doubles when the array is full; at 1001 files the upper bound
                    ' becomes 2002.
                    If NumFiles > UBound(FileNames) Then ReDim Preserve FileNames(2 * NumFiles)
                    FileNames(NumFiles) = FileName
                    NumFiles += 1
                End If
            Next
            lblNumFiles.Text = NumFiles
        End If
        If OutputFullFileName <> "" And NumFiles > 0 Then cmdAnalyze.Enabled = True
    End Sub

    ''' <summary>
    ''' All progress text goes to ListBox1, which Analyze clears when it starts.
    ''' </summary>
    Private Sub Put(ByVal S As String)
        ListBox1.Items.Add(S)
    End Sub
End Class
