' Computes the power spectrum of the current image, reduces it to a Gaussian-weighted radial
' profile listed in ListBox1, and overwrites the image with a transformed magnitude; Button1_Click
' clears the list, runs ProcessImage on the current image ByRef, then redraws.
Imports System
Imports System.Math
Imports ValleRa
Imports ValleRa.MathLib
Imports ValleRa.ComplexLib


Public Class fFFTAlign

    Dim Power(1000) As Double

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        If fMain.ImageNum < 0 Then Exit Sub
        ListBox1.Items.Clear()
        ProcessImage(fMain.ImageData(fMain.ImageNum))
        DrawImage()
    End Sub

    Private Sub ProcessImage(ByRef Im As ImageLib.ImageType)
        Dim N As Integer
        Dim Mid As Double
        Dim S As Double

        put("N1,N2 = " & Im.N1 & "  " & Im.N2)

        Dim N1 As Integer = Im.N1
        Dim N2 As Integer = Im.N2

        Dim M1 As Integer = Math.Max(N1, N2)
        Dim MM As Integer = GetM(M1)
        N = 2 ^ MM
        Mid = N / 2
        put("N,M = " & N & "  " & MM)

        ' Bounds are inclusive, so these arrays are (N+1) by (N+1); cells past N1-1 and N2-1 stay
        ' zero.
        Dim Z(N, N) As Vect2
        Dim Ans(N, N) As Double
        Dim XX As Double


        Dim M1Init As Double
        Dim Si(Mid) As Double
        Dim D(Mid) As Double

        For I = 0 To N1 - 1
            For J = 0 To N2 - 1
                Z(I, J).X = Im.Data(I, J)
                Z(I, J).Y = 0

            Next
        Next
        CFFT2D(True, MM, Z)

        For I = 0 To N - 1
            For J = 0 To N - 1
                Ans(I, J) = (Z(I, J).X) ^ 2 + Z(I, J).Y ^ 2
            Next
        Next

        ' FFT approach
        For J = 1 To Mid - 1
            For K = 1 To Mid - 1
                For M = 1 To Mid - 1
                    S = Abs(Sqrt(J ^ 2 + K ^ 2) - M)
                    ' For J=3, K=4 the radius is 5, so the weight is 1 for M=5, about 0.37 for M=4
                    ' or 6, and about 0.02 for M=3.
                    XX = Exp(-S ^ 2)
                    D(M) = D(M) + 2 * XX
                    ' Each weight covers two samples, (J,K) and (N-J,K), which is why D gets 2*XX
                    ' and the division below gives a weighted mean.
                    Si(M) = Si(M) + XX * (Ans(J, K) + Ans(N - J, K))

                Next
            Next
        Next

        For I = 1 To Mid - 1
            Si(I) = Si(I) / D(I)
        Next

        M1Init = 0
        For I = 1 To Math.Min(10, CInt(Mid) - 1)
            M1Init = M1Init + Si(I)
        Next
        Dim Sum As Double = 0
        For I = 41 To Math.Min(50, CInt(Mid) - 1)
            Sum = Sum + Si(I)
        Next

        ' When Mid is 41 or less the second loop is empty, Sum stays 0 and the Double division
        ' yields Infinity or NaN.
        Dim Ratio As Double = M1Init / Sum

        put("Ratio = " & Math.Round(Ratio, 6))

        ' Si has Mid+1 entries, so this loop stops at Mid-1 when N is under 200.
        For I = 1 To Math.Min(100, CInt(Mid) - 1)
            put(I & "   " & Math.Round(Math.Log10(Si(I)), 5))
        Next

        ReOrder(MM, Z)
        For I = 0 To N1 - 1
            For J = 0 To N2 - 1
                ' Only the original N1 by N2 region is written back into the caller's image.
                Im.Data(I, J) = Sqrt(Z(I, J).X ^ 2 + Z(I, J).Y ^ 2)

            Next
        Next

    End Sub

    Private Sub put(S As String)

        ListBox1.Items.Add(S)

    End Sub


End Class
