Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A value type: assignment copies all four fields, so changing a copy leaves the original
    ''' unchanged, and a new instance starts with every field at zero.
    ''' </summary>
    Public Structure LuckyType
        Dim MaxVal As Single
        Dim SeqNum As Integer
        Dim imax As Integer
        Dim jmax As Integer
    End Structure

    ''' <summary>
    ''' Lucky imaging of the loaded cube: the planes are ranked by their peak pixel, and the best
    ''' tenth of them (at least one) are shifted so that their peaks lie on the peak of the best
    ''' plane and averaged. The result replaces the displayed plane in ImageData(0).Data.
    ''' </summary>
    Public Sub LuckyImaging()
        Dim N1, N2, N3, NumBest, I, J, K, DI, DJ As Integer
        Dim Pix As Single
        N1 = ImageData(0).N1
        N2 = ImageData(0).N2
        N3 = ImageData(0).N3
        Dim Lucky(N3) As LuckyType
        Dim Sum(N1 - 1, N2 - 1) As Single

        For K = 0 To N3 - 1
            Lucky(K).SeqNum = K
            Lucky(K).MaxVal = -1.0E+30
            For I = 0 To N1 - 1
                For J = 0 To N2 - 1
                    Pix = ImageData(0).DataMP(I, J, K)
                    If Pix > Lucky(K).MaxVal Then
                        Lucky(K).MaxVal = Pix
                        Lucky(K).imax = I
                        Lucky(K).jmax = J
                    End If
                Next
            Next
        Next
        SortLucky(Lucky, N3)

        NumBest = Math.Max(1, N3 \ 10)
        For K = 0 To NumBest - 1
            ' Pixel (I, J) of the sum takes pixel (I + DI, J + DJ) of the plane; pixels shifted in
            ' from outside the frame add nothing.
            DI = Lucky(K).imax - Lucky(0).imax
            DJ = Lucky(K).jmax - Lucky(0).jmax
            For I = Math.Max(0, -DI) To Math.Min(N1, N1 - DI) - 1
                For J = Math.Max(0, -DJ) To Math.Min(N2, N2 - DJ) - 1
                    Sum(I, J) += ImageData(0).DataMP(I + DI, J + DJ, Lucky(K).SeqNum) / NumBest
                Next
            Next
        Next

        ' GetHistogramAuto also sets DataMin and DataMax from the new data.
        ImageData(0).Data = Sum
        Put("Lucky image: best " & NumBest & " of " & N3 & " planes")
        GetHistogramAuto(ImageData(0))
        SetAutoLevels(ImageData(0), 1, 20)
        DrawImage()
    End Sub

End Class
