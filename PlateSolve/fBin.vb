' Reduces the main image's resolution by averaging square blocks of pixels. The button handler
' checks the bin size typed by the user, bins the first image in place through BinImage, then
' redraws it.
Imports ValleRa.ImageLib

Public Class fBin

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim N As Integer

        ' A bin size below one would fail in BinImage, so it is not accepted here.
        If Not Integer.TryParse(txtBinning.Text, N) OrElse N < 1 Then
            MsgBox("Bin size must be a whole number of at least 1.")
            Exit Sub
        End If
        ' BinImage takes the image ByRef, so ImageData(0) holds the smaller image before DrawImage
        ' runs.
        BinImage(fMain.ImageData(0), N)
        DrawImage()
    End Sub

    Sub BinImage(ByRef Im As ImageType, ByVal Bin As Integer)
        Dim N1 As Integer, N2 As Integer, i As Integer, M1 As Integer, M2 As Integer, j As Integer
        Dim Temp As Double, k As Integer, m As Integer, mdat(,) As Double

        ReDim mdat(1, 1)

        N1 = Im.N1
        N2 = Im.N2
        ' Integer division drops any partial block at the edge: with N1=10 and Bin=3, M1=3, so
        ' indices 0 to 8 are averaged and index 9 is discarded.
        M1 = N1 \ Bin
        If M1 * Bin > N1 Then M1 -= 1
        M2 = N2 \ Bin
        If M2 * Bin > N2 Then M2 -= 1
        ReDim mdat(M1, M2)
        For i = 0 To M1 - 1
            For j = 0 To M2 - 1
                Temp = 0
                For k = 0 To Bin - 1
                    For m = 0 To Bin - 1
                        Temp += Im.Data(i * Bin + k, j * Bin + m)
                    Next
                Next
                ' Dividing the block sum by Bin squared gives the block mean, so values keep the
                ' original scale.
                Temp /= Bin * Bin
                mdat(i, j) = Temp
            Next
        Next

        ' ReDim without Preserve clears Data, which is why the averages are built in mdat first
        ' and copied back afterwards.
        ReDim Im.Data(M1, M2)
        Im.N1 = M1
        Im.N2 = M2

        For i = 0 To M1 - 1
            For j = 0 To M2 - 1
                Im.Data(i, j) = mdat(i, j)
            Next
        Next
    End Sub
End Class
