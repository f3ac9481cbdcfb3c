Imports System.Drawing
Imports System.Windows.Forms
Imports PlateSolve

''' <summary>The main window's own jobs: catalogs, opening, viewing, levels, header, saving, parameters, overlays, tools.</summary>
Public Class ViewTests
    ''' <summary>
    ''' Reads Prog.Forms.fMain on every use instead of caching it, so after the main window is
    ''' closed and shown again each test acts on whatever form Prog.Forms returns at that moment.
    ''' </summary>
    Private Shared ReadOnly Property F As fMain
        Get
            Return Prog.Forms.fMain
        End Get
    End Property

    ''' <summary>
    ''' Builds the synthetic test image in Sky.CatDir only when the file is missing and otherwise
    ''' reuses it, so the many tests that open it pay the creation cost once.
    ''' </summary>
    Private Shared Function Field() As String
        Dim Name = Path.Combine(Sky.CatDir, "view.fits")
        If Not File.Exists(Name) Then Sky.MakeImage("view.fits")
        Return Name
    End Function

    ' Brightness shown at a screen point of picMain.
    Private Shared Function Shown(X As Double, Y As Double) As Color
        ' Reads the pixel actually drawn in picMain rather than the image data, so it reflects
        ' zoom, pan and display levels; CInt rounds the screen coordinates to the nearest pixel.
        Return CType(F.picMain.Image, Bitmap).GetPixel(CInt(X), CInt(Y))
    End Function

    <Fact>
    Public Sub CatalogFolderIsCheckedAtStartAndChosenInCatDir()
        UI.Run(Sub()
                   Prog.Start()
                   ' A catalog folder that does not exist, with the "don't show" flag cleared,
                   ' makes the catalog-folder dialog open when the main window is shown again and
                   ' report Not Found.
                   Config.CatDir = Path.Combine(Sky.CatDir, "none")
                   Config.DontShowCatConfig = False
                   F.Close()
                   Prog.Forms.fMain.Show()
                   UI.Pump()
                   Dim C = Prog.Forms.fCatDir
                   Assert.True(C.Visible)
                   Assert.Equal("Status: Not Found", C.lblStatus.Text)
                   ' Queues Sky.CatDir as the folder the Browse click picks up; the assertions
                   ' then show it is both reported OK and stored in Config.CatDir.
                   UI.Files.Enqueue(Sky.CatDir)
                   C.cmdBrowse.PerformClick()
                   UI.Pump()
                   Assert.Equal("Status: OK", C.lblStatus.Text)
                   Assert.Equal(Sky.CatDir, Config.CatDir)
                   C.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenedImagesAreShownWithTheirSizeAndTheValueUnderTheCursor()
        UI.Run(Sub()
                   Prog.Open(Field())
                   Assert.Contains("view.fits", F.Text)
                   Assert.Equal("512 X 512", F.statusSize.Text)
                   Dim X, Y As Double
                   ' Converts image pixel (100,120) to a picMain position so the simulated move
                   ' lands on it; the status bar must report the same image coordinates and the
                   ' pixel value rounded to two decimals.
                   ImageToScreenCoords(100, 120, X, Y)
                   Prog.Mouse(F.picMain, "MouseMove", CInt(X), CInt(Y))
                   Assert.Equal("100,120", F.statusLocation.Text)
                   ' The expected text is CStr of Math.Round(...,2), so the status bar's number
                   ' formatting must produce exactly this string.
                   Assert.Equal(CStr(Math.Round(F.ImageData(0).Data(100, 120), 2)), F.statusValue.Text)

                   ' A PNG: a white square on black, in a folder of its own: Mono's file dialogs
                   ' deadlock making thumbnails in a folder that holds images.
                   Dim Png = Path.Combine(Sky.CatDir, "png", "square.png")
                   Directory.CreateDirectory(Path.GetDirectoryName(Png))
                   ' A 40 by 30 black bitmap with a white 10 by 10 square covering x and y from 10
                   ' to 19, so (15,15) is inside the square and (5,5) is outside it.
                   Using B As New Bitmap(40, 30)
                       Using G = Graphics.FromImage(B)
                           G.Clear(Color.Black)
                           G.FillRectangle(Brushes.White, 10, 10, 10, 10)
                       End Using
                       B.Save(Png, Imaging.ImageFormat.Png)
                   End Using
                   Prog.Open(Png)
                   ' The colour PNG is reported with a third dimension of 3, while plane 0 of
                   ' ImageData holds 255 for white and 0 for black.
                   Assert.Equal("40 X 30 X 3", F.statusSize.Text)
                   Assert.Equal(255.0F, F.ImageData(0).Data(15, 15))
                   Assert.Equal(0.0F, F.ImageData(0).Data(5, 5))
                   ImageToScreenCoords(15, 15, X, Y)
                   Assert.Equal(255, Shown(X, Y).R)
                   ImageToScreenCoords(5, 5, X, Y)
                   Assert.Equal(0, Shown(X, Y).R)
               End Sub)
    End Sub

    <Fact>
    Public Sub ZoomPanAndLevelButtonsChangeTheView()
        UI.Run(Sub()
                   Prog.Open(Field())
                   ' Picture size is captured once and used to pick screen points relative to the
                   ' picture's centre.
                   Dim W = F.grph.picW, H = F.grph.picH
                   Dim I, J As Double
                   F.cmdZoomIn.PerformClick()
                   Assert.Equal("200%", F.statusMag.Text)
                   ' At 2x one screen pixel is half an image pixel, and the centre stays put.
                   ScreenToImageCoords(W / 2 + 10, H / 2, I, J)
                   Assert.Equal(256 + 5, I, 6)
                   F.cmdZoomOut.PerformClick()
                   ' Two steps out from 200 percent halve it twice, 200 to 100 to 50.
                   F.cmdZoomOut.PerformClick()
                   Assert.Equal("50%", F.statusMag.Text)
                   ' After fitting, the image corners (0,0) and (512,512) must both map inside the
                   ' picture bounds.
                   Prog.Mouse(F.cmdFitImage, "MouseClick", 1, 1)
                   Dim X0, Y0, X1, Y1 As Double
                   ImageToScreenCoords(0, 0, X0, Y0)
                   ImageToScreenCoords(512, 512, X1, Y1)
                   Assert.True(X0 >= 0 And Y0 >= 0 And X1 <= W And Y1 <= H)

                   ' The wheel zooms about the cursor: the image point under it stays under it.
                   Dim Before, After As Double
                   ScreenToImageCoords(W / 4, H / 4, Before, J)
                   ' The wheel event goes to the form, so the cursor position is given in form
                   ' coordinates by adding picMain's offset; 120 is one wheel notch. The
                   ' comparison allows sub-pixel drift.
                   Prog.Mouse(F, "MouseWheel", CInt(W / 4 + F.picMain.Left), CInt(H / 4 + F.picMain.Top), MouseButtons.None, 120)
                   ScreenToImageCoords(W / 4, H / 4, After, J)
                   Assert.Equal(Before, After, 0)

                   ' Dragging pans: the grabbed point follows the mouse.
                   Dim Icen = Display.Icen
                   Prog.Mouse(F.picMain, "MouseDown", 100, 100)
                   Prog.Mouse(F.picMain, "MouseMove", 140, 100)
                   Prog.Mouse(F.picMain, "MouseUp", 140, 100)
                   ScreenToImageCoords(140, 100, I, J)
                   ' ImagePosDown is the image point recorded at MouseDown; after the drag it must
                   ' lie under the release point.
                   Assert.Equal(F.ImagePosDown.X, I, 6)
                   Assert.True(Display.Icen < Icen)

                   ' Context menu: Center on the clicked point.
                   ImageToScreenCoords(300, 200, X0, Y0)
                   ' MousePosDown is set directly instead of simulating a right click, because the
                   ' Center menu item takes its point from it.
                   F.MousePosDown.X = X0 : F.MousePosDown.Y = Y0
                   F.ToolStripMenuItem1.PerformClick()
                   Assert.Equal(300.0, Display.Icen, 0)
                   Assert.Equal(200.0, Display.Jcen, 0)

                   ' Brighter divides the black-to-white span by 1.7 and each Dimmer multiplies it
                   ' by 1.7, so Span/1.7*1.7*1.7 equals Span*1.7; AutoScale must return to the
                   ' span set when the image was opened.
                   Dim Span = F.ImageData(0).WL - F.ImageData(0).BL
                   F.cmdBrighter.PerformClick()
                   Assert.Equal(Span / 1.7, F.ImageData(0).WL - F.ImageData(0).BL, 6)
                   F.cmdDimmer.PerformClick()
                   F.cmdDimmer.PerformClick()
                   Assert.Equal(Span * 1.7, F.ImageData(0).WL - F.ImageData(0).BL, 6)
                   F.cmdAutoScale.PerformClick()
                   Assert.Equal(Span, F.ImageData(0).WL - F.ImageData(0).BL, 6)
               End Sub)
    End Sub

    <Fact>
    Public Sub LevelsSliderSetsTheWhiteLevelOfTheDisplay()
        UI.Run(Sub()
                   Prog.Open(Field())
                   Dim X, Y As Double
                   ImageToScreenCoords(100, 100, X, Y)
                   Dim Grey = Shown(X, Y).R
                   Prog.Mouse(F.cmdLevels, "MouseClick", 1, 1)
                   Dim Hst = Prog.Forms.fHistogram
                   Assert.True(Hst.Visible)
                   ' Grab the white marker (V2) and drag it to the left end of the track.
                   Dim S = CType(GetType(fHistogram).GetField("Slider", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Hst), fHistogram.SliderType)
                   ' Maps a level value to a track pixel linearly: with Xmin 10, Xmax 210, Vmin 0,
                   ' Vmax 1000 and V2 500, X2 is 10 + 200 * 0.5 = 110.
                   Dim X2 = CInt(S.Xmin + (S.Xmax - S.Xmin) * (S.V2 - S.Vmin) / (S.Vmax - S.Vmin))
                   Dim X1 = CInt(S.Xmin + (S.Xmax - S.Xmin) * (S.V1 - S.Vmin) / (S.Vmax - S.Vmin))
                   Prog.Mouse(Hst.picSlider, "MouseDown", X2, S.Y)
                   ' Dropping one pixel right of the black marker puts the white level just above
                   ' the black level, well below the old V2, so the mid-grey pixel must be drawn
                   ' brighter.
                   Prog.Mouse(Hst.picSlider, "MouseMove", X1 + 1, S.Y)
                   Prog.Mouse(Hst.picSlider, "MouseUp", X1 + 1, S.Y)
                   Assert.True(F.ImageData(0).WL < S.V2)
                   Assert.True(Shown(X, Y).R > Grey)
                   ' Cancel must put the white level back to the value it had before the drag.
                   Hst.cmdCancel.PerformClick()
                   Assert.Equal(S.V2, F.ImageData(0).WL, 6)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpeningAnImageClosesTheHistogramAndMakesNoClosedWindow()
        UI.Run(Sub()
                   Prog.Open(Field())
                   Prog.Mouse(F.cmdLevels, "MouseClick", 1, 1)
                   Dim Hst = Prog.Forms.fHistogram
                   Assert.True(Hst.Visible)
                   Prog.Open(Field())
                   ' Opening another image must dispose the open histogram window.
                   Assert.True(Hst.IsDisposed)
                   ' With them closed, no focus run, histogram or Atacama window is made (each holds a PlotLib).
                   Dim Made = Function() New Object() {Prog.Forms.m_fFocusRun, Prog.Forms.m_fHistogram, Prog.Forms.m_fAtacama}
                   Dim Before = Made()
                   Prog.Open(Field())
                   Assert.Equal(Before, Made())
               End Sub)
    End Sub

    <Fact>
    Public Sub HeaderSaveAndParameters()
        UI.Run(Sub()
                   Prog.Open(Field())
                   Prog.Mouse(F.cmdFitsHeader, "MouseClick", 1, 1)
                   Assert.Contains("NAXIS1  = 512", Prog.Forms.fFITSHeader.lblNotes.Text)
                   Prog.Forms.fFITSHeader.Close()

                   Dim Saved = Path.Combine(Sky.CatDir, "saved.fits")
                   ' Deleting first keeps a file from an earlier run from passing the read-back
                   ' check.
                   File.Delete(Saved)
                   UI.Files.Enqueue(Saved)
                   F.SaveImageToolStripMenuItem.PerformClick()
                   Dim Im As ImageLib.ImageType
                   Assert.True(ImageLib.ReadFITS(Saved, Im))
                   ' An interior pixel and the corner (511,0) must survive the save and reload
                   ' unchanged, which also checks that the axes are not swapped.
                   Assert.Equal(F.ImageData(0).Data(100, 120), Im.Data(100, 120))
                   Assert.Equal(F.ImageData(0).Data(511, 0), Im.Data(511, 0))

                   F.ParametersToolStripMenuItem.PerformClick()
                   Dim P = Prog.Forms.fParms
                   P.txtMaxStars.Text = "321"
                   ' OK stores the value in Config only; MatchLib sees it after SetMatchLibParms
                   ' copies it across.
                   P.cmdOK.PerformClick()
                   Assert.Equal(321, Config.MaxStars)
                   F.SetMatchLibParms()
                   Assert.Equal(321, MatchLib.MaxStars)
                   F.ParametersToolStripMenuItem.PerformClick()
                   Prog.Forms.fParms.txtMaxStars.Text = "5"
                   ' Cancel must discard the edited 5 and leave 321.
                   Prog.Forms.fParms.cmdCancel.PerformClick()
                   Assert.Equal(321, Config.MaxStars)
                   ' An emptied box keeps its value; the others are taken.
                   Dim MaxError = Config.MaxError
                   F.ParametersToolStripMenuItem.PerformClick()
                   Prog.Forms.fParms.txtMaxPosError.Text = ""
                   Prog.Forms.fParms.txtMaxStars.Text = "400"
                   Prog.Forms.fParms.cmdOK.PerformClick()
                   Assert.Equal(MaxError, Config.MaxError) : Assert.Equal(400, Config.MaxStars)
               End Sub)
    End Sub

    <Fact>
    Public Sub OverlaysMarkExtractedAndCatalogStars()
        UI.Run(Sub()
                   Prog.Open(Field())
                   ' The box is checked before the simulated click makes its handler run.
                   F.chkExtracted.Checked = True
                   Prog.Mouse(F.chkExtracted, "MouseClick", 1, 1)
                   Dim PL = F.Extracted(0)
                   ' Extraction must find more than five stars, and the status label shows their
                   ' count.
                   Assert.True(PL.NumPlate > 5)
                   Assert.Equal(CStr(PL.NumPlate), F.lblStatus.Text)
                   Dim X, Y As Double
                   ImageToScreenCoords(PL.Plate(0).Xcen, PL.Plate(0).Ycen, X, Y)
                   ' The marker radius is the larger of 4 and twice the star's RMS, so an RMS of
                   ' 1.5 gives 4 and an RMS of 3 gives 6; the yellow pixel is expected on the
                   ' circle's right edge.
                   Dim R = Math.Max(4.0, 2.0 * PL.Plate(0).RMS)
                   Assert.Equal(Color.Yellow.ToArgb(), Shown(X + R, Y).ToArgb())

                   ' On a solved image the catalog overlay lists the UCAC4 stars on the plate.
                   Assert.True(MatchLib.PlateMatchImage(F.ImageData(0), F.Extracted(0)))
                   F.chkCatalog.Checked = True
                   Prog.Mouse(F.chkCatalog, "MouseClick", 1, 1)
                   Assert.True(F.NumCatPlate >= F.Extracted(0).NumMatched)
                   ' Only the first NumPlate entries are valid; a SeqNum above zero picks the
                   ' first extracted star tied to a catalog star.
                   Dim Star = F.Extracted(0).Plate.Take(F.Extracted(0).NumPlate).First(Function(S) S.SeqNum > 0)
                   Dim K = Array.IndexOf(F.CatPlateSeqNum, Star.SeqNum)
                   ' The catalog position of that star must be within 2 pixels of the extracted
                   ' one, summing the x and y offsets.
                   Assert.InRange(Math.Abs(F.CatPlate(K).X - Star.Xcen) + Math.Abs(F.CatPlate(K).Y - Star.Ycen), 0, 2)
                   F.cmdNoSymbols.PerformClick()
                   ' No Symbols must clear both overlay boxes.
                   Assert.False(F.chkCatalog.Checked Or F.chkExtracted.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutTestTableAndMemoryWindows()
        UI.Run(Sub()
                   Prog.Start()
                   F.AboutToolStripMenuItem.PerformClick()
                   Assert.Contains(F.PlateSolveVersion, Prog.Forms.fAbout.lblVersion.Text)
                   Prog.Forms.fAbout.Close()

                   ' A right click on the RA field reveals the developer items.
                   Prog.Mouse(F.statusRA, "MouseDown", 1, 1, MouseButtons.Right)
                   Assert.True(F.TableToolStripMenuItem.Available)
                   F.TestToolStripMenuItem.PerformClick()
                   F.MemoryUsageToolStripMenuItem.PerformClick()
                   ' Memory usage writes its lines into fTest's list box, one of them starting
                   ' "Working Set ".
                   Assert.Contains(Prog.Forms.fTest.ListBox1.Items.Cast(Of String), Function(S) S.StartsWith("Working Set "))

                   F.TableToolStripMenuItem.PerformClick()
                   Dim T = Prog.Forms.fTable
                   ' Rows lie ElementHeight apart below the header, as lblTable_Click reads them back.
                   Assert.Equal(4 + 40 + 2 * 22, T.lblTable(1, 2).Top)
                   Assert.Equal(4 + 50, T.lblTable(1, 2).Left)
                   ' Cell (0,1) starts out drawn in the selected colour.
                   Assert.Equal(T.SelectedColor, T.lblTable(0, 1).BackColor)
                   T.Close()
               End Sub)
    End Sub
End Class
