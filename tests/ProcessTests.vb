Imports PlateSolve

''' <summary>
''' The Process menu jobs on small synthetic images: each is started from its menu item and its
''' form's buttons, and what it shows in fMain or writes next to its inputs is read back.
''' </summary>
Public Class ProcessTests
    ''' <summary>
    ''' Every input and output of these tests lives under this one folder, and the files in it are
    ''' overwritten on each run. Names such as dark.fit and flat.fit are reused by several tests,
    ''' and the assembly attribute in UI makes those tests run one after another.
    ''' </summary>
    Private Shared ReadOnly Dir As String = Path.Combine(Sky.CatDir, "process")

    ''' <summary>Writes an N x N FITS of pixels F(i, j) with an exposure time, as floats or as 16-bit camera data.</summary>
    Private Shared Function Fits(Name As String, F As Func(Of Integer, Integer, Double), Optional Exposure As Double = 0, Optional N As Integer = 64, Optional Bits As Integer = -32) As String
        Directory.CreateDirectory(Dir)
        ' With 16 bits, BZERO 32768 lets the signed 16-bit FITS values hold 0 to 65535, so the
        ' values of F must fall in that range; the flats below reach about 3750. BitsPerPix -32 is
        ' the FITS code for 32-bit floats.
        Dim Im As New ImageLib.ImageType With {.N1 = N, .N2 = N, .NAxis = 2, .BitsPerPix = Bits, .BZero = If(Bits = 16, 32768, 0), .Exposure = Exposure}
        ReDim Im.Data(N - 1, N - 1)
        For I = 0 To N - 1
            For J = 0 To N - 1
                Im.Data(I, J) = CSng(F(I, J))
            Next
        Next
        ImageLib.WriteFITS(Im, Path.Combine(Dir, Name))
        ' The full path is what callers queue for dialogs and later pass to Pixels.
        Return Path.Combine(Dir, Name)
    End Function

    ''' <summary>A star field rendered by Sky into Dir.</summary>
    Private Shared Function Light(Name As String) As String
        Directory.CreateDirectory(Dir)
        ' MakeImage builds the catalog on its first call and writes into CatDir, so the result is
        ' copied, with overwrite, into Dir. At N = 64 the image spans half a degree.
        Sky.MakeImage(Name, N:=64)
        File.Copy(Path.Combine(Sky.CatDir, Name), Path.Combine(Dir, Name), True)
        Return Path.Combine(Dir, Name)
    End Function

    ''' <summary>
    ''' Expected values are computed from what was read back from disk, not from what was meant to
    ''' be written, so storage precision cannot break a comparison.
    ''' </summary>
    Private Shared Function Pixels(FileName As String) As Single(,)
        Dim Im As ImageLib.ImageType
        Assert.True(ImageLib.ReadFITS(FileName, Im), FileName)
        Return Im.Data
    End Function

    ''' <summary>
    ''' The image fMain currently displays, selected by ImageNum, which every menu action below
    ''' replaces.
    ''' </summary>
    Private Shared Function Shown() As Single(,)
        Return Prog.Forms.fMain.ImageData(Prog.Forms.fMain.ImageNum).Data
    End Function

    ' A small deterministic ripple, 0 to 22.
    Private Shared Function Ripple(I As Integer, J As Integer) As Double
        ' Mod binds after the products, so this is ((31I + 17J) * 7) Mod 23. For example,
        ' Ripple(0, 0) = 0, Ripple(5, 5) = 1680 Mod 23 = 1, and Ripple(64, 64) = 21504 Mod 23 =
        ' 22.
        Return (I * 31 + J * 17) * 7 Mod 23
    End Function

    ' Every pixel of a 64 x 64 result within 0.1 % of the value computed here.
    Private Shared Sub AssertImage(Expected As Func(Of Integer, Integer, Double), Actual As Single(,))
        ' The bounds are fixed, so only the 64 x 64 top-left corner of a larger array is compared.
        For I = 0 To 63
            For J = 0 To 63
                ' The tolerance is relative with a floor of 1. For example, an expected value of
                ' 17.5 allows 0.0175, 2000 allows 2, and anything at or below 1 allows 0.001.
                Assert.True(Math.Abs(Expected(I, J) - Actual(I, J)) <= 0.001 * Math.Max(1, Math.Abs(Expected(I, J))), $"({I},{J}): {Expected(I, J)} <> {Actual(I, J)}")
            Next
        Next
    End Sub

    ''' <summary>Runs a test on the UI thread and closes the windows it opened.</summary>
    Private Shared Sub Run(Body As Action)
        ' UI.Run executes the body on the single STA worker thread and rethrows its exception on
        ' the test thread.
        UI.Run(Sub()
                   Try
                       Body()
                   Finally
                       ' The list is a snapshot because closing a form changes OpenForms. Closing
                       ' fMain too means the next Prog.Start shows a new default instance, and
                       ' Finally does this even when an assertion has failed.
                       For Each F In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList()
                           F.Close()
                       Next
                   End Try
               End Sub)
    End Sub

    ' A pixel far above (or below) its 8 neighbours becomes their mean; the neighbours see it and stay.
    Private Shared Sub FilterReplaces(Menu As Windows.Forms.ToolStripMenuItem, Value As Single)
        Dim Name = Light("defect.fit")
        Dim Im As ImageLib.ImageType
        ImageLib.ReadFITS(Name, Im)
        ' Writing the defect into the file on disk, rather than into the shown image, means the
        ' filter sees it as part of the opened image.
        Im.Data(30, 40) = Value
        ImageLib.WriteFITS(Im, Name)
        Dim P = Pixels(Name)
        Prog.Open(Name)
        Menu.PerformClick()
        Dim Mean = 0.0
        For I = 29 To 31
            For J = 39 To 41
                ' Only the centre is left out, so each of the 8 neighbours weighs 1/8.
                If I <> 30 Or J <> 40 Then Mean += P(I, J) / 8
            Next
        Next
        Assert.Equal(Mean, Shown()(30, 40), 2)
        ' Neighbour (29, 40) has the defect inside its own 3 x 3 window, yet it must come out
        ' exactly unchanged.
        Assert.Equal(P(29, 40), Shown()(29, 40))
    End Sub

    <Fact>
    Public Sub HotPixelFilterReplacesAHotPixel()
        ' 30000 stands far above the rendered star field around (30, 40).
        Run(Sub() FilterReplaces(Prog.Forms.fMain.HotPixelFilterToolStripMenuItem, 30000))
    End Sub

    <Fact>
    Public Sub ColdPixelFilterReplacesAColdPixel()
        Run(Sub() FilterReplaces(Prog.Forms.fMain.ColdPixelFilterToolStripMenuItem, 0))
    End Sub

    <Fact>
    Public Sub GaussianLowPassConvolvesWithAUnitGaussian()
        Run(Sub()
                Dim Name = Light("glp.fit")
                Dim P = Pixels(Name)
                Prog.Open(Name)
                Prog.Forms.fMain.GaussianLowPassToolStripMenuItem.PerformClick()
                Dim F = Prog.Forms.fGLP
                F.txtDiam.Text = "6"
                F.Button1.PerformClick()
                ' Circular convolution with exp(-r^2 / 2 sigma^2), sigma = diameter / 2, summing to 1.
                For Each Pt In {(32, 32), (10, 50)}
                    Dim Sum = 0.0, W = 0.0
                    For I = 0 To 63
                        For J = 0 To 63
                            ' Distances wrap around the 64-pixel edge. For example, for the point
                            ' (10, 50), J = 0 is |0 - 50| = 50 away, taken as 64 - 50 = 14.
                            Dim DI = Math.Min(Math.Abs(I - Pt.Item1), 64 - Math.Abs(I - Pt.Item1))
                            Dim DJ = Math.Min(Math.Abs(J - Pt.Item2), 64 - Math.Abs(J - Pt.Item2))
                            Dim G = Math.Exp(-(DI * DI + DJ * DJ) / 18.0)
                            ' W sums the same weights, so dividing by it makes the kernel sum to
                            ' 1.
                            Sum += G * P(I, J) : W += G
                        Next
                    Next
                    Assert.Equal(Sum / W, Shown()(Pt.Item1, Pt.Item2), 1)
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub StretchAppliesThePowerAndCancelRestores()
        Run(Sub()
                Dim Name = Light("stretch.fit")
                Dim P = Pixels(Name)
                Prog.Open(Name)
                Prog.Forms.fMain.StretchToolStripMenuItem.PerformClick()
                Dim F = Prog.Forms.fStretch
                F.txtOffset.Text = "1000"
                F.txtExponent.Text = "2"
                F.cmdUpdate.PerformClick()
                ' An exponent of 2 is expected to act as its reciprocal, a square root, about the
                ' offset. For example, P = 1100 gives 10 and P = 900 gives -10.
                AssertImage(Function(I, J) Math.Sign(P(I, J) - 1000) * Math.Sqrt(Math.Abs(P(I, J) - 1000)), Shown())
                F.cmdCancel.PerformClick()
                ' Cancel must bring back the exact pixels that were opened.
                AssertImage(Function(I, J) P(I, J), Shown())
            End Sub)
    End Sub

    <Fact>
    Public Sub CombineAveragesOrSigmaClips()
        Run(Sub()
                ' Four images base + k; at (5, 5) they hold 10, 10, 10, 40.
                Dim Names = Enumerable.Range(0, 4).Select(Function(K) Fits("comb" & K & ".fit",
                    Function(I, J) If(I = 5 And J = 5, If(K = 3, 40, 10), Ripple(I, J) * 10 + K))).ToArray()
                Prog.Start()
                Prog.Forms.fMain.CombineImagesToolStripMenuItem.PerformClick()
                Dim F = Prog.Forms.fCombine
                ' Quoted joins the four names into one answer, so the single multi-select dialog
                ' picks all of them.
                UI.Files.Enqueue(Quoted(Names))
                F.cmdSelectImages.PerformClick()
                Assert.Equal("4", F.lblNum.Text)
                F.rbAverage.Checked = True
                F.cmdCombine.PerformClick()
                ' The four images are base + 0, 1, 2 and 3, so their mean is base + 1.5. At (5,
                ' 5), (10 + 10 + 10 + 40) / 4 = 17.5.
                AssertImage(Function(I, J) If(I = 5 And J = 5, 17.5, Ripple(I, J) * 10 + 1.5), Shown())
                F.rbSigma.Checked = True
                Assert.Equal("1.6", F.txtSigma.Text)
                F.cmdCombine.PerformClick()
                ' The expected 10 matches clipping by the population deviation. At (5, 5) that
                ' deviation is sqrt(675 / 4) ≈ 13.0, so 40 lies 22.5 / 13.0 ≈ 1.73 sigma out,
                ' beyond 1.6; the n-1 deviation of 15 would put it at 1.5 sigma and keep it.
                ' Elsewhere the largest offset, 1.5 / 1.118 ≈ 1.34 sigma, keeps all four.
                AssertImage(Function(I, J) If(I = 5 And J = 5, 10, Ripple(I, J) * 10 + 1.5), Shown())
                ' A sigma that is no number stops the combine before the shown image is let go.
                F.txtSigma.Text = ""
                F.cmdCombine.PerformClick()
                ' UI records the text of every message box it closes.
                Assert.Contains("Sigma is non-numeric", UI.Messages)
                ' The image expected is the sigma-clipped result from just before, left in place.
                AssertImage(Function(I, J) If(I = 5 And J = 5, 10, Ripple(I, J) * 10 + 1.5), Shown())
            End Sub)
    End Sub

    <Fact>
    Public Sub MasterFlatAveragesTheDarkScaledFlatsAndSavesAsShown()
        Run(Sub()
                ' Camera frames, 16 bits with BZERO 32768; the flats are 5 s, the dark 30 s.
                Dim Bias = Fits("bias.fit", Function(I, J) 100 + Ripple(I, J), Bits:=16)
                Dim Dark = Fits("dark30.fit", Function(I, J) 160 + 2 * Ripple(I, J), 30, Bits:=16)
                Dim Flats = Enumerable.Range(1, 3).Select(Function(K) Fits("flat" & K & ".fit",
                    Function(I, J) 110 + Ripple(I, J) + 1000 * K * (1 + 0.2 * I / 64 - 0.1 * J / 64) + Ripple(J, I + K), 5, Bits:=16)).ToArray()
                Prog.Start()
                Prog.Forms.fMain.MakeMasterFlatToolStripMenuItem1.PerformClick()
                Dim F = Prog.Forms.fMakeFlat
                ' Each name is queued just before its button, so the dialog that button opens
                ' takes that name.
                UI.Files.Enqueue(Bias) : F.cmdBias.PerformClick()
                UI.Files.Enqueue(Dark) : F.cmdDark.PerformClick()
                UI.Files.Enqueue(Quoted(Flats)) : F.cmdFlats.PerformClick()
                F.cmdStart.PerformClick()
                Dim B = Pixels(Bias), D = Pixels(Dark), Fl = Flats.Select(AddressOf Pixels).ToArray()
                ' The dark current (dark - bias) is scaled by the exposure ratio 5/30 and no
                ' normalisation is expected. For example, at (0, 0) the flats read 1114, 2118 and
                ' 3122, bias is 100 and dark is 160, giving 1004, 2008 and 3012, whose average is
                ' 2008.
                AssertImage(Function(I, J) Fl.Average(Function(P) P(I, J) - B(I, J) - (D(I, J) - B(I, J)) * 5 / 30), Shown())
                ' Saved with File > Save Image As, the master reads back as shown.
                Dim Master = Path.Combine(Dir, "master.fit")
                ' Deleting first means a master left by an earlier run cannot satisfy the check.
                File.Delete(Master)
                UI.Files.Enqueue(Master) : Prog.Forms.fMain.SaveImageToolStripMenuItem.PerformClick()
                AssertImage(Function(I, J) Shown()(I, J), Pixels(Master))
            End Sub)
    End Sub

    <Fact>
    Public Sub DarkSubtractWritesBesideTheImages()
        Run(Sub()
                Dim Lights = {Light("ds1.fit"), Light("ds2.fit")}
                Dim Dark = Fits("dark.fit", Function(I, J) 50 + Ripple(I, J))
                Prog.Start()
                Prog.Forms.fMain.DarkSubtractToolStripMenuItem.PerformClick()
                Dim F = Prog.Forms.fDarkSubtract
                UI.Files.Enqueue(Dark) : F.cmdRefIm.PerformClick()
                UI.Files.Enqueue(Quoted(Lights)) : F.cmdSelectImages.PerformClick()
                F.cmdContinue.PerformClick()
                For Each L In Lights
                    Dim P = Pixels(L)
                    ' The output sits beside each input with _D before the extension. The dark is
                    ' subtracted without any scaling.
                    AssertImage(Function(I, J) P(I, J) - 50 - Ripple(I, J), Pixels(L.Replace(".fit", "_D.fit")))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub DarkSubtractFolderWritesIntoDarkSubtracted()
        Run(Sub()
                Dim Folder = Path.Combine(Dir, "folder")
                Directory.CreateDirectory(Folder)
                Dim L = Light("dsf.fit")
                File.Copy(L, Path.Combine(Folder, "dsf.fit"), True)
                Dim Dark = Fits("dark.fit", Function(I, J) 50 + Ripple(I, J))
                Prog.Start()
                Prog.Forms.fMain.DarkSubtractFoldersToolStripMenuItem.PerformClick()
                Dim F = Prog.Forms.fDarkSubtractFolder
                UI.Files.Enqueue(Dark) : F.cmdRefIm.PerformClick()
                UI.Files.Enqueue(Path.Combine(Folder, "Select Folder")) : F.cmdBrowseDir.PerformClick()
                ' The label counts the FITS files found; here that is the single copy placed in
                ' Folder.
                Assert.Equal("1", F.lblNumFiles.Text)
                F.cmdStart.PerformClick()
                Dim P = Pixels(L)
                AssertImage(Function(I, J) P(I, J) - 50 - Ripple(I, J), Pixels(Path.Combine(Folder, "DarkSubtracted", "dsf_D.fit")))
                ' Only subfolders: each one's results go into DarkSubtracted/<its name>/.
                Folder = Path.Combine(Dir, "dsf2")
                ' Starting from an empty dsf2 keeps leftovers, such as an earlier DarkSubtracted
                ' tree, out of the count and the results.
                If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
                For Each S In {"n1", "n2"}
                    Directory.CreateDirectory(Path.Combine(Folder, S))
                    File.Copy(L, Path.Combine(Folder, S, S & ".fit"), True)
                Next
                F.rbOnlySubfolders.Checked = True
                UI.Files.Enqueue(Path.Combine(Folder, "Select Folder")) : F.cmdBrowseDir.PerformClick()
                ' Two files, one in each subfolder; the top level of dsf2 holds none.
                Assert.Equal("2", F.lblNumFiles.Text)
                F.cmdStart.PerformClick()
                For Each S In {"n1", "n2"}
                    AssertImage(Function(I, J) P(I, J) - 50 - Ripple(I, J), Pixels(Path.Combine(Folder, "DarkSubtracted", S, S & "_D.fit")))
                Next
                ' Stop, pressed while the first image is open, ends the run after it.
                Directory.Delete(Path.Combine(Folder, "DarkSubtracted"), True)
                ' The handler clicks Stop as soon as a file name appears while the button reads
                ' "Stop". It stays attached until the form closes.
                AddHandler F.lblFileName.TextChanged, Sub() If F.lblFileName.Text <> "" And F.cmdStart.Text = "Stop" Then F.cmdStart.PerformClick()
                F.cmdStart.PerformClick()
                ' Exactly one result in the whole tree shows the run ended after its first image.
                Assert.Single(Directory.GetFiles(Path.Combine(Folder, "DarkSubtracted"), "*_D.fit", SearchOption.AllDirectories))
            End Sub)
    End Sub

    <Fact>
    Public Sub FlatFromThePolynomialFitFlattensTheBackground()
        Run(Sub()
                ' A background rising by half from corner to corner; divided by the flat fitted to it, it is level.
                Dim Name = Fits("gradient.fit", Function(I, J) 1000 + 4 * I + 2 * J + 0.01 * (I - 64) * (J - 64) + Ripple(I, J), N:=128)
                Prog.Start()
                Prog.Forms.fMain.FlatFieldImagesToolStripMenuItem.PerformClick()
                Dim F = Prog.Forms.fFlat
                UI.Files.Enqueue(Quoted(Name)) : F.cmdSelectImages.PerformClick()
                ' The surface is of degree 2, so a third-order fit can follow it apart from the
                ' ripple of at most 22.
                F.txtOrder.Text = "3"
                F.cmdContinue.PerformClick()
                Dim S = Shown()
                For Each Pt In {(20, 20), (20, 108), (108, 20), (108, 108)}
                    ' The ripple is subtracted unscaled on both sides, which is small beside
                    ' values near 1000; the corners must end up within 2 % of the centre.
                    Assert.InRange((S(Pt.Item1, Pt.Item2) - Ripple(Pt.Item1, Pt.Item2)) / (S(64, 64) - Ripple(64, 64)), 0.98, 1.02)
                Next
                ' A file that is no FITS image is reported and nothing is made from it.
                File.WriteAllText(Path.Combine(Dir, "text.fit"), "no image")
                UI.Files.Enqueue(Quoted(Path.Combine(Dir, "text.fit"))) : F.cmdSelectImages.PerformClick()
                F.cmdContinue.PerformClick()
                ' The message names the full path of the file.
                Assert.Contains("Can't open " & Path.Combine(Dir, "text.fit"), UI.Messages)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExistingFlatDividesIntoTheChosenFolder()
        Run(Sub()
                ' A folder name past 80 characters, which the form shows shortened.
                Dim Target = Path.Combine(Dir, New String("t"c, 90))
                Directory.CreateDirectory(Target)
                Dim L = Light("ff.fit")
                ' The corner pixel falls below 0.2 of the mean and is taken as 0.2.
                Dim Flat = Fits("flat.fit", Function(I, J) If(I = 0 And J = 0, 100, 1000 + 6.4 * (I - 31.5)))
                Prog.Start()
                Prog.Forms.fMain.FlatFieldImagesToolStripMenuItem.PerformClick()
                Dim F = Prog.Forms.fFlat
                F.rbExisting.Checked = True
                UI.Files.Enqueue(Flat) : F.cmdRefIm.PerformClick()
                UI.Files.Enqueue(Quoted(L)) : F.cmdSelectImages.PerformClick()
                ' With a new folder chosen, the output goes to Target rather than beside the
                ' input.
                F.chkNewFolder.Checked = True
                UI.Files.Enqueue(Path.Combine(Target, "Select Folder")) : F.cmdBrowse.PerformClick()
                F.cmdContinue.PerformClick()
                Dim P = Pixels(L), FP = Pixels(Flat)
                Dim Mean = 0.0
                For Each V In FP
                    ' 4096 = 64 x 64, so this is the mean over every pixel of the flat.
                    Mean += V / 4096
                Next
                AssertImage(Function(I, J) P(I, J) / Math.Max(0.2, FP(I, J) / Mean), Pixels(Path.Combine(Target, "ff_F.fit")))
            End Sub)
    End Sub

    <Fact>
    Public Sub CalibrateSubtractsTheDarkAndDividesByTheFlat()
        Run(Sub()
                Dim Lights = {Light("cal1.fit"), Light("cal2.fit")}
                Dim Dark = Fits("dark.fit", Function(I, J) 50 + Ripple(I, J))
                ' Mean 1000.
                Dim Flat = Fits("flat.fit", Function(I, J) 1000 + 6 * (I - 31.5) - 3 * (J - 31.5))
                Prog.Start()
                Prog.Forms.fMain.CalibrateImagesToolStripMenuItem.PerformClick()
                Dim F = Prog.Forms.fCalImages
                UI.Files.Enqueue(Dark) : F.cmdRefIm.PerformClick()
                UI.Files.Enqueue(Flat) : F.cmdGetFlat.PerformClick()
                UI.Files.Enqueue(Quoted(Lights)) : F.cmdSelectImages.PerformClick()
                F.cmdContinue.PerformClick()
                For Each L In Lights
                    Dim P = Pixels(L)
                    ' For example, at (0, 63) the divisor is 1 - 0.189 - 0.0945 = 0.7165. Output
                    ' files take _C before the extension.
                    AssertImage(Function(I, J) (P(I, J) - 50 - Ripple(I, J)) / (1 + 0.006 * (I - 31.5) - 0.003 * (J - 31.5)), Pixels(L.Replace(".fit", "_C.fit")))
                Next
            End Sub)
    End Sub
End Class
