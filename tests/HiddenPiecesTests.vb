Imports PlateSolve

''' <summary>Pieces reached only through hidden menu items or controls.</summary>
Public Class HiddenPiecesTests
    <Fact>
    Public Sub FitBiPolyTrajectoryRecoversAKnownTrajectory()
        ' X = 3(t + t^2), Y = 4(t + t^2): a straight path of length 5 * (6 - (-0.24)) = 31.2 for t
        ' from -0.4 to 2. The points are out of time order, and one far-off point with a large
        ' SEMP must carry almost no weight.
        Dim T() As Double = {0, 1.5, -0.4, 2, 0.5, 1, -0.2, 0.8}
        Dim P(7) As MathLib.TrajPointType
        Dim Ax(10), Ay(10), FitErr, MedianSEMP, TrajLength As Double
        For I = 0 To 7
            P(I).JD = 2460000.5 + T(I)
            P(I).X = 3 * (T(I) + T(I) ^ 2)
            P(I).Y = 4 * (T(I) + T(I) ^ 2)
            P(I).SEMP = 1 + I Mod 2
        Next
        P(4).X += 1 : P(4).SEMP = 1000
        Assert.True(MathLib.FitBiPolyTrajectory(P, 8, 2, Ax, Ay, FitErr, MedianSEMP, TrajLength))
        Dim Truth() As Double = {0, 3, 3}
        For K = 0 To 2
            Assert.Equal(Truth(K), Ax(K), 4)
            Assert.Equal(4 * Truth(K) / 3, Ay(K), 4)
        Next
        ' Only the far-off point misses the fit, by 1, so the RMS over 8 points is Sqrt(1/8).
        Assert.Equal(Math.Sqrt(1 / 8), FitErr, 4)
        Assert.Equal(2.0, MedianSEMP)
        Assert.Equal(31.2, TrajLength, 3)
        Assert.False(MathLib.FitBiPolyTrajectory(P, 2, 2, Ax, Ay, FitErr, MedianSEMP, TrajLength))
    End Sub

    ' A cube of N planes, each a star of peak Peak(K) at (X(K), Y(K)) with a companion of half the
    ' flux 5 px right and 3 px down when Companion is set.
    Private Shared Function WriteCube(Name As String, Peak() As Double, X() As Integer, Y() As Integer, Companion As Boolean) As String
        Dim Im As ImageLib.ImageType
        Im.N1 = 32 : Im.N2 = 32 : Im.N3 = Peak.Length : Im.NAxis = 3 : Im.BitsPerPix = -32
        ReDim Im.DataMP(31, 31, Im.N3 - 1)
        For K = 0 To Im.N3 - 1
            For I = 0 To 31
                For J = 0 To 31
                    Dim R2 = (I - X(K)) ^ 2 + (J - Y(K)) ^ 2
                    Im.DataMP(I, J, K) = 10 + Peak(K) * Math.Exp(-R2 / 2)
                    If Companion Then Im.DataMP(I, J, K) += Peak(K) / 2 * Math.Exp(-((I - X(K) - 5) ^ 2 + (J - Y(K) - 3) ^ 2) / 2)
                Next
            Next
        Next
        Dim F = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Name)
        ImageLib.WriteFITS(Im, F)
        Return F
    End Function

    <Fact>
    Public Sub LuckyImagingAddsTheBestTenthOnTheirPeaks()
        ' 20 planes: the best two (peaks 300 and 200) lie at (12, 10) and (20, 18); the rest are
        ' fainter and elsewhere.
        Dim Peak(19) As Double, X(19), Y(19) As Integer
        For K = 0 To 19
            Peak(K) = 50 + K : X(K) = 8 + K Mod 7 : Y(K) = 16
        Next
        Peak(13) = 300 : X(13) = 12 : Y(13) = 10
        Peak(4) = 200 : X(4) = 20 : Y(4) = 18
        Dim F = WriteCube("lucky.fits", Peak, X, Y, False)
        UI.Run(Sub()
                   Prog.Start()
                   Dim M = Prog.Forms.fMain
                   UI.Files.Enqueue(F)
                   M.OpenFITSCubeToolStripMenuItem.Visible = True
                   M.OpenFITSCubeToolStripMenuItem.PerformClick()
                   UI.Pump()
                   Assert.Equal(20, M.ImageData(0).N3)
                   M.cmdLucky.PerformClick()
                   UI.Pump()
                   ' The two planes average on the best one's peak: (310 + 210) / 2, over a
                   ' background of 10.
                   Dim Im = M.ImageData(0)
                   Assert.Equal(260.0, Im.Data(12, 10), 3)
                   Assert.Equal(260.0, Im.DataMax, 3)
                   Assert.Equal(10.0, Im.Data(2, 5), 3)
                   ' Of two planes the brighter, here the second, is taken.
                   UI.Files.Enqueue(WriteCube("lucky2.fits", {50.0, 300.0}, {8, 12}, {16, 10}, False))
                   M.OpenFITSCubeToolStripMenuItem.PerformClick()
                   UI.Pump()
                   M.cmdLucky.PerformClick()
                   UI.Pump()
                   Assert.Equal(310.0, M.ImageData(0).Data(12, 10), 3)
                   ' The next test starts with a fresh main window, not one showing this cube.
                   M.Close()
                   UI.Pump()
               End Sub)
    End Sub

    <Fact>
    Public Sub BispectrumRecoversWhichSideTheCompanionIsOn()
        ' The binary jumps about from plane to plane, so only the phases that the bispectrum keeps
        ' tell the companion (half the flux, 5 px right and 3 px down) from its mirror image.
        Dim Peak(7) As Double, X(7), Y(7) As Integer
        For K = 0 To 7
            Peak(K) = 100 : X(K) = 9 + (K * 5) Mod 9 : Y(K) = 10 + (K * 3) Mod 7
        Next
        Dim F = WriteCube("binary.fits", Peak, X, Y, True)
        Dim Out = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "binary_BiSp.fits")
        File.Delete(Out)
        UI.Run(Sub()
                   Dim B = Prog.Forms.fBispectrum
                   B.Show()
                   UI.Files.Enqueue(F)
                   B.cmdSelectImages.PerformClick()
                   B.txtN.Text = "12"
                   B.cmdContinue.PerformClick()
                   UI.Pump()
                   B.Close()
               End Sub)
        Dim Im As ImageLib.ImageType
        Assert.True(ImageLib.ReadFITS(Out, Im))
        Dim IM0 = 0, JM0 = 0
        For I = 0 To Im.N1 - 1
            For J = 0 To Im.N2 - 1
                If Im.Data(I, J) > Im.Data(IM0, JM0) Then IM0 = I : JM0 = J
            Next
        Next
        ' The mirror place holds only the background, and above it the companion stands half as
        ' high as the star; a mirror-symmetric result would give 0.
        Dim Bg = Im.Data(IM0 - 5, JM0 - 3)
        Assert.InRange((Im.Data(IM0 + 5, JM0 + 3) - Bg) / (Im.Data(IM0, JM0) - Bg), 0.45, 0.55)
        Assert.InRange(Bg, 9.5, 10.5)
    End Sub
End Class
