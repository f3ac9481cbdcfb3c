Imports PlateSolve

Public Class FocusRunTests

    ' Images of one field, named FOCUS<n>, whose stars widen away from focuser position 1400.
    Private Function FocusRun(ParamArray Positions() As Integer) As String
        ' An image is rendered only when its file is not already there, so later tests and
        ' repeated positions reuse it.
        Dim L As New List(Of String)
        For Each P In Positions
            Dim Name = Path.Combine(Sky.CatDir, "run_FOCUS" & P & ".fits")
            ' The RMS diameter grows as Sqrt(2.5^2 + (0.02 * (P - 1400))^2): 2.5 at 1400,
            ' Sqrt(6.25 + 4) ≈ 3.2 at 1500 and Sqrt(6.25 + 64) ≈ 8.4 at 1000.
            If Not File.Exists(Name) Then Sky.MakeImage(Path.GetFileName(Name), RMSDiam:=Math.Sqrt(2.5 ^ 2 + (0.02 * (P - 1400)) ^ 2))
            L.Add(Name)
        Next
        ' The names are returned as one quoted list.
        Return Quoted(L.ToArray())
    End Function

    ' Starts the program and reveals the tools with a right click on the status bar's RA field.
    Private Sub StartWithTools()
        Prog.Start()
        ' A right button press at the field's top-left corner, sent as a MouseDown event.
        Prog.Mouse(Prog.Forms.fMain.statusRA, "MouseDown", 0, 0, Windows.Forms.MouseButtons.Right)
        ' Messages are cleared after start-up so that assertions on them see only the ones a test
        ' causes.
        UI.Messages.Clear()
    End Sub

    Private Sub Click(C As Object)
        ' Labels have no PerformClick, so the protected OnClick is called by reflection to raise
        ' their Click event.
        C.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub FocusRunFindsTheBestFocusAndItsImagesAreSelectedByRowOrButton()
        UI.Run(Sub()
                   StartWithTools()
                   Dim F = Prog.Forms.fMain
                   ' Nine images from 1000 to 1800 in steps of 100, symmetric about the sharpest
                   ' one at 1400.
                   UI.Files.Enqueue(FocusRun(1000, 1100, 1200, 1300, 1400, 1500, 1600, 1700, 1800))
                   F.FocusRunImageAnalysisToolStripMenuItem.PerformClick()
                   Dim R = Prog.Forms.fFocusRun
                   Assert.Equal(9, F.NumImages)
                   ' The first index is the column and the second the row, so row 5 is the sixth
                   ' image, at position 1500.
                   Assert.Equal("1500", R.lblTable(1, 5).Text)
                   ' The fitted best focus must land within 10 steps of 1400, and its RMS diameter
                   ' must come out near the 2.5 drawn there.
                   Assert.InRange(R.BestFocusPos, 1390, 1410)
                   Assert.InRange(CDbl(R.lblRMSDiam.Text), 2.3, 2.9)
                   ' Clicking a cell in row 6 makes image 6 current. A cmdShowImage button works
                   ' the other way round and selects the matching row.
                   Click(R.lblTable(2, 6))
                   Assert.Equal(6, F.ImageNum)
                   F.cmdShowImage(2).PerformClick()
                   Assert.Equal({2, 2}, {F.ImageNum, R.SelectedRow})
                   ' The aberration analysis of the image at focus: its brightest star, 2.5 * Sqrt(2)
                   ' pixels across as drawn, with the defocus of that image from the best focus.
                   Click(R.lblTable(0, 4))
                   ' Row 4 holds position 1400, which the analysis window labels as image 5.
                   R.cmdAberration.PerformClick()
                   Dim A = Prog.Forms.fAberrationAnalysis
                   Assert.EndsWith("(image 5)", A.lblStar.Text)
                   Assert.InRange(CDbl(A.lblDiam.Text.Split(" "c)(0)), 3.3, 3.8)
                   ' Defocus is the step distance from the best focus times Config.FocusSF, shown
                   ' to one decimal; a best focus of 1402, for example, gives -2 * FocusSF.
                   Assert.Equal(Math.Round((1400 - R.BestFocusPos) * Config.FocusSF, 1), CDbl(A.lblDefocus.Text))
                   Assert.Equal(10, A.lstTerms.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub ThreeImagesAreTooFewAndNothingIsMeasured()
        UI.Run(Sub()
                   StartWithTools()
                   UI.Files.Enqueue(FocusRun(1000, 1100, 1200))
                   Prog.Forms.fMain.FocusRunImageAnalysisToolStripMenuItem.PerformClick()
                   ' Below the minimum of four images, this is the only message, and no graph is
                   ' drawn or aberration button enabled.
                   Assert.Equal({"Focus runs require at least 4 images."}, UI.Messages)
                   Assert.False(Prog.Forms.fFocusRun.HaveGraph)
                   Assert.False(Prog.Forms.fFocusRun.cmdAberration.Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub SingleStarFocusRunFitsOneStarsSize()
        UI.Run(Sub()
                   StartWithTools()
                   UI.Files.Enqueue(FocusRun(1000, 1100, 1200, 1300, 1400, 1500, 1600, 1700, 1800))
                   Prog.Forms.fMain.SingleStarFocusRunToolStripMenuItem.PerformClick()
                   Dim S = Prog.Forms.fSingleStarFRAnalysis
                   Assert.StartsWith("Single Star Focus Run", S.Text)
                   Assert.StartsWith("Star at", S.lblStatus.Text)
                   ' One star's size across the run must still be smallest near 1400.
                   Assert.InRange(S.BestFocusPos, 1390, 1410)
                   Assert.InRange(CDbl(S.lblRMSDiam.Text), 2.3, 2.7)
                   ' The table holds that star's own size, not the field's mean
                   Dim E = Prog.Forms.fMain.Extracted(0)
                   ' The star in Extracted(0) nearest to the chosen StarX and StarY.
                   Dim Star = E.Plate.Take(E.NumPlate).OrderBy(Function(P) (P.Xcen - S.StarX) ^ 2 + (P.Ycen - S.StarY) ^ 2).First()
                   ' Cell (3, 0) holds twice that star's RMS, rounded to two places.
                   Assert.Equal(Math.Round(2 * Star.RMS, 2), CDbl(S.lblTable(3, 0).Text))
                   ' Open, it is also a focus run window for the tests that follow.
                   S.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AtacamaButtonOpensTheImageAnalysisWindow()
        UI.Run(Sub()
                   StartWithTools()
                   ' Called only to make sure the file exists; the returned list is not used.
                   FocusRun(1400)
                   Prog.Open(Path.Combine(Sky.CatDir, "run_FOCUS1400.fits"))
                   ' With an image open, cmdAtacama must show the window titled Image Analysis.
                   Prog.Forms.fMain.cmdAtacama.PerformClick()
                   Assert.True(Prog.Forms.fAtacama.Visible)
                   Assert.Equal("Image Analysis", Prog.Forms.fAtacama.Text)
               End Sub)
    End Sub
End Class
