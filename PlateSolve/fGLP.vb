' Blurs the first loaded image with a Gaussian low-pass filter applied in the frequency domain.
' The button handler sizes a power-of-two square covering the image and builds the filter's
' frequency response with CreateGaussianFilter. It then transforms the image, multiplies the two
' pointwise, inverse-transforms, and writes the real part back before redrawing. The filter and
' image transform must use the same M so their arrays line up.
Imports System.Math
Imports ValleRa
Imports ValleRa.MathLib
Imports ValleRa.ComplexLib

Public Class fGLP

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim Radius As Double
        Dim Cdata(1, 1) As MathLib.Vect2
        ' A zero diameter is rejected because the radius divides the Gaussian exponent.
        If Not Double.TryParse(txtDiam.Text, Radius) OrElse Radius = 0 Then
            lblstatus.Text = "Invalid diameter"
            Exit Sub
        End If
        Radius = Radius / 2

        lblstatus.Text = "Creating Filter"
        Application.DoEvents()
        Dim NA, M As Integer
        Dim N1 As Integer = fMain.ImageData(0).N1
        Dim N2 As Integer = fMain.ImageData(0).N2
        NA = Max(N1, N2)
        M = GetM(NA)
        CreateGaussianFilter(M, Radius, Cdata)

        Dim FD(1, 1) As MathLib.Vect2

        lblstatus.Text = "FFT of Image"
        Application.DoEvents()

        FFTOfImage(fMain.ImageData(0), FD, M)

        lblstatus.Text = "Applying LP Filter"
        Application.DoEvents()

        ' NA is reset to the padded FFT size, so filtering covers the whole square, not just N1 by
        ' N2.
        NA = 2 ^ M
        For i As Integer = 0 To NA - 1
            For j As Integer = 0 To NA - 1
                FD(i, j) = Mult(FD(i, j), Cdata(i, j))
            Next j
        Next i

        lblstatus.Text = "Taking Inverse FFT"
        Application.DoEvents()

        CFFT2D(False, M, FD)


        ' Only the original N1 by N2 region is copied back; the padding is dropped.
        For i As Integer = 0 To N1 - 1
            For j As Integer = 0 To N2 - 1
                fMain.ImageData(0).Data(i, j) = FD(i, j).X
            Next j
        Next i

        lblstatus.Text = "Ready..."
        Application.DoEvents()
        DrawImage()

    End Sub

    Public Sub CreateGaussianFilter(ByVal M As Integer, ByVal R As Double, ByRef Cdata(,) As MathLib.Vect2)
        'Creates a gaussian LP filter in Cdata
        Dim NA As Integer = 2 ^ M
        Dim AN2 As Integer = NA * 0.5
        ReDim Cdata(NA, NA)
        Dim x As Double
        Dim y As Double
        Dim SP As Double
        Dim GrV As Double

        Dim ZZ As Double = 0

        For i As Integer = 0 To NA - 1
            ' Indices at or above NA/2 wrap to negatives, so the Gaussian is centred at index 0 as
            ' the FFT expects; with NA=8, i=6 gives x=-2.
            If i >= AN2 Then
                x = i - NA
            Else
                x = i
            End If

            For j As Integer = 0 To NA - 1
                If j >= AN2 Then
                    y = j - NA
                Else
                    y = j
                End If

                SP = (x * x + y * y)
                GrV = Exp(-SP / (2 * R * R))
                ZZ = ZZ + GrV
                Cdata(i, j).X = GrV
                Cdata(i, j).Y = 0
            Next j
        Next i

        ' Rescales the kernel so its values sum to NA*NA whatever the radius.
        For i As Integer = 0 To NA - 1
            For j As Integer = 0 To NA - 1
                Cdata(i, j).X = (NA * NA * Cdata(i, j).X) / ZZ
            Next j
        Next i

        ' A forward transform in place turns the spatial kernel into the frequency response used
        ' in Button1_Click.
        CFFT2D(True, M, Cdata)

    End Sub

End Class
