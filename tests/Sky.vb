''' <summary>
''' Synthetic test data in the code's own on-disk layout: a UCAC4 catalog (180 zone files, the
''' column-major Index.UC4, the Mag14 subset), an Orca file pair, and FITS images rendered from it.
''' </summary>
Public Module Sky
    Public Const RADeg As Double = 150.0
    Public Const DecDeg As Double = 20.0
    Public ReadOnly CatDir As String = Path.Combine(Path.GetTempPath(), "PlateSolveTestSky")
    Private Made As Boolean

    Public Structure Star
        Dim RAmAS As Integer
        Dim DecmAS As Integer
        Dim Mag As Short
    End Structure

    ''' <summary>Writes the catalog once per run: NumStars stars within RadiusDeg of the field centre.</summary>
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
            Zones(CInt(Int(Dec + 90))).Add(MakeStar(RA, Dec, Mag))
        Next
        WriteZones(Path.Combine(CatDir, "UC4"), Zones, 99999)
        WriteZones(Path.Combine(CatDir, "UC4Mag14"), Zones, 14000)
        WriteOrca(Path.Combine(CatDir, "Orca"))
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

    Private Sub WriteOrca(Dir As String)
        Directory.CreateDirectory(Dir)
        Using W As New BinaryWriter(File.Create(Path.Combine(Dir, "DistOrca0025.orc")))
            For Each D In {10000S, 20000S, 15000S, 25000S, 12000S}
                W.Write(D)
            Next
        End Using
        Using W As New BinaryWriter(File.Create(Path.Combine(Dir, "StarOrca0025.orc")))
            For S = 1 To 4
                W.Write(S)
            Next
        End Using
    End Sub

    ''' <summary>Renders the synthetic field with the library's own generator and writes it as FITS.</summary>
    Public Function MakeImage(FileName As String, Optional RADegC As Double = RADeg, Optional DecDegC As Double = DecDeg,
                              Optional Rotation As Double = 0, Optional N As Integer = 512, Optional RMSDiam As Double = 2.5) As ImageLib.ImageType
        MakeCatalog()
        MatchLib.SetCatalogLocation(CatDir)
        ' 9 micron pixels at 2000 mm give 0.928 arcsec per pixel... scaled by N for a 0.5 degree field.
        Dim FL = 512.0 * 9.0 / 1000.0 / (0.5 * Math.PI / 180) * 512 / N
        Dim Im = ImageLib.MakeImageFromUCAC4(RADegC * Math.PI / 180, DecDegC * Math.PI / 180, Rotation, N, N, 9.0, 9.0, FL, 22.0, 2000.0, 10.0, RMSDiam)
        ImageLib.WriteFITS(Im, Path.Combine(CatDir, FileName))
        Return Im
    End Function
End Module
