''' <summary>
''' ValleRa through its own public calls, one test a purpose (FITS, catalogs, synthetic data,
''' astrometry maths, time and sky), each against values worked out apart from the library.
''' </summary>
Public Class LibraryTests
    Private Shared ReadOnly Dir As String = AppDomain.CurrentDomain.BaseDirectory

    Private Shared Function D(Deg As Double) As Double
        Return Deg * Math.PI / 180
    End Function

    Private Shared Function SmallFITS(Name As String) As String
        Dim Im As ImageLib.ImageType
        Im.BitsPerPix = 16 : Im.NAxis = 2 : Im.N1 = 3 : Im.N2 = 2 : Im.BZero = 32768
        Im.Data = New Single(,) {{0, 1}, {32768, 65535}, {1234, 40000}}
        Im.Exposure = 12.5 : Im.FocalLength = 1000 : Im.XPixSize = 9 : Im.YPixSize = 9
        Im.DateObsStr = "2000-01-01T12:00:00" : Im.RARad = D(150) : Im.DecRad = D(-30)
        ImageLib.WriteFITS(Im, Path.Combine(Dir, Name))
        Return Path.Combine(Dir, Name)
    End Function

    <Fact>
    Public Sub FitsWrittenAndReadBackKeepsPixelsHeaderAndPlanes()
        Dim R As ImageLib.ImageType
        Assert.True(ImageLib.ReadFITS(SmallFITS("lib16.fits"), R))
        Assert.Equal(New Single(,) {{0, 1}, {32768, 65535}, {1234, 40000}}, R.Data)
        Assert.Equal(12.5, R.Exposure)
        ' DATE-OBS 2000-01-01T12:00:00 is JD 2451545.0 by definition of J2000.0.
        Assert.Equal(2451545.0, R.JD, 6)
        Assert.Equal(D(150), R.RARad, 6) : Assert.Equal(D(-30), R.DecRad, 6)
        ' 3 pixels of 9 um at 1000 mm focal length, in arcminutes.
        Assert.Equal(3 * 0.009 / 1000 * 180 / Math.PI * 60, R.ImageSizeX, 6)
        ' Header and pixels fill whole 2880-byte blocks; an image that can't be written (8 bits)
        ' leaves the file as it was.
        Assert.Equal(0L, New FileInfo(Path.Combine(Dir, "lib16.fits")).Length Mod 2880)
        Dim Bad As ImageLib.ImageType
        Bad.BitsPerPix = 8 : Bad.NAxis = 2 : Bad.N1 = 1 : Bad.N2 = 1
        ImageLib.WriteFITS(Bad, Path.Combine(Dir, "lib16.fits"))
        Assert.True(ImageLib.ReadFITS(Path.Combine(Dir, "lib16.fits"), R))

        ' A -32 bit cube of three planes; Data comes back as the sum of the planes.
        Dim C As ImageLib.ImageType
        C.BitsPerPix = -32 : C.NAxis = 3 : C.N1 = 2 : C.N2 = 2 : C.N3 = 3
        ReDim C.DataMP(1, 1, 2)
        For K = 0 To 2
            For J = 0 To 1
                For I = 0 To 1
                    C.DataMP(I, J, K) = I + 2 * J - 1.25F * K
                Next
            Next
        Next
        ImageLib.WriteFITS(C, Path.Combine(Dir, "libcube.fits"))
        Assert.True(ImageLib.ReadFITS(Path.Combine(Dir, "libcube.fits"), R))
        Assert.Equal(3, R.N3)
        Assert.Equal(C.DataMP, R.DataMP)
        Assert.Equal(3 * (1 + 2) - 3.75F, R.Data(1, 1))
    End Sub

    <Fact>
    Public Sub DrawingKeepsTheColourAndClippedLabelsSeeTheirOwnColour()
        Using P As New Windows.Forms.PictureBox With {.Width = 200, .Height = 80}
            Dim G As New GraphicsLib(P)
            Dim R, Gr, B As Byte
            G.DrawLineAntiAlias(5, 10, 55, 10, 1, 200, 0, 50)
            G.GetBasePixel(30, 10, R, Gr, B)
            Assert.Equal({200, 0, 50}, {CInt(R), CInt(Gr), CInt(B)})
            ' A clipped label in a named colour is not drawn over a pixel of that colour.
            G.DrawBasePixelAlfa(22, 42, 1, 255, 0, 0)
            G.LoadBaseImage()
            G.DrawText("WWW", 20, 40, Drawing.Color.Red, Size:=20, Clip:=True)
            Dim NumRed = 0
            For I = 0 To 199
                For J = 0 To 79
                    If G.GetPix(I, J).ToArgb = Drawing.Color.Red.ToArgb Then NumRed += 1
                Next
            Next
            Assert.Equal(1, NumRed)
        End Using
    End Sub

    <Fact>
    Public Sub ReadFITSRefusesAMissingFileABadHeaderAndMissingData()
        Dim R As ImageLib.ImageType
        Assert.False(ImageLib.ReadFITS(Path.Combine(Dir, "none.fits"), R))
        Dim Good = File.ReadAllText(SmallFITS("libbad.fits"), Text.Encoding.GetEncoding(28591))
        For Each Bad In {Good.Replace("NAXIS1  = 3 /", "NAXIS1  = x /"), Good.Replace("SIMPLE  = T", "SIMPLE  = F"),
                         Good.Replace("BITPIX  = 16 /", "BITPIX  =-64 /"),
                         Good.Substring(0, 2880)}
            File.WriteAllText(Path.Combine(Dir, "libbad.fits"), Bad, Text.Encoding.GetEncoding(28591))
            Assert.False(ImageLib.ReadFITS(Path.Combine(Dir, "libbad.fits"), R))
        Next
    End Sub

    <Fact>
    Public Sub CatalogReadersFindAStarBySequenceNumberAndByPosition()
        Sky.MakeCatalog()
        MatchLib.SetCatalogLocation(Sky.CatDir)
        MatchLib.SetGaiaUDCatLocation(Sky.UDDir)
        Dim S = Sky.Stars.OrderBy(Function(T) T.Mag).First()
        Dim RA = S.RAmAS / 3600000.0, Dec = S.DecmAS / 3600000.0
        ' UCAC4 numbers stars from 1 through the zones of 1 degree, each sorted by RA and holding
        ' two faint fillers, one at RA 0.5.
        Dim Zone = Function(T As Sky.Star) CInt(Int(T.DecmAS / 3600000.0 + 90))
        Dim Seq = 1 + 2 * Zone(S) + 1 + Sky.Stars.Where(Function(T) Zone(T) < Zone(S) OrElse (Zone(T) = Zone(S) AndAlso T.RAmAS < S.RAmAS)).Count()
        Dim DistAS As Double
        Dim U = UCAC4.FindNearestUC4(D(RA), D(Dec), D(5 / 3600.0), 2000.0, DistAS)
        Assert.Equal({Seq, S.RAmAS, S.DecmAS, S.Mag}, {U.SeqNum, U.RAmAS, U.DecmAS, CInt(U.Mag)})
        Assert.Equal(0.0, DistAS, 6)
        Assert.Equal(S.RAmAS, UCAC4.ReadUC4RecordBySeqNum(Seq).RAmAS)

        ' Gaia UD numbers from 0 through the 0.1 degree bands, three fillers a band, two before RA 150.
        Dim Band = Function(T As Sky.Star) CInt(Int(10 * (T.DecmAS / 3600000.0 + 90)))
        Dim UDSeq = 3 * Band(S) + 2 + Sky.Stars.Where(Function(T) Band(T) < Band(S) OrElse (Band(T) = Band(S) AndAlso T.RAmAS < S.RAmAS)).Count()
        Dim Cat() As GaiaDR2.UDCatType = Nothing, N As Integer
        GaiaDR2.MakeLocalUDCatalog(D(RA), D(Dec), D(5 / 3600.0), 99, Cat, N, 10)
        Assert.Equal(1, N)
        Assert.Equal(UDSeq, Cat(0).SeqNum)
        Assert.Equal(CUInt(RA * 10000000.0), Cat(0).RAint)
        Assert.Equal(CInt(S.Mag), CInt(Cat(0).Magint))
        Assert.Equal(Cat(0).Decint, GaiaDR2.ReadUDRecordBySeqNum(UDSeq).Decint)
        ' A file written again with fewer stars holds only those.
        Dim Again = Path.Combine(Sky.CatDir, "again.cat"), R() As GaiaDR2.UDCatType = Nothing, NR As Integer
        GaiaDR2.WriteUDCat(Again, {Cat(0), Cat(0), Cat(0)}, 3)
        GaiaDR2.WriteUDCat(Again, Cat, 1)
        Assert.True(GaiaDR2.ReadUDFile(Again, R, NR))
        Assert.Equal(1, NR)
        ' A motion too large for the record is stored as -32768 and moves the star to no other epoch.
        Dim Fast = Cat(0), R0, D0, R1, D1, G As Double
        Fast.PMRAint = -32768 : Fast.PMDecint = -32768
        GaiaDR2.GetUDcatRARadDecRadMag(Fast, R0, D0, G)
        GaiaDR2.GetUDcatRARadDecRadMag(Fast, R1, D1, G, 2025.5)
        Assert.Equal({R0, D0}, {R1, D1})

        ' At RA 30 the zones and bands hold only their fillers: nothing is found.
        DistAS = -1
        Assert.Equal(0, UCAC4.FindNearestUC4(D(30), D(20), D(0.1), 2000.0, DistAS).SeqNum)
        Assert.Equal(-1.0, DistAS)
        GaiaDR2.MakeLocalUDCatalog(D(30), D(20), D(0.1), 99, Cat, N, 10)
        Assert.Equal(0, N)
    End Sub

    <Fact>
    Public Sub GaiaEDR3CSVReaderTakesItsColumnsAndMovesStarsToAnEpoch()
        ' Columns of a gaia_source export (DATA.md E.6): 4 ref_epoch, 5 ra, 7 dec, 9 parallax,
        ' 13 pmra, 15 pmdec, 69 G, 74 BP, 79 RP, 89 RV.
        Dim Row = Function(R As String, De As String, PMDec As String)
                      Dim C(90) As String
                      C(4) = "2016.0" : C(5) = R : C(7) = De : C(9) = "3.3" : C(13) = "-12.5" : C(15) = PMDec
                      C(69) = "11.2" : C(74) = "11.6" : C(79) = "10.7" : C(89) = ""
                      Return String.Join(",", C)
                  End Function
        Dim FN = Path.Combine(Dir, "edr3.csv")
        File.WriteAllLines(FN, {String.Join(",", Enumerable.Range(0, 91)), Row("150.25", "20.5", "1000"), Row("151", "21", "0")})
        Dim Star() As GaiaEDR3.GaiaEDR3Type = Nothing, N As Integer
        Assert.True(GaiaEDR3.ReadGaiaEDR3CSV(FN, Star, N))
        Assert.Equal(2, N)
        With Star(0)
            Assert.Equal({150.25, 20.5, 3.3, -12.5, 1000, 11.2, 11.6, 10.7, 0, 2016},
                         {.RA, .Dec, .Parallax, .PMRA, .PMDec, .Gmag, .BPmag, .RPmag, .RV, .RefEpoch}.Select(Function(V) Math.Round(V, 5)).ToArray())
        End With
        ' 1000 mas/yr in Dec carries the first star 10 arcsec north from 2016 to 2026.
        Dim DistAS As Double
        Dim RA = D(150.25) - D(12.5 / 3600000.0 * 10) / Math.Cos(D(20.5)), Dec = D(20.5 + 10 / 3600.0)
        Assert.Equal(0, GaiaEDR3.FindGaiaEDR3(Star, N, RA, Dec, 0.1, 2026.0, DistAS))
        Assert.Equal(-1, GaiaEDR3.FindGaiaEDR3(Star, N, RA, Dec, 5, 2016.0, DistAS))
        Assert.Equal(10.0, DistAS, 1)
        Assert.False(GaiaEDR3.ReadGaiaEDR3CSV(Path.Combine(Dir, "none.csv"), Star, N))
    End Sub

    ''' <summary>Orthographic projection, east to the left and north up, as on the sky.</summary>
    Private Shared Function Ortho(T As Sky.Star, ByRef X As Double, ByRef Y As Double) As Boolean
        Dim A = D(T.RAmAS / 3600000.0) - D(Sky.RADeg), De = D(T.DecmAS / 3600000.0), D0 = D(Sky.DecDeg)
        X = -Math.Cos(De) * Math.Sin(A)
        Y = -(Math.Sin(De) * Math.Cos(D0) - Math.Cos(De) * Math.Sin(D0) * Math.Cos(A))
        Return Math.Abs(X) < D(0.25) And Math.Abs(Y) < D(0.25)
    End Function

    <Fact>
    Public Sub SyntheticPlateAndFramePutStarsWhereTheCatalogHasThem()
        Sky.MakeCatalog()
        MatchLib.SetCatalogLocation(Sky.CatDir)
        Dim X, Y As Double
        Dim InField = Sky.Stars.Where(Function(T) Ortho(T, X, Y)).ToList()

        ' FakePlate: half a degree over 1024 pixels, stars to magnitude 14.
        Dim F As New FakePlate With {.RARadCenter = D(Sky.RADeg), .DecRadCenter = D(Sky.DecDeg),
            .XSize = D(0.5), .Ysize = D(0.5), .PixPerRadian = 1024 / D(0.5), .Epoch = 2000}
        Dim PL As New MatchLib.PlateListType
        F.Make(PL)
        Assert.Equal(InField.Where(Function(T) T.Mag <= 14000).Count(), PL.NumPlate)
        For I = 0 To PL.NumPlate - 1
            Dim P = PL.Plate(I)
            Ortho(InField.Single(Function(T) T.RAmAS = CInt(P.RARad * 180 / Math.PI * 3600000.0)), X, Y)
            Assert.Equal(512 + X * F.PixPerRadian, P.Xcen, 6)
            Assert.Equal(512 + Y * F.PixPerRadian, P.Ycen, 6)
        Next

        ' CameraEmulator: 256 pixels of 9 um at 264 mm also span about half a degree; the
        ' brightest pixel is the brightest star.
        Dim C As New CameraEmulator With {.Xpixels = 256, .Ypixels = 256, .FocalLength = 264, .RMS = 14}
        Dim Im As ImageLib.ImageType
        C.MakeMainImage(Im, D(Sky.RADeg), D(Sky.DecDeg), 0, 1)
        Ortho(InField.OrderBy(Function(T) T.Mag).First(), X, Y)
        Dim MI = 0, MJ = 0
        For I = 0 To 255
            For J = 0 To 255
                If Im.Data(I, J) > Im.Data(MI, MJ) Then MI = I : MJ = J
            Next
        Next
        Assert.InRange(MI - (128 + X * 264000 / 9), -1.0, 1.0)
        Assert.InRange(MJ - (128 + Y * 264000 / 9), -1.0, 1.0)
        ' No sky and no star at RA 30: the noise is the read noise in ADU, 15 e- at 1.6 e-/ADU.
        C.SkyBackGround = 99
        C.MakeMainImage(Im, D(30), D(20), 0, 1)
        Dim V = Enumerable.Range(0, 256 * 256).Select(Function(K) Im.Data(K \ 256, K Mod 256)).ToArray(), Mean = V.Average()
        Assert.InRange(Math.Sqrt(V.Average(Function(Q) (Q - Mean) ^ 2)), 15 / 1.6 * 0.95, 15 / 1.6 * 1.05)
    End Sub

    <Fact>
    Public Sub CoordinateTransformsMatchKnownValuesAndRoundTrip()
        Dim RA, Dec, Alt, Az, Th, Ph As Double
        ' Meeus, Astronomical Algorithms, example 21.b: theta Persei from J2000.0 to JD 2462088.69.
        ACT.Precess(2451545.0, 2462088.69, D(41.054063), D(49.22775), RA, Dec)
        Assert.Equal(41.547214, RA * 180 / Math.PI, 5)
        Assert.Equal(49.348483, Dec * 180 / Math.PI, 5)

        ' Hour angle +30, Dec +20, latitude +40: altitude and azimuth (from north through east)
        ' from the astronomical triangle.
        ACT.XtoThetaPhi(ACT.ApparentToX(0, D(20), D(30), 2451545.0, 40), 1, Th, Ph)
        ACT.ThetaPhiToAltAz(Th, Ph, Alt, Az)
        Assert.Equal(Math.Asin(Math.Sin(D(40)) * Math.Sin(D(20)) + Math.Cos(D(40)) * Math.Cos(D(20)) * Math.Cos(D(30))) * 180 / Math.PI, Alt, 6)
        Assert.Equal(360 + Math.Atan2(-Math.Cos(D(20)) * Math.Sin(D(30)),
            Math.Sin(D(20)) * Math.Cos(D(40)) - Math.Cos(D(20)) * Math.Cos(D(30)) * Math.Sin(D(40))) * 180 / Math.PI, Az, 6)

        ' J2000 to alt/az with refraction and back, and J2000 to apparent of 2030 (30 years of
        ' precession at 50 arcsec a year, about 0.42 degree) and back.
        ACT.J2000toAltAz(D(150), D(20), D(170), 2462502.5, Alt, Az, 40, True)
        ACT.AltAztoJ2000(Alt, Az, D(170), 2462502.5, RA, Dec, 40, True)
        Assert.InRange(MathLib.ArcLengthRADec(RA, Dec, D(150), D(20)) * MathLib.ASPerRad, 0, 0.01)
        ACT.FromJ2000ToJD(2462502.5, D(150), D(20), RA, Dec)
        Assert.InRange(MathLib.ArcLengthRADec(RA, Dec, D(150), D(20)) * 180 / Math.PI, 0.3, 0.5)
        ACT.FromJDToJ2000(2462502.5, RA, Dec, RA, Dec)
        Assert.InRange(MathLib.ArcLengthRADec(RA, Dec, D(150), D(20)) * MathLib.ASPerRad, 0, 0.01)

        ' Tangent plane at 30 degrees orientation: a star 0.2 degrees off lands tan(0.2) * scale
        ' from the centre and maps back to itself.
        Dim P As New Projection(True), Vis As Boolean
        P.SetScreen(512, 512, 100000) : P.SetProjectionJ2000(D(150), D(20), D(30))
        Dim S = P.J2000ToScreen(D(150.1), D(20.15), Vis)
        Dim R = MathLib.ArcLengthRADec(D(150.1), D(20.15), D(150), D(20))
        Assert.Equal(100000 * Math.Tan(R), Math.Sqrt((S.X - 512) ^ 2 + (S.Y - 512) ^ 2), 6)
        Assert.True(Vis And P.ScreenToJ2000(S, RA, Dec))
        Assert.Equal(D(150.1), RA, 10) : Assert.Equal(D(20.15), Dec, 10)
        Assert.Equal(D(30), P.GetOrientation(), 6)
    End Sub

    <Fact>
    Public Sub FFTOfKnownSignalGivesItsFourierCoefficients()
        ' 1 + 3 cos(2 pi 2n/16) + 2 sin(2 pi 5n/16): the forward transform, divided by N, has 1 at
        ' bin 0, 1.5 at bins 2 and 14, -i at bin 5 and +i at bin 11.
        Dim X(15) As MathLib.Vect2
        For N = 0 To 15
            X(N).X = 1 + 3 * Math.Cos(2 * Math.PI * 2 * N / 16) + 2 * Math.Sin(2 * Math.PI * 5 * N / 16)
        Next
        Dim Orig = X.ToArray()
        ComplexLib.CFFT(True, 4, X)
        For K = 0 To 15
            Dim Re = If(K = 0, 1.0, If(K = 2 Or K = 14, 1.5, 0.0)), Im = If(K = 5, -1.0, If(K = 11, 1.0, 0.0))
            Assert.Equal(Re, X(K).X, 10) : Assert.Equal(Im, X(K).Y, 10)
        Next
        ComplexLib.CFFT(False, 4, X)
        For N = 0 To 15
            Assert.Equal(Orig(N).X, X(N).X, 10) : Assert.Equal(0.0, X(N).Y, 10)
        Next
    End Sub

    <Fact>
    Public Sub TimeLibGivesJulianDateSiderealTimeAndTheClock()
        Assert.Equal(2451545.0, TimeLib.JD(New Date(2000, 1, 1, 12, 0, 0)))
        ' Meeus, Astronomical Algorithms, example 12.b: 1987 April 10, 19:21:00 UT is JD
        ' 2446896.30625 with mean sidereal time 8h34m57.0896s.
        Dim UT As New Date(1987, 4, 10, 19, 21, 0)
        Assert.Equal(2446896.30625, TimeLib.JD(UT), 6)
        Dim GMST = 8 * 3600 + 34 * 60 + 57.0896
        Dim GST = TimeLib.UTtoGST(UT)
        Assert.InRange(GST.TimeOfDay.TotalSeconds - GMST, -0.2, 0.2)
        ' Before 1900 too: 1850 January 1, 0h UT is JD 2396758.5, mean sidereal time 6h41m10.09s.
        Assert.InRange(TimeLib.UTtoGST(New Date(1850, 1, 1)).TimeOfDay.TotalSeconds - (6 * 3600 + 41 * 60 + 10.09), -0.2, 0.2)
        ' At longitude 75 W local sidereal time is 5 hours less.
        Assert.Equal((GMST - 5 * 3600) / 86400 * 2 * Math.PI, TimeLib.LSTtoLSTRad(TimeLib.GSTtoLST(GST, -75)), 5)

        ' The clock from Date.Now, as the Windows performance counter is not there.
        TimeLib.UseTimeDate = True
        TimeLib.Seconds(True)
        Threading.Thread.Sleep(300)
        Assert.InRange(TimeLib.Seconds(), 0.25, 5)
        Assert.Equal(2000 + (Date.UtcNow - New Date(2000, 1, 1, 12, 0, 0)).TotalDays / 365.25, TimeLib.GetEpochNow(), 5)
    End Sub

    <Fact>
    Public Sub SolarSystemLibMatchesKnownEvents()
        Dim Jup, Sat, Mars As SolarSystemLib.PlanetType, Moon As SolarSystemLib.MoonType
        ' Great conjunction, 2020 December 21 about 18h UT: Jupiter 6.1 arcmin from Saturn.
        Dim JD = TimeLib.JD(New Date(2020, 12, 21, 18, 0, 0))
        SolarSystemLib.PlanetData(5, JD, Jup)
        SolarSystemLib.PlanetData(6, JD, Sat)
        Assert.InRange(MathLib.ArcLengthRADec(Jup.RARad2000, Jup.DecRad2000, Sat.RARad2000, Sat.DecRad2000) * 180 / Math.PI * 60, 3, 9)
        ' Mars at its closest, 2003 August 27 9:51 UT: 0.37272 AU away, near opposition.
        SolarSystemLib.PlanetData(4, TimeLib.JD(New Date(2003, 8, 27, 9, 51, 0)), Mars)
        Assert.InRange(Mars.EarthDist, 0.3717, 0.3737)
        Assert.InRange(Mars.Phase, 0.99, 1.0)

        ' Total solar eclipse, 2017 August 21, greatest at 18:26 UT: the Moon about 0.4 degree
        ' from the centre of the Sun as seen from the Earth's centre. The Sun from the
        ' low-precision formula of the Astronomical Almanac (of date, 0.25 degree from J2000).
        JD = TimeLib.JD(New Date(2017, 8, 21, 18, 26, 0))
        SolarSystemLib.MoonData(JD, Moon)
        Dim N = JD - 2451545.0, G = D(357.528 + 0.9856003 * N), Eps = D(23.439 - 0.0000004 * N)
        Dim L = D(280.46 + 0.9856474 * N + 1.915 * Math.Sin(G) + 0.02 * Math.Sin(2 * G))
        Dim SunRA = Math.Atan2(Math.Cos(Eps) * Math.Sin(L), Math.Cos(L)), SunDec = Math.Asin(Math.Sin(Eps) * Math.Sin(L))
        Assert.InRange(MathLib.ArcLengthRADec(Moon.RARad2000, Moon.DecRad2000, SunRA, SunDec) * 180 / Math.PI, 0, 0.8)
    End Sub

    <Fact>
    Public Sub PointingModelReproducesThePointsItWasCalibratedOn()
        ' An equatorial fork reads the apparent declination on theta and pi plus the hour angle on
        ' phi; here both encoders are off by a fixed amount.
        Const JD = 2451545.0, LST = 1.7, DTheta = 0.01, DPhi = -0.02
        Dim M As New PXPLib With {.Mount = PXPLib.MountType.EqFork, .EnableRefraction = False}
        Dim Enc As New List(Of Double())
        For Each H In {-1.2, -0.4, 0.3, 1.0}
            For Each Dec In {D(-20), D(10), D(45), D(70)}
                Dim RAApp, DecApp As Double
                ACT.FromJ2000ToJD(JD, LST - H, Dec, RAApp, DecApp)
                Enc.Add({Math.PI + LST - RAApp + DPhi, DecApp + DTheta, LST - H, Dec})
                M.AddCalPoint(Enc.Last()(0), Enc.Last()(1), LST - H, Dec, LST, JD)
            Next
        Next
        Assert.Equal(DTheta, M.ThetaEncOffset, 6)
        Assert.Equal(DPhi, M.PhiEncOffset, 6)
        M.CalPointErrors()
        Assert.InRange(M.RMSErrorSelected * MathLib.ASPerRad, 0, 0.1)
        For Each E In Enc
            Dim RA, Dec As Double
            M.EnctoJ2000(LST, JD, E(1), E(0), RA, Dec)
            Assert.InRange(MathLib.ArcLengthRADec(RA, Dec, E(2), E(3)) * MathLib.ASPerRad, 0, 0.1)
        Next
    End Sub
End Class
