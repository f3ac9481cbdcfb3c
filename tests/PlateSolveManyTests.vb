Imports PlateSolve

Public Class PlateSolveManyTests
    ''' <summary>
    ''' The folder is built once per process, and every test in this class shares it.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Sky.CatDir, "many")
    ''' <summary>
    ''' Rows are RA and Dec in degrees; 0.02 degree of RA at Dec 20 is about 68 arcsec, well beyond
    ''' the 2 arcsec tolerance, so each file must solve to its own centre.
    ''' </summary>
    Private Shared ReadOnly Centre(,) As Double = {{150.0, 20.0}, {150.02, 20.01}, {149.99, 19.985}}
    ''' <summary>
    ''' Set only after the whole folder is written, so a failed build is redone on the next call.
    ''' </summary>
    Private Shared Made As Boolean

    ''' <summary>Three images of one field with small offsets, dated and filtered, and a text file.</summary>
    Private Shared Sub MakeFolder()
        ' Called before the Made check, so each test starts the program even when the folder
        ' already exists.
        Prog.Start()
        If Made Then Exit Sub
        ' The whole folder is cleared on the first build, CSV output from earlier runs included.
        If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
        Directory.CreateDirectory(Dir)
        For K = 0 To 2
            Dim Im = Sky.MakeImage("many.fits", Centre(K, 0), Centre(K, 1))
            ' + binds tighter than &, so K = 1 gives "2021-03-0" & 2, i.e. 2021-03-02, with
            ' exposure 31; these are the values checked for f2 below.
            Im.DateObsStr = "2021-03-0" & K + 1 & "T05:00:00"
            Im.Exposure = 30 + K
            Im.Filter = "R"
            ImageLib.WriteFITS(Im, Path.Combine(Dir, "f" & K + 1 & ".fits"))
        Next
        ' A non-image file in the folder; the folder tool still counts 3 files.
        File.WriteAllText(Path.Combine(Dir, "notes.txt"), "not an image")
        Made = True
    End Sub

    ''' <summary>
    ''' The first position is in radians, the second in degrees.
    ''' </summary>
    Private Shared Function ArcSec(RA As Double, Dec As Double, RADeg As Double, DecDeg As Double) As Double
        Return MathLib.ArcLengthRADec(RA, Dec, RADeg * Math.PI / 180, DecDeg * Math.PI / 180) * MathLib.ASPerRad
    End Function

    <Fact>
    Public Sub PlateSolveMultipleImagesListsTheResultOfEachFile()
        UI.Run(Sub()
                   MakeFolder()
                   Prog.Forms.fMain.PlateSolveDirectoryToolStripMenuItem.PerformClick()
                   Dim D = Prog.Forms.fPlateSolveDirectory
                   ' The queued paths are what the file dialog opened by cmdSelectImages returns,
                   ' so they must be enqueued before the click.
                   UI.Files.Enqueue(Quoted({"f1.fits", "f2.fits", "f3.fits"}.Select(Function(Name) Path.Combine(Dir, Name)).ToArray()))
                   D.cmdSelectImages.PerformClick()
                   D.cmdStart.PerformClick()
                   Assert.Equal(3, D.ListBox1.Items.Count)
                   For K = 0 To 2
                       ' Lines come in file order; groups 1 to 3 capture RA, Dec and scale for the
                       ' checks below.
                       Dim M = Text.RegularExpressions.Regex.Match(D.ListBox1.Items(K), "^f" & K + 1 & "\.fits:  Solved  RA (\S+)  Dec (\S+)  Scale (\S+)""/pix  Rotation \S+  UC4 Triangles  Extracted \d+  Matched \d+$")
                       Assert.True(M.Success, D.ListBox1.Items(K))
                       Assert.InRange(ArcSec(StringLib.StrToRARad(M.Groups(1).Value), StringLib.StrToDecRad(M.Groups(2).Value), Centre(K, 0), Centre(K, 1)), 0, 2)
                       ' 0.5 degree over 512 pixels
                       Assert.InRange(CDbl(M.Groups(3).Value), 3.5, 3.53)
                   Next
                   Assert.Equal("Finished", D.lblStatus.Text)
                   D.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub PlateSolveFolderWritesWhatMakeObservationReads()
        UI.Run(Sub()
                   MakeFolder()
                   Prog.Forms.fMain.AnalyzeFolderOfImagesToolStripMenuItem.PerformClick()
                   Dim F = Prog.Forms.fPlateSolveFolder
                   ' Only the folder part of the queued path names the folder to process.
                   UI.Files.Enqueue(Path.Combine(Dir, "Select Folder"))
                   F.cmdBrowseDir.PerformClick()
                   Assert.Equal("3", F.lblNumFiles.Text)
                   F.cmdStart.PerformClick()
                   Assert.Equal(3, Directory.GetFiles(Dir, "f?_PA.CSV").Length)

                   Dim Stars() As fMakeObservation.StarType = Nothing, NS As Integer, P As fMakeObservation.ImageParmsType
                   ' Reading f2's CSV back through fMakeObservation checks that the writer and the
                   ' reader agree on its layout.
                   Prog.Forms.fMakeObservation.ProcessCSV(Path.Combine(Dir, "f2_PA.CSV"), Stars, NS, P)
                   ' Item 1 is f2, so the list follows file order.
                   Assert.Contains("  Gaia matched " & NS & "  ", F.ListBox1.Items(1))
                   Assert.EndsWith("-> f2_PA.CSV", F.ListBox1.Items(1))
                   Assert.InRange(NS, 6, 20)
                   Assert.Equal(NS, P.NumMatched)
                   Assert.InRange(ArcSec(P.RAImCenRad, P.DecImCenRad, Centre(1, 0), Centre(1, 1)), 0, 1)
                   ' Pixels per radian: 512 pixels span half a degree.
                   Assert.InRange(P.ImScale / (512 / (0.5 * Math.PI / 180)), 0.99, 1.01)
                   Assert.Equal({512, 512}, {P.N1, P.N2})
                   Assert.Equal(TimeLib.JD(New Date(2021, 3, 2, 5, 0, 0)), P.JDObs, 6)
                   Assert.Equal({"31", "2021-03-02T05:00:00", "R", Path.Combine(Dir, "f2.fits")}, {CStr(P.Exposure), P.DateObsStr, P.Filter, P.FileName})
                   For I = 0 To NS - 1
                       ' Every matched star lies on the Gaia star it is numbered with.
                       Dim RA, Dec, G As Double
                       ' Each star's Gaia sequence number is looked up in the catalogue, and its
                       ' position must match the CSV within 1 arcsec.
                       GaiaDR2.GetUDcatRARadDecRadMag(GaiaDR2.ReadUDRecordBySeqNum(Stars(I).GaiaSN), RA, Dec, G)
                       Assert.InRange(ArcSec(RA, Dec, Stars(I).RARad * 180 / Math.PI, Stars(I).DecRad * 180 / Math.PI), 0, 1)
                   Next
                   F.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnUnreadableImageIsListedAndTheRunGoesOn()
        UI.Run(Sub()
                   MakeFolder()
                   Dim Bad = Path.Combine(Sky.CatDir, "bad")
                   Directory.CreateDirectory(Bad)
                   File.WriteAllText(Path.Combine(Bad, "broken.fits"), "this is not an image")
                   File.Copy(Path.Combine(Dir, "f1.fits"), Path.Combine(Bad, "f1.fits"), True)
                   ' Removes any CSV left by an earlier run, so the last check sees only the file
                   ' written now.
                   File.Delete(Path.Combine(Bad, "f1_PA.CSV"))
                   Dim F = Prog.Forms.fPlateSolveFolder
                   F.Show()
                   UI.Files.Enqueue(Path.Combine(Bad, "Select Folder"))
                   F.cmdBrowseDir.PerformClick()
                   F.cmdStart.PerformClick()
                   ' The broken file is listed first and fails at once, and f1 is still solved
                   ' after it.
                   Assert.Equal("broken.fits:  Not solved  Extracted 0", F.ListBox1.Items(0))
                   Assert.EndsWith("-> f1_PA.CSV", F.ListBox1.Items(1))
                   Assert.Equal({Path.Combine(Bad, "f1_PA.CSV")}, Directory.GetFiles(Bad, "*.CSV"))
                   F.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub StopEndsTheRunWithTheImageInHand()
        UI.Run(Sub()
                   MakeFolder()
                   Dim D = Prog.Forms.fPlateSolveDirectory
                   D.Show()
                   UI.Files.Enqueue(Quoted({"f1.fits", "f2.fits", "f3.fits"}.Select(Function(Name) Path.Combine(Dir, Name)).ToArray()))
                   D.cmdSelectImages.PerformClick()
                   ' Stop is pressed while the second image is being extracted.
                   Dim N = 0
                   ' The second "Subtracting background" message means extraction of f2 has begun,
                   ' and Stop is pressed there, so only f1 ends in the list.
                   Dim H As MatchLib.ExtractionInProgressEventHandler = Sub(S)
                                                                            If S = "Subtracting background" Then N += 1
                                                                            If N = 2 Then D.cmdStop.PerformClick()
                                                                        End Sub
                   AddHandler MatchLib.ExtractionInProgress, H
                   D.cmdStart.PerformClick()
                   ' Removed at once so that later tests are not stopped by it.
                   RemoveHandler MatchLib.ExtractionInProgress, H
                   Assert.Equal(1, D.ListBox1.Items.Count)
                   Assert.StartsWith("f1.fits:  Solved", D.ListBox1.Items(0))
                   Assert.Equal("Stopped", D.lblStatus.Text)
                   D.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub GaiaRefinementFitsAllItsOwnMatches()
        ' This test opens no window, so the catalogue and Gaia folders are set up directly.
        Sky.MakeCatalog()
        MatchLib.SetCatalogLocation(Sky.CatDir)
        GaiaDR2.UDcatDir = Sky.UDDir
        ' A 1.4 degree field holds enough catalogue stars for the third-order fit.
        Dim FL = 1024 * 9.0 / 1000.0 / (1.4 * Math.PI / 180)
        Dim Im = ImageLib.MakeImageFromUCAC4(Sky.RADeg * Math.PI / 180, Sky.DecDeg * Math.PI / 180, 0, 1024, 1024, 9.0, 9.0, FL, 22.0, 2000.0, 10.0, 2.0)
        Dim PL As MatchLib.PlateListType
        Assert.True(MatchLib.PlateMatchImage(Im, PL, 30, 30, Sky.RADeg * Math.PI / 180, Sky.DecDeg * Math.PI / 180))
        ' As when the solve's catalogue is shallower than Gaia and matched fewer stars.
        PL.NumMatched = 10
        Dim Used = MatchLib.GaiaUDPreciseAstrometry(PL, 1.0)
        ' The range is read after the call, so it only holds if the call raised PL.NumMatched to
        ' at least 15 from the 10 given.
        Assert.InRange(Used, 14, PL.NumMatched - 1)
        ' The third-order fit must leave an error under 0.3 arcsec.
        Assert.InRange(PL.Xform.FitError3Radians * MathLib.ASPerRad, 0, 0.3)
    End Sub
End Class
