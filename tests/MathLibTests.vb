Public Class MathLibTests
    Private Shared Function Points(ByRef X() As Double, ByRef Y() As Double) As Integer
        Dim N = 0
        ReDim X(99) : ReDim Y(99)
        For I = 0 To 9
            For J = 0 To 9
                X(N) = I / 9.0 - 0.5 : Y(N) = J / 9.0 - 0.5 : N += 1
            Next
        Next
        Return N
    End Function

    <Fact>
    Public Sub BiPolyFitRecoversACubicInBipolyTermOrder()
        Dim X(), Y() As Double, C() As Double = Nothing
        Dim N = Points(X, Y)
        Dim Truth() As Double = {1, 2, -3, 0.5, 4, -1, 0.25, 0.5, -0.75, 2}
        Dim Z(N - 1) As Double
        For I = 0 To N - 1
            Z(I) = MathLib.BipolySurface(Truth, 9, X(I), Y(I))
        Next
        Dim RMS = MathLib.BiPolyFit(X, Y, Z, N, C, 9)
        Assert.Equal(10, C.Length)
        For K = 0 To 9
            Assert.Equal(Truth(K), C(K), 6)
        Next
        Assert.True(RMS < 0.000001)
    End Sub

    <Fact>
    Public Sub BiPolyFitWFollowsTheWeightsAndReportsWeightedRMS()
        Dim X(), Y() As Double, C() As Double = Nothing
        Dim N = Points(X, Y)
        Dim Z(N - 1), W(N - 1) As Double
        ' A plane 1 + 2Y + 3X with one point far off; weighting that point out recovers the plane.
        For I = 0 To N - 1
            Z(I) = 1 + 2 * Y(I) + 3 * X(I) : W(I) = 1
        Next
        Z(0) += 10 : W(0) = 0
        Dim RMS = MathLib.BiPolyFitW(W, X, Y, Z, N, C, 2)
        Assert.Equal(1.0, C(0), 6) : Assert.Equal(2.0, C(1), 6) : Assert.Equal(3.0, C(2), 6)
        Assert.True(RMS < 0.000001)
        ' Unweighted, the outlier pulls the fit and leaves a residual.
        Dim RMS2 = MathLib.BiPolyFit(X, Y, Z, N, C, 2)
        Assert.NotEqual(1.0, C(0), 2)
        Assert.True(RMS2 > 0.5)
    End Sub

    <Fact>
    Public Sub MedianAndPercentileCountFromTheSmallestValue()
        ' Two values are sorted too; the median is the upper one.
        Assert.Equal(3.0, MathLib.Median(New Double() {3, 1, 0}, 2))
        ' The 75th percentile of 1 to 5 is 4. The array holds one value more than is sorted.
        Dim Index As Integer
        Assert.Equal(4.0, MathLib.PercentileValue(New Double() {5, 1, 4, 2, 3, 99}, 5, 75, Index))
    End Sub
End Class
