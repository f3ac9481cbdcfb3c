' Post-processes two-dimensional power spectra and four-dimensional phase arrays held on square N
' by N grids centred at index N/2. Spectra are copied, compensated against a reference spectrum by
' a capped ratio or a Wiener-style quotient, or cleared of a flat bias. Phases are read from a
' binary file and corrected by subtracting a reference. ReadBS and CompensateBSPhase walk the same
' (j, i, l, k) offsets and keep only those whose combined index stays inside the grid, so their
' arrays line up slot for slot.
Imports System.Windows.Forms

Public Class SpeckleLib
    ''' <summary>
    ''' Copies the first N by N entries, widening Single to Double. ReDim with upper bound N leaves
    ''' an extra last row and column at zero.
    ''' </summary>
    Public Shared Sub CopyPSD(ByVal N As Integer, ByVal PSD As Single(,), ByRef ToPSD As Double(,))
        Dim J As Integer, I As Integer
        ReDim ToPSD(N, N)
        For J = 0 To N - 1
            For I = 0 To N - 1
                ToPSD(J, I) = PSD(J, I)
            Next I
        Next J
    End Sub

    ''' <summary>
    ''' Same copy for Double input. ToPSD is a new array, so later changes to it do not touch PSD.
    ''' </summary>
    Public Shared Sub CopyPSD(ByVal N As Integer, ByVal PSD As Double(,), ByRef ToPSD As Double(,))
        Dim J As Integer, I As Integer
        ReDim ToPSD(N, N)
        For J = 0 To N - 1
            For I = 0 To N - 1
                ToPSD(J, I) = PSD(J, I)
            Next I
        Next J
    End Sub


    ''' <summary>
    ''' Averages the qualifying reference values in a window next to the centre into a level: rows
    ''' HalfSize-5 to +5 and columns HalfSize to +5, skipping the centre. Each target value is then
    ''' scaled by level / reference, capped at MaxEnhansement, and a zero or negative reference uses
    ''' the cap. Example with level 100 and cap 10: reference 20 gives 5, while reference 4 gives
    ''' 25, cut to 10. N / 2 is floating division rounded on assignment, so for even N the centre is
    ''' exactly N/2.
    ''' </summary>
    Public Shared Sub CompensatePS(ByVal N As Integer, ByVal TargPS(,) As Double, ByVal RefPS(,) As Double,
                                ByRef CompPS(,) As Double, ByVal MaxEnhansement As Double)
        Dim I As Integer, J As Integer, K As Integer, L As Integer
        Dim Enhansement As Double, LevelCenterSpeckles As Double
        Dim Count As Double, HalfSize As Integer
        ReDim CompPS(N, N)
        HalfSize = N / 2
        LevelCenterSpeckles = 0
        Count = 0
        For J = -5 To 5
            For I = 0 To 5
                If RefPS(J + HalfSize, I + HalfSize) > LevelCenterSpeckles _
                    And Not (J = 0 And I = 0) Then
                    LevelCenterSpeckles = LevelCenterSpeckles + RefPS(J + HalfSize, I + HalfSize)
                    Count = Count + 1
                End If
            Next I
        Next J
        LevelCenterSpeckles = LevelCenterSpeckles / Count
        For J = 0 To N - 1
            For I = 0 To N - 1
                If RefPS(J, I) > 0 Then
                    Enhansement = LevelCenterSpeckles / RefPS(J, I)
                Else
                    Enhansement = MaxEnhansement
                End If
                If Enhansement > MaxEnhansement Then Enhansement = MaxEnhansement
                CompPS(J, I) = TargPS(J, I) * Enhansement
            Next I
        Next J
    End Sub

    ''' <summary>
    ''' Uses the same level, but divides the target by RefPS * WF + level / MaxEnhansement. WF is a
    ''' cosine taper from 1 at the centre to 0 at CutOffRadius and beyond. With a positive level,
    ''' the added term keeps the divisor from reaching zero, so outside the cutoff the result is the
    ''' target times MaxEnhansement / level. Example: CutOffRadius 20 at radius 10 gives Phi = pi/4
    ''' and WF about 0.707.
    ''' </summary>
    Public Shared Sub CompensatePSWiener(ByVal N As Integer, ByVal TargPS(,) As Double, ByVal RefPS(,) As Double,
                                ByRef CompPS(,) As Double, ByVal CutOffRadius As Double, ByVal MaxEnhansement As Double)
        Dim I As Integer, J As Integer, K As Integer, L As Integer
        Dim Enhansement As Double, LevelCenterSpeckles As Double
        Dim Count As Double, HalfSize As Integer, Fcentr As Double, Phi As Double, WE As Double, Wiener As Double, WF As Double
        ReDim CompPS(N, N)
        HalfSize = N / 2
        LevelCenterSpeckles = 0
        Count = 0
        For J = -5 To 5
            For I = 0 To 5
                If RefPS(J + HalfSize, I + HalfSize) > LevelCenterSpeckles _
                    And Not (J = 0 And I = 0) Then
                    LevelCenterSpeckles = LevelCenterSpeckles + RefPS(J + HalfSize, I + HalfSize)
                    Count = Count + 1
                End If
            Next I
        Next J
        LevelCenterSpeckles = LevelCenterSpeckles / Count
        For J = 0 To N - 1
            For I = 0 To N - 1
                Fcentr = Math.Sqrt((J - HalfSize) * (J - HalfSize) + (I - HalfSize) * (I - HalfSize))
                Phi = Math.PI * Fcentr / (2 * CutOffRadius)
                If Phi <= Math.PI / 2 Then WF = Math.Cos(Phi) Else WF = 0
                WE = RefPS(J, I) * WF + LevelCenterSpeckles / MaxEnhansement
                Wiener = TargPS(J, I) / WE
                CompPS(J, I) = Wiener
            Next I
        Next J
    End Sub

    ''' <summary>
    ''' Takes the mean of PSD outside radius KSpaceRadius from the centre as a flat bias. It
    ''' subtracts this bias inside the radius, clamping negatives to 0, and zeroes everything
    ''' outside. Distances are compared squared: with N = 128 and radius 50, the point (64, 120) has
    ''' 56^2 = 3136 &gt; 2500 and counts as outside. If no point lies outside, PSD is left
    ''' unchanged.
    ''' </summary>
    Public Shared Sub RemovePhotonBias(ByVal N As Integer, ByRef PSD(,) As Double, ByVal KSpaceRadius As Double)
        Dim Total As Double, Count As Double, I As Integer, J As Integer, MidPoint As Integer
        Dim M As Integer
        M = ComplexLib.GetM(N)
        MidPoint = N / 2
        Total = 0
        Count = 0
        Dim SlashR As Double = KSpaceRadius ^ 2
        For J = 0 To N - 1
            For I = 0 To N - 1
                If ((J - MidPoint) * (J - MidPoint) + (I - MidPoint) * (I - MidPoint)) > SlashR Then
                    Total = Total + PSD(J, I)
                    Count = Count + 1
                End If
            Next I
        Next J
        If Count > 0 Then
            Total = Total / Count
            For J = 0 To N - 1
                For I = 0 To N - 1
                    If ((J - MidPoint) * (J - MidPoint) + (I - MidPoint) * (I - MidPoint)) <= SlashR Then
                        PSD(J, I) = PSD(J, I) - Total
                        If PSD(J, I) < 0 Then PSD(J, I) = 0
                    Else
                        PSD(J, I) = 0
                    End If
                Next I
            Next J
        End If
    End Sub

    ''' <summary>
    ''' Sets every point of the N by N block to the unit phasor (1, 0), meaning zero phase. ReDim
    ''' with upper bound N leaves an extra row and column that the loops do not fill.
    ''' </summary>
    Public Shared Sub InitPhasor(ByVal N As Integer, ByRef Phasor(,) As MathLib.Vect2)
        Dim I As Integer, J As Integer
        ReDim Phasor(N, N)
        For J = 0 To N - 1
            For I = 0 To N - 1
                Phasor(J, I).X = 1
                Phasor(J, I).Y = 0
            Next I
        Next J
    End Sub

    ''' <summary>
    ''' Subtracts the reference phase from the target phase slot by slot. j runs from -Kmax to Kmax
    ''' and i from 0 to Kmax, each stored offset by Kmax; l and k are stored offset by dKmax. A slot
    ''' is written only when Midpoint - (j + l) and Midpoint - (i + k) both fall in 0 to N-1, the
    ''' same test ReadBS uses, and all other slots stay 0.
    ''' </summary>
    Public Shared Sub CompensateBSPhase(ByVal N As Integer, ByVal Kmax As Integer, ByVal dKmax As Integer,
        ByVal TargBSPhase(,,,) As Double, ByVal RefBSPhase(,,,) As Double, ByRef CompBSPhase(,,,) As Double)
        Dim I As Integer, J As Integer, K As Integer, L As Integer, k1 As Integer, l1 As Integer, M As Integer, Midpoint As Integer
        ReDim CompBSPhase(2 * Kmax + 1, 2 * Kmax + 1, 2 * dKmax + 1, 2 * dKmax + 1)
        Midpoint = N / 2
        For j = -Kmax To Kmax
            For i = 0 To Kmax
                For l = -dKmax To dKmax
                    For k = -dKmax To dKmax
                        k1 = Midpoint - (j + l)
                        l1 = Midpoint - (i + k)
                        If k1 >= 0 And k1 < N And l1 >= 0 And l1 < N Then
                            CompBSPhase(j + Kmax, i + Kmax, l + dKmax, k + dKmax) = TargBSPhase(j + Kmax, i + Kmax,
                            l + dKmax, k + dKmax) - RefBSPhase(j + Kmax, i + Kmax, l + dKmax, k + dKmax)
                        End If
                    Next k
                Next l
            Next i
        Next j
    End Sub

    ''' <summary>
    ''' Reads, in order: Int32 N, then N*N Doubles of the spectrum row by row, then a Double
    ''' checksum, then Int32 Kmax and dKmax. Next comes one Single for each phase slot that passes
    ''' the in-grid test, in j, i, l, k loop order, followed by a Double phase checksum. Returns
    ''' True only when both checksums exactly equal the recomputed sums; the arrays are filled
    ''' either way.
    ''' </summary>
    Public Shared Function ReadBS(ByVal FullFileName As String,
                ByRef N As Integer, ByRef Kmax As Integer, ByRef dKmax As Integer, ByRef PS(,) As Double, ByRef Phase(,,,) As Double) As Boolean
        Dim BSReader As System.IO.BinaryReader
        Dim i As Integer, j As Integer, k As Integer, l As Integer, k1 As Integer, l1 As Integer, HalfSize As Integer
        Dim CheckSum As Double, PhaseCheckSum As Double, Check As Double, Sum As Double, Arg As Single

        ' A missing or short file throws from File.Open or a Read call; nothing here catches it,
        ' but once the file is open Close and the cursor reset still run.
        BSReader = New System.IO.BinaryReader(IO.File.Open(FullFileName, IO.FileMode.Open, IO.FileAccess.Read))
        Try
        Cursor.Current = Cursors.WaitCursor
        N = BSReader.ReadInt32()
        ReDim PS(0 To N, 0 To N)
        HalfSize = N / 2
        Sum = 0
        For j = 0 To N - 1
            For i = 0 To N - 1
                PS(j, i) = BSReader.ReadDouble()
                Sum = Sum + PS(j, i)
            Next i
        Next j
        CheckSum = BSReader.ReadDouble()
        Kmax = BSReader.ReadInt32()
        dKmax = BSReader.ReadInt32()
        ReDim Phase(0 To 2 * Kmax + 1, 0 To 2 * Kmax + 1, 0 To 2 * dKmax + 1, 0 To 2 * dKmax + 1)
        Check = 0
        For j = -Kmax To Kmax
            For i = 0 To Kmax
                For l = -dKmax To dKmax
                    For k = -dKmax To dKmax
                        k1 = HalfSize - (j + l)
                        l1 = HalfSize - (k + i)
                        If k1 >= 0 And k1 < N And l1 >= 0 And l1 < N Then
                            Arg = BSReader.ReadSingle()
                            Check = Check + Arg
                            Phase(j + Kmax, i + Kmax, l + dKmax, k + dKmax) = Arg
                        End If
                    Next k
                Next l
            Next i
        Next j
        PhaseCheckSum = BSReader.ReadDouble()
        Finally
            BSReader.Close()
            Cursor.Current = Cursors.Default
        End Try
        If PhaseCheckSum = Check And CheckSum = Sum Then ReadBS = True Else ReadBS = False
    End Function

End Class
