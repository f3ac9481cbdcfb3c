' Fits a smooth two-dimensional polynomial background to an image and renders it into BG.
' MakeBGModel takes medians on a grid, builds normal equations from BiPolyTerm values and passes
' them to MatrixInversion. It then evaluates the polynomial at every pixel. BiPolyTerm and
' BiPolyIndex share one mapping from a flat term index to exponents.
Option Explicit On

Imports ValleRa.MathLib

Module mWorkInProgress


    Public Sub MakeBGModel(ByVal Im As ValleRa.ImageLib.ImageType, ByRef BG As ValleRa.ImageLib.ImageType, ByVal Order As Integer)
        ' first pass 
        Dim N1, N2, GS1, GS2 As Integer
        Dim i, j, k, u, v, ib, jb As Integer
        Dim X(1000), Bv, x0, y0, xb, yb As Double
        Dim A(,), b() As Double
        Dim NumTerms As Integer
        ' For Order 2 this gives 6 terms: 1, X, Y, X^2, XY, Y^2.
        NumTerms = (Order + 1) * (Order + 2) / 2
        ReDim A(0 To NumTerms, 0 To NumTerms)
        ReDim b(0 To NumTerms)
        N1 = Im.N1
        N2 = Im.N2

        ' Spacing of about one fortieth of each dimension, at least one pixel.
        GS1 = N1 / 40
        GS2 = N2 / 40
        If GS1 < 1 Then GS1 = 1
        If GS2 < 1 Then GS2 = 1
        For i = 0 To N1 - 1 Step GS1
            For j = 0 To N2 - 1 Step GS2
                k = 0
                x0 = 0 : y0 = 0
                ' Every second pixel within 30 gives at most 31 by 31 = 961 samples, which fits in
                ' X, and the centre is always in range, so k is at least 1.
                For u = -30 To +30 Step +2
                    ib = i + u
                    If ib >= 0 And ib < N1 Then
                        For v = -30 To +30 Step +2
                            jb = j + v
                            If jb >= 0 And jb < N2 Then
                                X(k) = Im.Data(ib, jb)
                                k = k + 1
                                x0 += ib
                                y0 += jb
                            End If
                        Next v
                    End If
                Next u
                Bv = Median(X, k)
                ' Scaling by image size keeps coordinates near 0 to 1, as in the rendering loop.
                xb = x0 / k / N1
                yb = y0 / k / N2
                For u = 0 To NumTerms - 1
                    For v = 0 To NumTerms - 1
                        A(u + 1, v + 1) += BiPolyTerm(u, xb, yb) * BiPolyTerm(v, xb, yb)
                    Next v
                    b(u + 1) += BiPolyTerm(u, xb, yb) * Bv
                Next u
            Next j
        Next i

        ' A and b are filled from index 1, so the coefficients are read from b and shifted down to
        ' start at 0.
        MatrixInversion(A, b, NumTerms)

        For i = 0 To NumTerms - 1
            b(i) = b(i + 1)
        Next i
        For u = 0 To NumTerms - 1
            fMain.Put(u & "  " & Math.Round(b(u), 6))
        Next u


        BG.N1 = N1 : BG.N2 = N2
        ReDim BG.Data(0 To N1 - 1, 0 To N2 - 1)
        GS1 = 1 : If N1 > 2000 Then GS1 = 5
        If N1 > 1000 Then GS1 = 3
        For i = 0 To N1 - 1 Step 1
            xb = i / N1
            For j = 0 To N2 - 1 Step 1
                yb = j / N2
                Bv = 0
                For u = 0 To NumTerms - 1
                    Bv += b(u) * BiPolyTerm(u, xb, yb)
                Next u
                BG.Data(i, j) = Bv
            Next j
        Next i

    End Sub


    Public Function BiPolyIndex(ByVal k As Integer, ByRef i As Integer, ByRef j As Integer) As Integer
        Dim N As Integer, k0 As Integer
        ' Finds the smallest degree N whose last index reaches k. For example, k=4 stops at N=2,
        ' k0=5, giving i=1, j=1 (X*Y).
        While k0 < k
            N += 1 : k0 = (N + 1) * (N + 2) / 2 - 1
        End While
        i = k0 - k
        j = N - i
        Return N
    End Function
    Public Function BiPolyTerm(ByVal k As Integer, ByVal X As Double, ByVal Y As Double) As Double
        Dim N As Integer, k0 As Integer
        While k0 < k
            N += 1 : k0 = (N + 1) * (N + 2) / 2 - 1
        End While
        Dim i As Integer = k0 - k
        Dim j As Integer = N - i
        Return X ^ i * Y ^ j
    End Function

End Module
