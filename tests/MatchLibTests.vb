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

    <Fact>
    Public Sub FewStarsSortBrightestFirstAndAlign()
        ' Two stars already brightest first stay so.
        Dim P(1) As MatchLib.StarStatsType
        P(0).Total = 2 : P(1).Total = 1
        MatchLib.SortByTotal(P, 2)
        Assert.Equal(2.0, P(0).Total)
        ' Five stars (entries 1 to 5) of which seven of the ten triangles pass the shape filters.
        Dim L(5) As MatchLib.StarStatsType
        Dim XY = {397, 32, 81, 388, 490, 302, 21, 154, 399, 15}
        For I = 1 To 5
            L(I).Xcen = XY(2 * I - 2) : L(I).Ycen = XY(2 * I - 1)
        Next
        Dim M() As MatchLib.MatchMemberType = Nothing, NM As Integer, X As MatchLib.TransformType, E As Double
        Assert.True(MatchLib.AlignImages(L, 5, L, 5, M, NM, X, E))
        Assert.Equal(5, NM)
    End Sub
End Class
