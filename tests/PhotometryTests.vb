Imports System.Windows.Forms
Imports PlateSolve

''' <summary>
''' Each test drives the photometry tool through the program's own forms and mouse events, or calls
''' PhotometryLib directly on the same synthetic field built by StarField.
''' </summary>
Public Class PhotometryTests
    ' A 200 x 200 sky of 1000 +- 10 with a round star of total 100000 and RMS diameter 4 (sigma 2)
    ' at 60.3,70.6, and two stars 4 pixels apart along 30 degrees at 100,40.
    Private Shared Function StarField() As ImageLib.ImageType
        Dim Im As New ImageLib.ImageType With {.N1 = 200, .N2 = 200, .N3 = 1, .NAxis = 2, .BitsPerPix = -32}
        ReDim Im.Data(200, 200)
        Dim R As New Random(5)
        For I = 0 To 199
            For J = 0 To 199
                ' Box-Muller noise: sqrt(-2 ln(1-u1)) cos(2 pi u2) is a standard normal, scaled by
                ' 10 about 1000; 1 - NextDouble lies in (0,1], so the log stays finite, and seed 5
                ' makes every run draw the same field.
                Im.Data(I, J) = CSng(1000 + 10 * Math.Sqrt(-2 * Math.Log(1 - R.NextDouble())) * Math.Cos(2 * Math.PI * R.NextDouble()))
            Next
        Next
        ImageLib.DrawStarOnImage(10, 22.5, 60.3, 70.6, 4, Im)
        For Each S In {-2, 2}
            ' S = -2 and +2 place the pair at 100,40 plus or minus 2(cos 30, sin 30); for S = 2
            ' that is (101.73, 41.0), so the centres are 4 pixels apart along 30 degrees.
            ImageLib.DrawStarOnImage(11, 22.5, 100 + S * Math.Cos(Math.PI / 6), 40 + S * Math.Sin(Math.PI / 6), 3, Im)
        Next
        Return Im
    End Function

    Private Shared Sub MoveTo(X As Double, Y As Double)
        Dim SX, SY As Double
        ' Image pixels become picMain screen coordinates, so the simulated move lands on the
        ' wanted pixel whatever the display offset.
        ImageToScreenCoords(X, Y, SX, SY)
        Prog.Forms.fMain.MouseIsInside = True
        Prog.Mouse(Prog.Forms.fMain.picMain, "MouseMove", SX, SY, MouseButtons.None)
    End Sub

    Private Shared Sub ClickPhotometryButton()
        Dim B = Prog.Forms.fMain.chkPhotometry
        ' The check state is flipped before the MouseClick is sent, as a real click would; the
        ' first call shows the tool and the second hides it.
        B.Checked = Not B.Checked
        Prog.Mouse(B, "MouseClick", 5, 5)
    End Sub

    <Fact>
    Public Sub ToolMeasuresTheStarUnderTheCursorAndKeepsItsSettings()
        UI.Run(Sub()
                   Dim File = Path.Combine(Sky.MakeCatalog(), "star.fits")
                   ImageLib.WriteFITS(StarField(), File)
                   Prog.Open(File)
                   Dim M = Prog.Forms.fMain
                   ClickPhotometryButton()
                   Dim F = Prog.Forms.fPhotometry
                   Assert.True(F.Visible)
                   ' With chkAuto off these fixed apertures are used rather than the variable one.
                   F.txtApOb.Text = "12" : F.txtApBG0.Text = "16" : F.txtApBG1.Text = "22"
                   F.chkAuto.Checked = False : F.chkPeakTracing.Checked = True : F.rbRMS.Checked = True : F.chkOnTop.Checked = True

                   ' A 12 pixel aperture (3 sigma) holds 98.9 % of the light.
                   MoveTo(61, 71)
                   ' Total 100000 times 98.9 % is about 98900; the range also absorbs background
                   ' noise inside the aperture.
                   Assert.InRange(CDbl(F.lblObTotal.Text), 97000, 101000)
                   Assert.InRange(CDbl(F.lblFWHMPix.Text), 3.7, 4.1)
                   Assert.InRange(CDbl(F.lblSignal.Text), 97000, 101000)
                   Assert.InRange(CDbl(F.lblApRad.Text), 11, 12.5)
                   F.rbGaussModel.Checked = True
                   MoveTo(61, 71)
                   ' A Gaussian with sigma 2 has FWHM 2.355 x 2 = 4.71, inside 4.4 to 5.0, while
                   ' the RMS model gives about 4.
                   Assert.InRange(CDbl(F.lblFWHMPix.Text), 4.4, 5.0)

                   ' Aperture -- twice: 6 pixels (1.5 sigma) holds 67.5 %.
                   M.ApertureToolStripMenuItem3.PerformClick()
                   M.ApertureToolStripMenuItem3.PerformClick()
                   MoveTo(61, 71)
                   Assert.Equal("6", F.txtApOb.Text)
                   ' 67.5 % of 100000 is 67500; the wide range allows for noise and centring.
                   Assert.InRange(CDbl(F.lblObTotal.Text), 62000, 73000)
                   ' Text that is not a number measures with the smallest aperture, 5.
                   F.txtApOb.Text = "x"
                   MoveTo(61, 71)
                   Assert.Equal(5.0, Config.ApDiam)

                   F.txtApOb.Text = "14" : F.chkAuto.Checked = True : F.rbMoffat.Checked = True : F.chkOnTop.Checked = False
                   ClickPhotometryButton()
                   Assert.False(F.Visible)
                   M.Close()
                   ' Pending messages are processed so the close finishes before the program
                   ' starts again.
                   UI.Pump()
                   ' The program starts again; a new window reads the config written at close.
                   Prog.Start()
                   ' Clearing the held window makes the next read build a fresh one, so its
                   ' controls come from the saved config and not from the old window.
                   Prog.Forms.fPhotometry = Nothing
                   F = Prog.Forms.fPhotometry
                   Assert.Equal("14", F.txtApOb.Text)
                   Assert.True(F.chkAuto.Checked And F.rbMoffat.Checked And F.chkPeakTracing.Checked)
                   Assert.False(F.chkOnTop.Checked Or F.TopMost)
               End Sub)
    End Sub

    <Fact>
    Public Sub VariableApertureIsThreeTimesTheRMSRadiusAroundTheCentroid()
        Dim Im = StarField()
        Dim P, Q As PhotometryLib.PhotoStatsType
        ' The cursor is 2 pixels off; the caller's radius 6 finds the star.
        PhotometryLib.VariableApPhotometry(Im, 62, 72, 6, P)
        Assert.InRange(P.Signal, 97000, 101000)
        Assert.InRange(P.RMSDiam, 3.7, 4.1)
        ' With RMS diameter 4 (radius 2) the aperture radius is about 1.5 x 4 = 6, three times the
        ' RMS radius.
        Assert.InRange(P.ApRad / (1.5 * P.RMSDiam), 0.97, 1.03)
        ' The background radius is the aperture radius plus 5, e.g. 6 gives 11, as the empty-sky
        ' case below also shows.
        Assert.Equal(P.ApRad + 5, P.BGRad, 6)
        Assert.InRange(P.BGMean, 998, 1002)
        Assert.InRange(P.BGSigma, 8.5, 11.5)
        ' The peak includes the sky: 100000 / (2 pi x 4) = 3979 above 1000 gives about 4979.
        Assert.InRange(P.MaxVal, 4500, 5200)
        PhotometryLib.VariableApPhotometry(Im, 60.3, 70.6, 6, Q)
        ' Starting at the true centre gives the same signal within 1 %, so centroiding from a
        ' 2-pixel offset converges.
        Assert.InRange(P.Signal / Q.Signal, 0.99, 1.01)
        ' The pair is long along 30 degrees, given in radians.
        PhotometryLib.VariableApPhotometry(Im, 100, 40, 6, P)
        Assert.InRange(P.AR, 1.4, 2)
        ' A precision of 1 compares the values rounded to one decimal, so Theta must round to 0.5,
        ' as pi/6 = 0.524 does.
        Assert.Equal(Math.PI / 6, P.Theta, 1)
        ' On empty sky the caller's aperture stays.
        PhotometryLib.VariableApPhotometry(Im, 170, 170, 6, P)
        Assert.Equal(6.0, P.ApRad)
        Assert.Equal(11.0, P.BGRad)
    End Sub
End Class
