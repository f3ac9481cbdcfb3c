''' <summary>
''' Synthetic test data in the code's own on-disk layout: a UCAC4 catalog (180 zone files, the
''' column-major Index.UC4, the Mag14 subset), Orca pattern files, a Gaia DR2 UD catalog of the same
''' stars (1800 band files and the index the library builds), and FITS images rendered from it.
''' </summary>
Public Module Sky
    Public Const RADeg As Double = 150.0
    Public Const DecDeg As Double = 20.0
    Public ReadOnly CatDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sky")
    Public ReadOnly UDDir As String = Path.Combine(CatDir, "UD")
    Private Made As Boolean

    Public Structure Star
        Dim RAmAS As Integer
        Dim DecmAS As Integer
        Dim Mag As Short
    End Structure
    Public ReadOnly Stars As New List(Of Star)

    ''' <summary>Writes the catalogs once per run: NumStars stars within RadiusDeg of the field centre.</summary>
    Public Function MakeCatalog(Optional NumStars As Integer = 600, Optional RadiusDeg As Double = 1.2) As String
        If Made Then Return CatDir
        Dim Rnd As New Random(1234)
        Dim Zones(179) As List(Of Star)
        For Z = 0 To 179
            Zones(Z) = New List(Of Star)
            ' Two faint fillers per zone keep every file non-empty and entry (10,10) non-zero.
            Zones(Z).Add(MakeStar(0.5, Z - 89.5, 20.0))
            Zones(Z).Add(MakeStar(359.5, Z - 89.5, 20.0))
        Next
        For I = 1 To NumStars
            Dim R = RadiusDeg * Math.Sqrt(Rnd.NextDouble()), A = 2 * Math.PI * Rnd.NextDouble()
            Dim Dec = DecDeg + R * Math.Sin(A)
            Dim RA = RADeg + R * Math.Cos(A) / Math.Cos(Dec * Math.PI / 180)
            ' Magnitudes 9 to 16, more faint stars than bright ones.
            Dim Mag = 16.0 - 7.0 * Rnd.NextDouble() ^ 2
            Stars.Add(MakeStar(RA, Dec, Mag))
            Zones(CInt(Int(Dec + 90))).Add(Stars.Last)
        Next
        WriteZones(Path.Combine(CatDir, "UC4"), Zones, 99999)
        WriteZones(Path.Combine(CatDir, "UC4Mag14"), Zones, 14000)
        WriteOrca(Path.Combine(CatDir, "Orca"))
        WriteUD()
        Made = True
        Return CatDir
    End Function

    Private Function MakeStar(RA As Double, Dec As Double, Mag As Double) As Star
        Dim S As Star
        S.RAmAS = CInt(RA * 3600000.0)
        S.DecmAS = CInt(Dec * 3600000.0)
        S.Mag = CShort(Mag * 1000)
        Return S
    End Function

    Private Sub WriteZones(Dir As String, Zones() As List(Of Star), MagLim As Integer)
        Directory.CreateDirectory(Dir)
        Dim Index(180, 360) As Integer
        Dim SeqNum = 1
        For Z = 0 To 179
            Dim L = Zones(Z).Where(Function(S) S.Mag <= MagLim OrElse S.Mag = 20000).OrderBy(Function(S) S.RAmAS).ToList()
            Using W As New BinaryWriter(File.Create(Path.Combine(Dir, "Z" & Z.ToString("000") & ".UC4")))
                For Each S In L
                    W.Write(SeqNum) : W.Write(S.RAmAS) : W.Write(S.DecmAS) : W.Write(S.Mag)
                    W.Write(0S) : W.Write(0S) : W.Write(0S)
                    SeqNum += 1
                Next
            End Using
            For D = 0 To 360
                Dim K = L.FindIndex(Function(S) S.RAmAS >= D * 3600000)
                Index(Z, D) = If(K < 0 Or D = 360, L.Count - 1, K)
            Next
        Next
        ' VB FilePut of a two-dimensional array: the zone index runs fastest.
        Using W As New BinaryWriter(File.Create(Path.Combine(Dir, "Index.UC4")))
            For D = 0 To 360
                For Z = 0 To 180
                    W.Write(Index(Z, D))
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The same stars as Gaia UD band files (0.1 degree bands, sorted by RA), with three faint
    ''' fillers a band so that every file exists and index entry (10,10) is non-zero, indexed by the
    ''' library's own builder.
    ''' </summary>
    Private Sub WriteUD()
        If Directory.Exists(UDDir) Then Directory.Delete(UDDir, True)
        Directory.CreateDirectory(UDDir)
        GaiaDR2.UDcatDir = UDDir
        Dim Bands(1799) As List(Of GaiaDR2.UDCatType)
        For B = 0 To 1799
            Bands(B) = New List(Of GaiaDR2.UDCatType)
            For Each RA In {0.5, 10.5, 359.5}
                Bands(B).Add(UDStar(RA, (B + 0.5) / 10 - 90, 20.0))
            Next
        Next
        For Each S In Stars
            Dim Dec = S.DecmAS / 3600000.0
            Bands(CInt(Int(10 * (Dec + 90)))).Add(UDStar(S.RAmAS / 3600000.0, Dec, S.Mag / 1000.0))
        Next
        For B = 0 To 1799
            Dim L = Bands(B).OrderBy(Function(U) U.RAint).ToArray()
            GaiaDR2.WriteUDCat(Path.Combine(UDDir, GaiaDR2.MakeUDFileNameFromBand(B)), L, L.Length)
        Next
        GaiaDR2.MakeGaiaUDIndexFile()
    End Sub

    Private Function UDStar(RA As Double, Dec As Double, G As Double) As GaiaDR2.UDCatType
        Dim S As GaiaDR2.GaiaDR2Type
        S.RA = RA : S.Dec = Dec : S.Gmag = CSng(G)
        Return GaiaDR2.MakeUDCatRecord(S)
    End Function

    ''' <summary>
    ''' Orca pattern files as the all-sky solve looks for them: for each pattern radius R = 90/Ndec
    ''' degrees, the four brightest stars within 0.9 R (the circle MatchDistOrca takes around a search
    ''' centre) of each point of a grid over the field, spaced R/4, made into a pattern by the
    ''' library's own (Private) MakeOrca. Dist records are sorted by D0 and each star record has the
    ''' index of its dist record. 0025 is the file VerifyCatalog asks for; 0300 (0.3 degrees) is the
    ''' one InitialMatchAllSky takes first for a half-degree field.
    ''' </summary>
    Private Sub WriteOrca(Dir As String)
        Directory.CreateDirectory(Dir)
        UCAC4.UCAC4Dir = CatDir
        Const D2R = Math.PI / 180
        Dim Cat(5000) As UCAC4.UC4Type, NumCat As Integer, RA, Dec As Double, V As Boolean
        UCAC4.MakeUC4Catalog(RADeg * D2R, DecDeg * D2R, 2 * D2R, 99999, Cat, NumCat, 5000)
        UCAC4.SortUC4byMag(Cat, NumCat)
        Dim MakeOrca = GetType(MatchLib).GetMethod("MakeOrca", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim Proj As New Projection(True)
        Proj.SetScreen(0, 0, 1)
        For Each Ndec In {25, 300}
            Dim R = 90.0 / Ndec, Quads As New Dictionary(Of String, MatchLib.OrcaType)
            For Y = -1.2 To 1.2 Step R / 4
                For X = -1.2 To 1.2 Step R / 4
                    Dim DecC = (DecDeg + Y) * D2R, RAC = RADeg * D2R + X * D2R / Math.Cos(DecC)
                    Proj.SetProjectionJ2000(RAC, DecC, 0)
                    Dim P(3) As MathLib.Vect2, S(3) As Integer, K = 0
                    For N = 0 To NumCat - 1
                        UCAC4.UC4ToRad(Cat(N), 2000, RA, Dec)
                        If MathLib.ArcLengthRADec(RA, Dec, RAC, DecC) > 0.9 * R * D2R Then Continue For
                        P(K) = Proj.J2000ToScreen(RA, Dec, V) : S(K) = Cat(N).SeqNum : K += 1
                        If K = 4 Then Exit For
                    Next
                    If K < 4 Then Continue For
                    Dim O As MatchLib.OrcaType = MakeOrca.Invoke(Nothing, {P, S})
                    Quads(O.S0 & " " & O.S1 & " " & O.S2 & " " & O.S3) = O
                Next
            Next
            Dim Name = Ndec.ToString("0000") & ".orc"
            Using WD As New BinaryWriter(File.Create(Path.Combine(Dir, "DistOrca" & Name))),
                  WS As New BinaryWriter(File.Create(Path.Combine(Dir, "StarOrca" & Name)))
                For Each O In Quads.Values.OrderBy(Function(Q) Q.D0)
                    WD.Write(O.D0) : WD.Write(O.D1) : WD.Write(O.D2) : WD.Write(O.D3) : WD.Write(O.D4)
                    WS.Write(O.S0) : WS.Write(O.S1) : WS.Write(O.S2) : WS.Write(O.S3)
                Next
            End Using
        Next
        ' As Configure Catalog Directory does once the folder is chosen.
        MatchLib.GetOrcaCatalogInfo()
    End Sub

    ''' <summary>Renders the synthetic field with the library's own generator and writes it as FITS.</summary>
    Public Function MakeImage(FileName As String, Optional RADegC As Double = RADeg, Optional DecDegC As Double = DecDeg,
                              Optional Rotation As Double = 0, Optional N As Integer = 512, Optional RMSDiam As Double = 2.5) As ImageLib.ImageType
        MakeCatalog()
        MatchLib.SetCatalogLocation(CatDir)
        ' 9 micron pixels; the focal length makes N pixels span half a degree.
        Dim FL = N * 9.0 / 1000.0 / (0.5 * Math.PI / 180)
        Dim Im = ImageLib.MakeImageFromUCAC4(RADegC * Math.PI / 180, DecDegC * Math.PI / 180, Rotation, N, N, 9.0, 9.0, FL, 22.0, 2000.0, 10.0, RMSDiam)
        ImageLib.WriteFITS(Im, Path.Combine(CatDir, FileName))
        Return Im
    End Function
End Module
