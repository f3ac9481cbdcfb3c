Imports System.Windows.Forms
Imports PlateSolve

''' <summary>
''' Plate solving as the program joins it: Tools > PlateSolve... and its Solve button, the command
''' line, Save Image with WCS data As and the context menu's Nearest Catalog Star.
''' </summary>
Public Class PlateMatchTests
    Implements IDisposable
    Private Const D2R = Math.PI / 180

    ' Each test leaves every window closed; the next one starts the main window anew.
    Public Sub Dispose() Implements IDisposable.Dispose
        UI.Run(Sub()
                   For Each F In Application.OpenForms.Cast(Of Form).ToList()
                       F.Close()
                   Next
               End Sub)
    End Sub

    ' The rendered field (header RA/Dec 10 00 00, +20 00 00; 0.5 degree over 512 pixels).
    Private Function Field() As String
        Sky.MakeImage("pm.fits")
        Return Path.Combine(Sky.CatDir, "pm.fits")
    End Function

    ' The same field without OBJCTRA/OBJCTDEC, so that only the all-sky search can place it.
    Private Function NoCoords() As String
        Dim F = Path.Combine(Sky.CatDir, "pm_nocoords.fits"), Im As ImageLib.ImageType
        ImageLib.ReadFITS(Field(), Im, Nothing, True, 0)
        Im.Header = Im.Header.Take(Im.NumHeader).Where(Function(H) Not H.StartsWith("OBJCT")).ToArray()
        Im.NumHeader = Im.Header.Length
        ImageLib.WriteFITS(Im, F, True)
        Return F
    End Function

    ' Opens the file and solves it with the Solve button of Tools > PlateSolve...
    Private Function Solve(File As String) As fPlateMatch
        Prog.Open(File)
        Prog.Forms.fMain.PlateSolveToolStripMenuItem.PerformClick()
        Prog.Forms.fPlateMatch.cmdSolve.PerformClick()
        Return Prog.Forms.fPlateMatch
    End Function

    ' Arcseconds from the field centre.
    Private Function OffCentre(RA As Double, Dec As Double) As Double
        Return MathLib.ArcLengthRADec(RA, Dec, Sky.RADeg * D2R, Sky.DecDeg * D2R) * MathLib.ASPerRad
    End Function

    <Fact>
    Public Sub PlateSolveShowsTheSolutionTheCursorCoordinatesAndOpensItsTools()
        UI.Run(Sub()
                   Dim P = Solve(Field())
                   Dim F = Prog.Forms.fMain
                   Assert.Equal({"Solved", "UC4 Triangles"}, {P.lblResult.Text, P.lblMethod.Text})
                   Assert.InRange(OffCentre(StringLib.StrToRARad(P.lblRA.Text), StringLib.StrToDecRad(P.lblDec.Text)), 0, 2)
                   ' 0.5 degree over 512 pixels is 3.516 arcsec a pixel.
                   Assert.InRange(CDbl(P.lblScale.Text.Split(" "c)(0)), 3.5, 3.53)
                   Assert.Equal(CStr(F.Extracted(0).NumMatched), P.lblNumMatched.Text)

                   Dim X, Y As Double
                   mDisplay.ImageToScreenCoords(256, 256, X, Y)
                   Prog.Mouse(F.picMain, "MouseMove", X, Y, MouseButtons.None)
                   Assert.InRange(OffCentre(StringLib.StrToRARad(F.statusRA.Text.Substring(3)), StringLib.StrToDecRad(F.statusDec.Text.Substring(4))), 0, 10)

                   P.cmdShowMatchList.PerformClick()
                   Assert.Equal(F.Extracted(0).NumPlate + 1, Prog.Forms.fMatchList.RichTextBox1.Lines.Count(Function(L) L <> ""))
                   P.cmdCoords.PerformClick()
                   Assert.True(Prog.Forms.fCalcCoords.Visible)
                   P.cmdCDK700Transforms.PerformClick()
                   Assert.Equal("512 X 512", Prog.Forms.fCDK700.lblImSize.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub AnImageWithoutCoordinatesIsSolvedByTheAllSkySearch()
        UI.Run(Sub()
                   Dim P = Solve(NoCoords())
                   Assert.Equal({"", "Solved", "UC4 All Sky"}, {P.txtRA.Text, P.lblResult.Text, P.lblMethod.Text})
                   Assert.InRange(OffCentre(StringLib.StrToRARad(P.lblRA.Text), StringLib.StrToDecRad(P.lblDec.Text)), 0, 2)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveWithWCSDataWritesTheSolutionIntoTheHeader()
        UI.Run(Sub()
                   Solve(Field())
                   Dim Out = Path.Combine(Sky.CatDir, "pm_wcs.fits"), Im As ImageLib.ImageType
                   File.Delete(Out)
                   UI.Files.Enqueue(Out)
                   Prog.Forms.fMain.SaveImageWithWCSDataAsToolStripMenuItem.PerformClick()
                   Assert.True(ImageLib.ReadFITS(Out, Im, Nothing, True, 0))
                   ' A FITS reader's sky position of the 0-based pixel (100, 400), FITS pixel (101, 401), by
                   ' the TAN projection, against the solution's own for that pixel: within 1", under 0.3 pixel.
                   Dim Xi = (Im.CD1_1 * (101 - Im.CRPIX1) + Im.CD1_2 * (401 - Im.CRPIX2)) * D2R
                   Dim Eta = (Im.CD2_1 * (101 - Im.CRPIX1) + Im.CD2_2 * (401 - Im.CRPIX2)) * D2R
                   Dim D0 = Im.CRVAL2 * D2R, Den = Math.Cos(D0) - Eta * Math.Sin(D0), RA, Dec As Double
                   MatchLib.TransformPlateToJ2000(Prog.Forms.fMain.Extracted(0).Xform, 100, 400, RA, Dec)
                   Assert.InRange(MathLib.ArcLengthRADec(Im.CRVAL1 * D2R + Math.Atan2(Xi, Den), Math.Atan2(Math.Sin(D0) + Eta * Math.Cos(D0), Math.Sqrt(Xi * Xi + Den * Den)),
                                                         RA, Dec) * MathLib.ASPerRad, 0, 1)
                   Assert.InRange(Math.Abs(Im.CDELT2) * 512, 0.498, 0.502)
               End Sub)
    End Sub

    <Fact>
    Public Sub TheCommandLineSolvesOrWritesThePS3File()
        UI.Run(Sub()
                   ' The started program reads the catalog folder from the config.
                   Prog.Start()
                   Prog.Forms.fMain.Close()
                   Prog.CommandLine(Field(), "solve")
                   Prog.Forms.fMain.Show()
                   Assert.Equal("Solved", Prog.Forms.fPlateMatch.lblResult.Text)
                   ' A command line turns the library's message boxes off for the whole process.
                   ImageLib.ShowMessageBox = True
               End Sub)
        ' The five-argument form ends the program, so it runs as a process of its own: the start
        ' coordinates come from the command line.
        Dim F = NoCoords(), Txt = Path.Combine(Sky.CatDir, "pm_nocoords_PS3.txt")
        File.Delete(Txt)
        Using P = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" ""10 00 00"" ""+20 00 00"" 2.5 100",
                                Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PlateSolve.exe"), F)) With {.UseShellExecute = False})
            Assert.True(P.WaitForExit(120000))
        End Using
        Dim L = File.ReadAllLines(Txt)
        Assert.Equal({"7", "True", "UC4 Triangles"}, {CStr(L.Length), L(0), L(3)})
        Dim C = L(1).Split(","c)
        Assert.InRange(OffCentre(CDbl(C(0)), CDbl(C(1))), 0, 2)
    End Sub

    <Fact>
    Public Sub NearestCatalogStarMarksTheStarUnderTheClick()
        UI.Run(Sub()
                   Solve(Field())
                   Dim F = Prog.Forms.fMain, X, Y As Double
                   ' A click on the catalog button checks it, and its MouseClick handler redraws.
                   F.chkCatalog.Checked = True
                   Prog.Mouse(F.chkCatalog, "MouseClick", 0, 0)
                   ' Catalog stars are drawn brightest first; a right click 2 pixels beside the first.
                   mDisplay.ImageToScreenCoords(F.CatPlate(0).X, F.CatPlate(0).Y, X, Y)
                   Assert.NotEqual(Drawing.Color.Red.ToArgb(), F.grph.GetPix(X + 10, Y).ToArgb())
                   Prog.Mouse(F.picMain, "MouseDown", X + 2, Y, MouseButtons.Right)
                   F.NearestCatalogStarToolStripMenuItem.PerformClick()
                   Assert.Equal(0, F.IClickNearest)
                   ' It is ringed in red and labelled with its number and magnitude.
                   Assert.Equal(Drawing.Color.Red.ToArgb(), F.grph.GetPix(X + 10, Y).ToArgb())
               End Sub)
    End Sub

    <Fact>
    Public Sub RelativeAstrometryShowsTheSkyPositionAngleInBothOrientations()
        UI.Run(Sub()
                   For Each Mirrored In {False, True}
                       ' Rotated 150 degrees, and stored bottom-up for the mirrored one.
                       Dim Im = Sky.MakeImage("pm_rot.fits", Rotation:=-150 * D2R), D = CType(Im.Data.Clone(), Single(,))
                       If Mirrored Then
                           For I = 0 To 511 : For J = 0 To 511 : Im.Data(I, J) = D(I, 511 - J) : Next : Next
                           ImageLib.WriteFITS(Im, Path.Combine(Sky.CatDir, "pm_rot.fits"))
                       End If
                       Solve(Path.Combine(Sky.CatDir, "pm_rot.fits"))
                       Dim F = Prog.Forms.fMain, X, Y, R1, D1, R2, D2 As Double
                       ' Right clicks set the reference and then the target, to its lower left.
                       mDisplay.ImageToScreenCoords(330, 150, X, Y)
                       Prog.Mouse(F.picMain, "MouseDown", X, Y, MouseButtons.Right)
                       F.SetReferenceStarToolStripMenuItem.PerformClick()
                       mDisplay.ImageToScreenCoords(200, 300, X, Y)
                       Prog.Mouse(F.picMain, "MouseDown", X, Y, MouseButtons.Right)
                       F.SetTargetLocationToolStripMenuItem.PerformClick()
                       ' The position angle, north through east, from the two points' RA and Dec.
                       MatchLib.TransformPlateToJ2000(F.Extracted(0).Xform, F.RefPos.X, F.RefPos.Y, R1, D1)
                       MatchLib.TransformPlateToJ2000(F.Extracted(0).Xform, F.TargPos.X, F.TargPos.Y, R2, D2)
                       Dim PA = Math.Atan2(Math.Sin(R2 - R1) * Math.Cos(D2), Math.Cos(D1) * Math.Sin(D2) - Math.Sin(D1) * Math.Cos(D2) * Math.Cos(R2 - R1)) / D2R
                       Dim Shown = CDbl(Prog.Forms.fRelativeAstrometry.lblSkyOffset.Text.Split(">"c)(1).Trim(ChrW(176), " "c))
                       Assert.Equal((PA + 360) Mod 360, Shown, 0)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub FailuresAreReported()
        UI.Run(Sub()
                   Prog.Forms.fMain.Close()
                   Prog.CommandLine(Path.Combine(Sky.CatDir, "missing.fits"), "solve")
                   UI.Messages.Clear()
                   Prog.Forms.fMain.Show()
                   ' A command line is unattended: a missing file closes the window without a message box.
                   Assert.Empty(UI.Messages)
                   Assert.False(Prog.Forms.fMain.Visible)
                   ' A command line turns the library's message boxes off for the whole process.
                   ImageLib.ShowMessageBox = True

                   ' No stars to solve with: pure noise, away from the catalog.
                   Sky.MakeImage("pm_noise.fits", 30, -40)
                   Dim P = Solve(Path.Combine(Sky.CatDir, "pm_noise.fits"))
                   Assert.Equal({"PlateSolve failed", "0"}, {P.lblResult.Text, P.lblNumExtracted.Text})
                   Assert.False(P.cmdShowMatchList.Enabled Or P.cmdCoords.Enabled Or P.cmdCDK700Transforms.Enabled)
                   UI.Messages.Clear()
                   Prog.Forms.fMain.SaveImageWithWCSDataAsToolStripMenuItem.PerformClick()
                   Assert.Contains("Image has not been platesolved. Please platesolve the image and try again.", UI.Messages)
               End Sub)
    End Sub
End Class
