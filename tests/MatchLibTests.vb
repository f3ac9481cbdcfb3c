Public Class MatchLibTests
    <Fact>
    Public Sub PlateSolveFileFindsTheCentreAndScale()
        Sky.MakeImage("field.fits")
        Dim PL As MatchLib.PlateListType
        Assert.True(MatchLib.PlateSolveFile(Path.Combine(Sky.CatDir, "field.fits"), PL))
        Dim RA, Dec As Double
        MatchLib.TransformPlateToJ2000(PL.Xform, PL.Px / 2.0, PL.Py / 2.0, RA, Dec)
        Assert.InRange(MathLib.ArcLengthRADec(RA, Dec, Sky.RADeg * Math.PI / 180, Sky.DecDeg * Math.PI / 180) * MathLib.ASPerRad, 0, 3)
        ' 512 pixels span half a degree.
        Assert.InRange(PL.Xform.Scale / (512 / (0.5 * Math.PI / 180)), 0.99, 1.01)
    End Sub
End Class
