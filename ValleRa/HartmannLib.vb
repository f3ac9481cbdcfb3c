' Builds a triangular lattice of points with neighbour spacing H and keeps those strictly between
' radii R0 and R1. Points are built for non-negative row and column steps and mirrored across both
' axes. They are then filtered and compacted in place, so Points must be sized for the unfiltered
' count.
Imports System.Math

Public Class HartmannLib

    Public Shared Sub MakeHexPattern(ByVal R0 As Double, ByVal R1 As Double, ByVal H As Double,
    ByRef Points() As MathLib.Vect2, ByRef N As Integer, Optional ByVal ForSpider As Boolean = False)

        Dim J As Integer
        Dim Jp As Integer
        Dim Kp As Integer
        Dim K As Integer
        Dim Dist As Double
        Dim NumPts As Integer

        ' K row and column steps span 2*R1/H, enough to cover the R1 disc before filtering.
        K = Math.Ceiling(2 * R1 / H)
        For J = 0 To K
            For Jp = 0 To K Step 2
                If ForSpider And J = 0 Then
                    'No center point
                Else
                    ' Odd rows are offset by half a spacing. For example, H=2, J=1 and Jp=0 give
                    ' Kp=1 and the point (1, 1.732), which lies exactly H from the origin.
                    If J Mod 2 = 0 Then
                        Kp = Jp
                    Else
                        Kp = Jp + 1
                    End If
                    If ForSpider And Kp = 0 Then
                        ' No center column
                    Else
                        Points(NumPts).X = H * Kp / 2
                        Points(NumPts).Y = Sqrt(0.75) * H * J
                        NumPts += 1
                        ' Mirror copies are added only off the axes, so points on X=0 or Y=0
                        ' appear once; ForSpider drops those axis points altogether.
                        If Not Kp = 0 Then
                            Points(NumPts).X = -H * Kp / 2
                            Points(NumPts).Y = Sqrt(0.75) * H * J
                            NumPts += 1
                        End If
                        If Not J = 0 Then
                            Points(NumPts).X = H * Kp / 2
                            Points(NumPts).Y = -Sqrt(0.75) * H * J
                            NumPts += 1
                            If Not Kp = 0 Then
                                Points(NumPts).X = -H * Kp / 2
                                Points(NumPts).Y = -Sqrt(0.75) * H * J
                                NumPts += 1
                            End If
                        End If
                    End If
                End If
            Next
        Next
        'remove hexagons beyond R1

        Dim L As Integer
        N = NumPts
        NumPts = 0
        For L = 0 To N - 1
            Dist = Math.Sqrt(Points(L).X ^ 2 + Points(L).Y ^ 2)
            ' Points exactly on R0 or R1 are dropped.
            If Dist < R1 And Dist > R0 Then
                Points(NumPts) = Points(L)
                NumPts += 1
            End If
        Next
        N = NumPts

    End Sub

End Class
