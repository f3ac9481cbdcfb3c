Imports ValleRa.MathLib
Imports ValleRa.ImageLib

Public Class ComplexLib

    ''' <summary>
    ''' Shared event, so handlers attach with AddHandler on the class. The argument is a progress
    ''' fraction converted to text.
    ''' </summary>
    Public Shared Event FFTInProgress(S As String)

    Public Shared Function Make(R As Double, I As Double) As Vect2
        Make.X = R
        Make.Y = I
    End Function

    Public Shared Function Mult(A As Vect2, B As Vect2) As Vect2
        Mult.X = A.X * B.X - A.Y * B.Y
        Mult.Y = A.X * B.Y + A.Y * B.X
    End Function

    Public Shared Function Add(A As Vect2, B As Vect2) As Vect2
        Add.X = A.X + B.X
        Add.Y = A.Y + B.Y
    End Function
    Public Shared Function Subtract(A As Vect2, B As Vect2) As Vect2
        Subtract.X = A.X - B.X
        Subtract.Y = A.Y - B.Y
    End Function


    Public Shared Function Conjugate(A As Vect2) As Vect2
        Conjugate.X = A.X
        Conjugate.Y = -A.Y
    End Function
    Public Shared Function CMag(A As Vect2) As Double
        CMag = Math.Sqrt(A.X * A.X + A.Y * A.Y)
    End Function
    Public Shared Function CMag2(A As Vect2) As Double
        CMag2 = A.X * A.X + A.Y * A.Y
    End Function
    ''' <summary>
    ''' A zero input returns 1e99 + 0i instead of dividing by zero.
    ''' </summary>
    Public Shared Function CInv(A As Vect2) As Vect2
        Dim ModSq As Double
        ModSq = A.X * A.X + A.Y * A.Y
        If ModSq > 0 Then
            CInv.X = A.X / ModSq
            CInv.Y = -A.Y / ModSq
        Else
            CInv.X = 1.0E+99
            CInv.Y = 0
        End If
    End Function


    ''' <summary>
    ''' Gauss-Jordan elimination with full pivoting, done in place on indices 1 to N. The index
    ''' arrays limit N to 500. On a zero pivot the elimination carries on with a huge reciprocal and
    ''' the function returns False. Callers must check the result before using Am and Bm.
    ''' </summary>
    Public Shared Function ComplexMatrixInversion(ByRef Am(,) As Vect2, ByRef Bm() As Vect2, ByVal N As Integer) As Boolean
        'Am as Complex 2d array, the matrix to be inverted
        '            Bm as Complex array, if the identity vector, then Bm will have terms   x[i]  satisfying
        '               Am[i,1]x[1]+Am[i,2]x[2]+...+Am[i,n]x[n]=b[i]
        '
        '      The function returns the inverse matrix in Am (Am[i,j]) and the solution vector in Bm
        Dim I As Integer, J As Integer, K As Integer, L As Integer, Irow As Integer = Nothing, Icolumn As Integer = Nothing
        Dim Dum As Double, Temp As Double
        Dim Pivinv As Vect2, Dume As Vect2, Temp2 As Vect2
        Dim Indxc(500) As Integer, Indxr(500) As Integer, Ipiv(500) As Integer 'Ipiv is the identifyer for solution vect
        Dim Sing As Boolean = False
        For I = 1 To N
            Ipiv(I) = 0
        Next I

        For I = 1 To N
            Dum = 0
            For J = 1 To N                               'Search for unused rows and columns for pivot
                If Ipiv(J) <> 1 Then
                    For K = 1 To N
                        If Ipiv(K) = 0 Then
                            Temp = CMag(Am(J, K))
                            ' Using >= with Dum starting at 0 means some unused entry is always
                            ' chosen, even when every candidate is zero, so Irow and Icolumn are
                            ' always set.
                            If Temp >= Dum Then         'Are we bigger than last time?
                                Dum = Temp
                                Irow = J
                                Icolumn = K
                            End If
                        End If
                    Next K
                End If
            Next J
            Ipiv(Icolumn) = Ipiv(Icolumn) + 1            'Mark the column as being used as the pivot column
            ' The swap puts the pivot on the diagonal at (Icolumn, Icolumn). Bm is swapped along
            ' with it so its entries stay paired with their rows.
            If Irow <> Icolumn Then                      'Swap the pivot row and the row with the ID of the pivot col
                For L = 1 To N
                    Dume = Am(Irow, L)
                    Am(Irow, L) = Am(Icolumn, L)
                    Am(Icolumn, L) = Dume
                Next L
                Dume = Bm(Irow)
                Bm(Irow) = Bm(Icolumn)
                Bm(Icolumn) = Dume
            End If
            Indxr(I) = Irow                      'Keep track of the column and row indicies
            Indxc(I) = Icolumn                   'This so that we can undo it after the inversion
            ' is complete

            If CMag(Am(Icolumn, Icolumn)) > 0 Then
                Pivinv = CInv(Am(Icolumn, Icolumn))   'Divide row by pivot
            Else
                Sing = True
                Pivinv.X = 1.0E+99 'Arbitary
            End If

            ' Setting the pivot to 1 before the row is scaled leaves Pivinv in that slot. This
            ' builds the inverse in place of the original column.
            Am(Icolumn, Icolumn).X = 1
            Am(Icolumn, Icolumn).Y = 0
            For L = 1 To N
                Am(Icolumn, L) = Mult(Am(Icolumn, L), Pivinv)
            Next L
            Bm(Icolumn) = Mult(Bm(Icolumn), Pivinv)             'For the solution vector
            For L = 1 To N                                      'Subtract row from others s.t.
                If L <> Icolumn Then                            ' diagonals are 1 and the rest 0
                    ' Clearing this entry before the row update leaves -Dume*Pivinv in it, which
                    ' is the matching entry of the inverse.
                    Dume = Am(L, Icolumn)
                    Am(L, Icolumn).X = 0
                    Am(L, Icolumn).Y = 0
                    For K = 1 To N
                        Am(L, K) = Subtract(Am(L, K), Mult(Am(Icolumn, K), Dume))
                    Next K
                    Bm(L) = Subtract(Bm(L), Mult(Bm(Icolumn), Dume))            'For solution vector.
                End If
            Next L
            ' So we have solutions in Bm
            ' Am contains residual matrix. Now we have to get an original inverse.
        Next I
        ' The row swaps made during elimination appear as column swaps in the inverse, so they are
        ' undone in reverse order. Bm needs no swap back because its entries are already indexed
        ' by column.
        For K = N To 1 Step -1
            If Indxc(K) <> Indxr(K) Then                'if the pivot col was not in order then
                For J = 1 To N                          'swap the columns
                    Dume = Am(J, Indxc(K))
                    Am(J, Indxc(K)) = Am(J, Indxr(K))
                    Am(J, Indxr(K)) = Dume
                Next J
            End If
        Next K
        ComplexMatrixInversion = Not Sing
    End Function
    ''' <summary>
    ''' Indices run from 1 to N. C must be a different array from A and B, because each C(I, J) is
    ''' cleared before the sum that reads A and B.
    ''' </summary>
    Public Shared Sub CMatrixTimesMatrix(A(,) As Vect2, B(,) As Vect2, ByRef C(,) As Vect2, ByVal N As Integer)
        Dim I As Integer, J As Integer, K As Integer
        For I = 1 To N
            For J = 1 To N
                C(I, J).X = 0
                C(I, J).Y = 0
                For K = 1 To N
                    C(I, J) = Add(C(I, J), Mult(A(I, K), B(K, J)))
                Next K
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' Indices run from 1 to N. C must be a different array from B, because C(J) is cleared before
    ''' the sum that reads B.
    ''' </summary>
    Public Shared Sub CMatrixTimesVector(A(,) As Vect2, B() As Vect2, ByRef C() As Vect2, ByVal N As Integer)
        Dim J As Integer, K As Integer
        For J = 1 To N
            C(J).X = 0
            C(J).Y = 0
            For K = 1 To N
                C(J) = Add(C(J), Mult(A(J, K), B(K)))
            Next K
        Next J
    End Sub

    ''' <summary>
    ''' In-place radix-2 FFT of the first 2^M entries of Data, indexed from 0. The forward direction
    ''' uses exp(-i...) twiddles and divides every result by 2^M. The inverse is unscaled, so a
    ''' forward call followed by an inverse call returns the input.
    ''' </summary>
    Public Shared Sub CFFT(ForwardDir As Boolean, M As Integer, ByRef Data() As Vect2)
        Dim Nd2 As Long, N As Long, I As Long, R As Long, S As Long, K As Long
        Dim Le As Long, Le1 As Long, J As Long, Ip As Long
        Dim UR As Double, UI As Double, SR As Double, SI As Double
        Dim TR As Double, TI As Double, Kh As Double = Nothing
        Dim TEMP As Vect2
        Nd2 = Math.Pow(2, M)
        ' Bit-reversal reordering. J starts at 0 and tracks the bit-reversed value of I, and only
        ' pairs with I < J are swapped, so each pair moves once. For M=3, entry 1 (001) trades
        ' places with entry 4 (100). The last index reverses to itself, so the loop stops one
        ' short of it.
        For I = 0 To Nd2 - 2
            If (I < J) Then
                TEMP = Data(I)
                Data(I) = Data(J)
                Data(J) = TEMP
            End If
            K = Nd2 / 2
            While (K <= J)
                J = J - K
                K = K / 2
            End While
            J = J + K
        Next
        ' SR, SI is the twiddle step for the next stage. It starts at -1, an angle of pi, and each
        ' stage halves the angle with the half-angle formulas, so the steps are pi/2, then pi/4,
        ' and so on. The sign given to SI picks the transform direction.
        SR = -1.0
        SI = 0.0
        Le = 1
        For I = 1 To M
            Le1 = Le
            Le = 2 * Le
            UR = 1.0
            UI = 0.0
            For J = 0 To Le1 - 1
                R = J
                While (R <= Nd2 - 1)
                    Ip = R + Le1
                    TR = UR * Data(Ip).X - UI * Data(Ip).Y
                    TI = UR * Data(Ip).Y + UI * Data(Ip).X
                    Data(Ip).X = Data(R).X - TR
                    Data(Ip).Y = Data(R).Y - TI
                    Data(R).X = Data(R).X + TR
                    Data(R).Y = Data(R).Y + TI
                    R = R + Le
                End While
                Kh = UR * SR - UI * SI
                UI = UR * SI + UI * SR
                UR = Kh
            Next
            SI = Math.Sqrt((1.0 - SR) / 2.0)
            If (ForwardDir) Then
                SI = -SI
            End If
            SR = Math.Sqrt((1.0 + SR) / 2.0)
        Next
        ' Only the forward pass is scaled. A constant input of 1 therefore gives 1 at index 0 and
        ' 0 everywhere else.
        If (ForwardDir) Then
            For I = 0 To Nd2 - 1
                Data(I).X = Data(I).X / Nd2
                Data(I).Y = Data(I).Y / Nd2
            Next
        End If
    End Sub
    ''' <summary>
    ''' Transforms each column (first index), then each row, of Cdata in place. The scratch row
    ''' holds 10001 entries, so M must not exceed 13. Progress runs from 0 to 0.5 over the columns
    ''' and from 0.5 to 1 over the rows, then 1 is sent at the end.
    ''' </summary>
    Public Shared Sub CFFT2D(ForwardDir As Boolean, M As Integer, ByRef Cdata(,) As Vect2)
        Dim Xi As Integer, Yi As Integer, N As Integer
        Dim tCData(10000) As Vect2

        N = Math.Pow(2, M)
        For Xi = 0 To N - 1
            If (Xi Mod 8 = 0) Then RaiseEvent FFTInProgress(Xi / (2 * N))
            For Yi = 0 To N - 1
                tCData(Yi) = Cdata(Yi, Xi)
            Next Yi
            CFFT(ForwardDir, M, tCData)
            For Yi = 0 To N - 1
                Cdata(Yi, Xi) = tCData(Yi)
            Next Yi
        Next Xi

        For Yi = 0 To N - 1
            If (Yi Mod 8 = 0) Then RaiseEvent FFTInProgress((N + Yi) / (2 * N))
            For Xi = 0 To N - 1
                tCData(Xi) = Cdata(Yi, Xi)
            Next Xi
            CFFT(ForwardDir, M, tCData)
            For Xi = 0 To N - 1
                Cdata(Yi, Xi) = tCData(Xi)
            Next Xi
        Next Yi
        RaiseEvent FFTInProgress(1)
    End Sub

    ''' <summary>
    ''' Swaps the two halves along each dimension, moving index 0 to the centre at N/2. For even N
    ''' the swap is its own inverse. Cdata must be at least N by N.
    ''' </summary>
    Public Shared Sub ReOrder(M As Integer, ByRef Cdata(,) As Vect2)
        Dim I As Integer, J As Integer, N As Integer, Nd2 As Integer
        Dim Temp As Vect2
        N = Math.Pow(2, M)
        Nd2 = N / 2
        For I = 0 To Nd2 - 1
            For J = 0 To N - 1
                Temp = Cdata(I, J)
                Cdata(I, J) = Cdata(I + Nd2, J)
                Cdata(I + Nd2, J) = Temp
            Next J
        Next I
        For J = 0 To Nd2 - 1
            For I = 0 To N - 1
                Temp = Cdata(I, J)
                Cdata(I, J) = Cdata(I, J + Nd2)
                Cdata(I, J + Nd2) = Temp
            Next I
        Next J
    End Sub
    Public Shared Sub ReOrder(M As Integer, ByRef Data(,) As Double)
        Dim I As Integer, J As Integer, N As Integer, Nd2 As Integer
        Dim Temp As Double
        N = Math.Pow(2, M)
        Nd2 = N / 2
        For I = 0 To Nd2 - 1
            For J = 0 To N - 1
                Temp = Data(I, J)
                Data(I, J) = Data(I + Nd2, J)
                Data(I + Nd2, J) = Temp
            Next J
        Next I
        For J = 0 To Nd2 - 1
            For I = 0 To N - 1
                Temp = Data(I, J)
                Data(I, J) = Data(I, J + Nd2)
                Data(I, J + Nd2) = Temp
            Next I
        Next J
    End Sub
    ''' <summary>
    ''' Returns 1 across the annulus from RCO + Fwhm to Rap - Fwhm, with a Gaussian falloff on both
    ''' sides. At 1.1774 Sigma, exp(-d^2/(2 Sigma^2)) reaches 0.5, so the value is exactly 0.5 at R
    ''' = RCO and at R = Rap. With Sigma = 0 the exponent is minus infinity, the result is 0 and the
    ''' edges are hard.
    ''' </summary>
    Public Shared Function Apodize(R As Double, RCO As Double, Rap As Double, Sigma As Double) As Double
        'apodizes a circle whose ragios is RCO or Rap
        'outside of that, it gaussian decays with Sigma
        Dim Fwhm As Double, Start As Double, Stop1 As Double, Delta As Double

        Fwhm = 1.1774 * Sigma 'Width of gaussian at half amplitude
        Start = RCO + Fwhm
        Stop1 = Rap - Fwhm 'Start of gaussian

        If R >= Start And R <= Stop1 Then
            Apodize = 1
        Else
            ' When the annulus is narrower than 2 Fwhm, both tests can hold and the distance to
            ' the outer edge wins.
            If R < Start Then Delta = Start - R
            If R > Stop1 Then Delta = R - Stop1
            Apodize = Math.Exp(-Math.Pow(Delta, 2) / (2 * Math.Pow(Sigma, 2)))
        End If
    End Function

    ''' <summary>
    ''' Same profile for a filled circle: 1 up to Rap - 1.1774 Sigma, and 0.5 at R = Rap.
    ''' </summary>
    Public Shared Function ApodizeCircle(R As Double, Rap As Double, Sigma As Double) As Double
        'apodizes a circle whose ragios is Rap
        'outside of that, it gaussian decays with Sigma
        Dim Fwhm As Double, Start As Double, Delta As Double

        Fwhm = 1.1774 * Sigma 'Width of gaussian at half amplitude
        Start = Rap - Fwhm 'Start of gaussian

        If R <= Start Then
            ApodizeCircle = 1
        Else
            Delta = R - Start
            ApodizeCircle = Math.Exp(-Math.Pow(Delta, 2) / (2 * Math.Pow(Sigma, 2)))
        End If
    End Function

    ''' <summary>
    ''' This function takes a 2D array of doubles and makes it ready for a 2D FFT
    ''' </summary>
    ''' <param name="Data"> 2D array of doubles</param>
    ''' <param name="Cdata"> pass CData in as nothing. It will be filled with complex doubles</param>
    ''' <param name="Px"> X dimension of Data</param>
    ''' <param name="Py"> Y Dimension of Data</param>
    ''' <param name="M"> 2^M is the Dimension That ValleRa will operate on</param>
    Public Shared Sub FFTOf2DArray(Data(,) As Double, ByRef Cdata(,) As Vect2, Px As Integer, Py As Integer, ByRef M As Integer)
        ' Zero-pads the data to the next power of two. ReDim gives N + 1 entries per side, all
        ' zero, and only indices 0 to N - 1 are filled and transformed. Data is read as Data(X, Y)
        ' for X below Px and Y below Py.
        Dim N As Integer, X As Integer, Y As Integer
        N = Math.Max(Px, Py)
        M = GetM(N)
        N = Math.Pow(2, M)
        ReDim Cdata(N, N)

        For X = 0 To N - 1
            For Y = 0 To N - 1
                If X < Px And Y < Py Then
                    Cdata(X, Y).X = Data(X, Y)
                    Cdata(X, Y).Y = 0
                End If
            Next Y
        Next X

        CFFT2D(True, M, Cdata)

    End Sub

    Public Shared Sub FFTOfImage(ByRef Im As ImageType, ByRef Cdata(,) As Vect2, ByRef M As Integer)
        Dim IPx As Integer, IPy As Integer, N As Integer, X As Integer
        Dim Y As Integer
        IPx = Im.N1
        IPy = Im.N2
        N = Math.Max(IPx, IPy)
        M = GetM(N)
        N = Math.Pow(2, M)
        ReDim Cdata(N, N)
        For X = 0 To N - 1
            For Y = 0 To N - 1
                If X < IPx And Y < IPy Then
                    Cdata(X, Y).X = Im.Data(X, Y)
                    Cdata(X, Y).Y = 0
                End If
            Next Y
        Next X
        CFFT2D(True, M, Cdata)

    End Sub

    Public Shared Sub ImageFromCdata(ByRef Cdata(,) As Vect2, ByRef Im As ImageType, M As Integer)
        Dim Mag(,) As Double, N As Integer, I As Integer, J As Integer
        N = Math.Pow(2, M)
        ReDim Mag(N, N)
        Im.N1 = N
        Im.N2 = N
        ReDim Im.Data(N, N)
        Magnitude(M, Cdata, Mag)
        For I = 0 To N - 1
            For J = 0 To N - 1
                Im.Data(I, J) = Mag(I, J)
            Next J
        Next I
        AddImageInfo(Im, True)
    End Sub

    Public Shared Sub MakeComplex(N As Integer, ByRef Mag(,) As Double, ByRef Phase(,) As Double, ByRef Cdata(,) As Vect2)
        Dim I As Integer, J As Integer
        For I = 0 To N - 1
            For J = 0 To N - 1
                Cdata(I, J).X = Mag(I, J) * Math.Cos(Phase(I, J))
                Cdata(I, J).Y = Mag(I, J) * Math.Sin(Phase(I, J))
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' The field comes from MakeApertureFromZernikes with Sigma fixed at 1. After the forward
    ''' transform, ReOrder moves the zero frequency to the centre. The PSF is then divided by its
    ''' total so that it sums to 1.
    ''' </summary>
    Public Shared Sub MakePSFfromZernikes(Rap As Double, RCO As Double, Z() As Double, NumZ As Integer, M As Integer, ByRef PSF(,) As Double)
        Dim CData(1, 1) As Vect2, N As Integer, I As Integer, J As Integer, RMS As Double
        N = Math.Pow(2, M)
        MakeApertureFromZernikes(Rap, RCO, 1.0, Z, NumZ, M, CData)
        CFFT2D(True, M, CData)
        ReOrder(M, CData)
        Intensity(M, CData, PSF)
        ' RMS accumulates the plain sum of the intensity. An all-zero field makes the division
        ' give NaN.
        For I = 0 To N - 1
            For J = 0 To N - 1
                RMS = RMS + PSF(I, J)
            Next J
        Next I
        For I = 0 To N - 1
            For J = 0 To N - 1
                PSF(I, J) = PSF(I, J) / RMS
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' Visits the whole N by N grid for every subaperture. It also scales the amplitude by ASubAp,
    ''' which AddSubApFromPhase does not.
    ''' </summary>
    Public Shared Sub MakeSubAperturesFromPhaseOld(Rap As Double, RSubAp As Double, Nap As Integer, Sigma As Double, M As Integer, Phase(,) As Double, ByRef CData(,) As Vect2, Optional Xtilt As Double = 0, Optional Ytilt As Double = 0)
        'Make a complex DFT of subapertures arrangien in a circle of radius Rap
        'and containing Nap, filled and apodized with an amplitude of ASubAp
        Dim N As Integer, XSubAp As Double, YSubAp As Double, I As Integer
        Dim J As Integer, K As Integer, X As Double, Y As Double, R As Double, Z As Double
        Dim Phi As Double, Tilt As Double, RapCir As Double, ASubAp As Double
        N = Math.Pow(2, M) 'Dimiensio o a side of the square image
        ReDim CData(N - 1, N - 1)
        Dim RSubApod As Integer = RSubAp + 5 * Sigma 'Increase the diameter of the subaperture slightly so it is filled
        RapCir = Rap - RSubAp 'Radious of the circle where the subapertures are located
        ASubAp = Math.Sqrt(1100.0) * Math.Pow(N / 256, 2) * (625.0 / Math.Pow(Rap, 2)) 'Amplitude of the aberature
        For I = 0 To Nap - 1
            'Arrange the subapertures in a circle of radius Rap
            Phi = I * 2 * Math.PI / Nap 'position of the subaperture
            XSubAp = RapCir * Math.Cos(Phi)
            YSubAp = RapCir * Math.Sin(Phi)
            For J = 0 To N - 1
                X = J - N / 2
                For K = 0 To N - 1
                    Y = K - N / 2
                    R = Math.Sqrt((XSubAp - X) ^ 2 + (YSubAp - Y) ^ 2) 'Distance of the pixel from center of sub
                    If R <= RSubApod Then
                        'Make subap filled and apodized
                        'We add contributions from overlapping subapertures
                        Z = ASubAp * ApodizeCircle(R, RSubAp, Sigma)
                        'Add a slight tilt so the aperture is on the correct side
                        Tilt = X * Xtilt + Y * Ytilt
                        CData(J, K).X += Z * Math.Cos(Phase(J, K) + Tilt) 'Intensity with phase variatio of the atmosphere
                        CData(J, K).Y += Z * Math.Sin(Phase(J, K) + Tilt) 'Intensity with phase variatio of the atmosphere
                    End If
                Next K
            Next J
        Next I
    End Sub
    ''' <summary>
    ''' Places Nap subapertures evenly on a ring centred at N/2, the first one on the +X axis. Their
    ''' centres sit at Rap - RSubAp so their outer edges reach Rap. Contributions are added, so
    ''' overlaps sum.
    ''' </summary>
    Public Shared Sub MakeSubAperturesFromPhase(Rap As Double, RSubAp As Double, Nap As Integer, Sigma As Double, M As Integer, Phase(,) As Double, ByRef CData(,) As Vect2, Optional Xtilt As Double = 0, Optional Ytilt As Double = 0)
        Dim N As Integer, XsubAp As Double, YsubAp As Double, Phi As Double

        N = Math.Pow(2, M) 'Dimiensio o a side of the square image
        ReDim CData(N - 1, N - 1)
        Dim RapCir As Double = Rap - RSubAp
        For I As Integer = 0 To Nap - 1
            'Arrange the subapertures in a circle of radius Rap
            Phi = I * 2 * Math.PI / Nap 'position of the subaperture
            XsubAp = RapCir * Math.Cos(Phi) + N / 2
            YsubAp = RapCir * Math.Sin(Phi) + N / 2
            AddSubApFromPhase(RSubAp, XsubAp, YsubAp, Sigma, M, Phase, CData, Xtilt, Ytilt)
        Next I
    End Sub
    ''' <summary>
    ''' Same as MakeSubAperturesFromPhase, plus a second ring of NInner subapertures whose centres
    ''' lie at InnerRad. Both rings use RSubAp.
    ''' </summary>
    Public Shared Sub MakeTwoRingSubApFromPhase(Rap As Double, RSubAp As Double, Nap As Integer, InnerRad As Double, NInner As Integer, Sigma As Double, M As Integer, Phase(,) As Double, ByRef CData(,) As Vect2, Optional Xtilt As Double = 0, Optional Ytilt As Double = 0)
        Dim N As Integer, XsubAp As Double, YsubAp As Double, Phi As Double

        N = Math.Pow(2, M) 'Dimiensio o a side of the square image
        ReDim CData(N - 1, N - 1)
        Dim RapCir As Double = Rap - RSubAp

        For i = 0 To Nap - 1
            'Arrange the subapertures in a circle of radius Rap
            Phi = i * 2 * Math.PI / Nap 'position of the subaperture
            XsubAp = RapCir * Math.Cos(Phi) + N / 2
            YsubAp = RapCir * Math.Sin(Phi) + N / 2
            AddSubApFromPhase(RSubAp, XsubAp, YsubAp, Sigma, M, Phase, CData, Xtilt, Ytilt)
        Next i
        For i = 0 To NInner - 1
            'Arrange the subapertures in a circle of radius InnerRad
            Phi = i * 2 * Math.PI / NInner 'position of the subaperture
            XsubAp = InnerRad * Math.Cos(Phi) + N / 2
            YsubAp = InnerRad * Math.Sin(Phi) + N / 2
            AddSubApFromPhase(RSubAp, XsubAp, YsubAp, Sigma, M, Phase, CData, Xtilt, Ytilt)
        Next i

    End Sub
    ''' <summary>
    ''' Adds one unit-amplitude apodized disc centred at (XSubAp, YSubAp) to CData, with the
    ''' bounding box clipped to the array. The disc extends 4 Sigma past RSubAp, where ApodizeCircle
    ''' has fallen to exp(-5.1774^2/2), about 1.5e-6. The tilt ramp is measured from array index 0,
    ''' not from the disc centre.
    ''' </summary>
    Public Shared Sub AddSubApFromPhase(RSubAp As Double, XSubAp As Double, YSubAp As Double, Sigma As Double, M As Integer, Phase(,) As Double, ByRef CData(,) As Vect2, Optional Xtilt As Double = 0, Optional Ytilt As Double = 0)
        Dim N As Integer, Rsq As Double, X As Integer, Y As Integer
        Dim R As Double, RapCir As Double, ASubAp As Double, Tilt As Double
        Dim Z As Double, Nstart As Integer, Ystart As Integer, Xstop As Integer, Ystop As Integer
        N = Math.Pow(2, M) 'Dimiensio o a side of the square image
        Dim RSubApod As Integer = RSubAp + 4 * Sigma 'Increase the diameter of the subaperture
        Nstart = Math.Max(0, XSubAp - RSubApod)
        Ystart = Math.Max(0, YSubAp - RSubApod)
        Xstop = Math.Min(N - 1, XSubAp + RSubApod)
        Ystop = Math.Min(N - 1, YSubAp + RSubApod) 'within size limits
        For X = Nstart To Xstop
            For Y = Ystart To Ystop
                R = Math.Sqrt((XSubAp - X) ^ 2 + (YSubAp - Y) ^ 2)
                If R <= RSubApod Then
                    ' Make subap filled and apodized
                    'We add contributions from overlapping subapertures
                    Z = ApodizeCircle(R, RSubAp, Sigma)
                    'Add a slight tilt so the aperture is on the correct side
                    Tilt = X * Xtilt + Y * Ytilt
                    CData(X, Y).X = CData(X, Y).X + Z * Math.Cos(Phase(X, Y) + Tilt)
                    CData(X, Y).Y = CData(X, Y).Y + Z * Math.Sin(Phase(X, Y) + Tilt)
                End If
            Next Y
        Next X
    End Sub
    ''' <summary>
    ''' Im.Data supplies the amplitude and must cover N by N, as must Phase.
    ''' </summary>
    Public Shared Sub MakeApertureFromPhaseAndImage(M As Integer, Phase(,) As Double, Im As ImageType, ByRef Cdata(,) As Vect2, Optional Xtilt As Double = 0, Optional Ytilt As Double = 0)
        Dim Amp As Double, Tilt As Double, N As Integer, X As Integer, Y As Integer
        N = Math.Pow(2, M)
        ReDim Cdata(N - 1, N - 1)
        For X = 0 To N - 1
            For Y = 0 To N - 1
                Amp = Im.Data(X, Y)
                Tilt = X * Xtilt + Y * Ytilt
                Cdata(X, Y).X = Amp * Math.Cos(Phase(X, Y) + Tilt)
                Cdata(X, Y).Y = Amp * Math.Sin(Phase(X, Y) + Tilt)
            Next Y
        Next X
    End Sub
    Public Shared Sub MakeApertureFromPhase(Rap As Double, RCO As Double, Sigma As Double, M As Integer, Phase(,) As Double, ByRef CData(,) As Vect2, Optional Xtilt As Double = 0, Optional Ytilt As Double = 0)
        Dim X As Integer, Y As Integer, R As Double, N As Integer, Z As Double, Tilt As Double
        Dim RapSq As Double, RcoSq As Double

        N = Math.Pow(2, M)
        ReDim CData(N - 1, N - 1)
        RapSq = Rap ^ 2
        RcoSq = RCO ^ 2
        Dim ASubAp As Double = Math.Sqrt(1100.0) * Math.Pow(N / 256, 2) * (625.0 / (Math.Pow(Rap, 2) - Math.Pow(RCO, 2))) 'Amplitude of the aberature
        ' There is no bounds check here. Rap + 5 Sigma must stay at or below N/2 - 1, and Phase
        ' must be at least N by N.
        Dim Rapod As Integer = Rap + 5 * Sigma 'Increase the diameter of the aperature slightly so it is filled
        For X = -Rapod To Rapod
            For Y = -Rapod To Rapod
                R = Math.Sqrt((X) ^ 2 + (Y) ^ 2)
                Z = ASubAp * Apodize(R, RCO, Rap, Sigma)
                'Add a slight tilt so the aperture is on the correct side
                Tilt = X * Xtilt + Y * Ytilt
                CData((X + N / 2), (Y + N / 2)).X = Z * Math.Cos(Phase((X + N / 2), (Y + N / 2)) + Tilt)
                CData((X + N / 2), (Y + N / 2)).Y = Z * Math.Sin(Phase((X + N / 2), (Y + N / 2)) + Tilt)
            Next Y
        Next X
    End Sub

    ''' <summary>
    ''' Creates a masked anamorphic aperture of dimension N*N (Default Sigma=0.0, Default Tilt=0,0)
    ''' </summary>
    ''' <param name="Rap">Radius of the aperture</param>
    ''' <param name="RCO">Radius of the central obscuration</param>
    ''' <param name="Sigma">Sigma of the masking function</param>
    ''' <param name="Z">Array of Zernike amplitudes</param>
    ''' <param name="NumZern">Dimension of the array of Zernike amplitudes</param>
    ''' <param name="M">N = 2 ^ M, where N presents the dimension of the aperture</param>
    ''' <param name="CData">The aperture will be stored in CData which will be of complex double type and of dimension N*N</param>
    Public Shared Sub MakeApertureFromZernikes(Rap As Double, RCO As Double, Sigma As Double, Z() As Double, NumZern As Integer, M As Integer, ByRef CData(,) As Vect2)
        Dim X As Integer, Y As Integer, R As Double, N As Integer, ZR As Double, Tilt As Double
        Dim XP As Double, YP As Double, RapSq As Double, RcoSq As Double

        N = Math.Pow(2, M)
        ReDim CData(N - 1, N - 1)
        ' Assigning to an Integer rounds Rap + 5 Sigma to the nearest whole number.
        Dim Rapod As Integer = Rap + 5 * Sigma 'Increase the diameter of the aperature slightly so it is filled
        RapSq = Rap ^ 2
        RcoSq = RCO ^ 2

        ' The amplitude scales with (N/256)^2 and inversely with Rap^2 - RCO^2. With N = 256, Rap
        ' = 25 and RCO = 0, both factors are 1. RCO equal to Rap makes the amplitude infinite.
        Dim ASubAp As Double = Math.Sqrt(1100.0) * Math.Pow(N / 256, 2) * (625.0 / (Math.Pow(Rap, 2) - Math.Pow(RCO, 2))) 'Amplitude of the aberature
        Dim XX, YX As Integer
        For X = -Rapod To Rapod
            For Y = -Rapod To Rapod
                R = Math.Sqrt((X) ^ 2 + (Y) ^ 2)
                ZR = ASubAp * Apodize(R, RCO, Rap, Sigma) ' masked intensity
                ' Pupil coordinates are scaled so the aperture edge lies at radius 1. Wavefront is
                ' taken in waves, hence the factor 2 pi.
                XP = X / Rap
                YP = Y / Rap
                XX = X + N / 2
                YX = Y + N / 2
                ' Points of the square that fall outside the array are skipped.
                If XX >= 0 And XX < N And YX >= 0 And YX < N Then
                    CData(XX, YX).X = ZR * Math.Cos(2 * Math.PI * Wavefront(Z, NumZern, XP, YP))
                    CData(XX, YX).Y = ZR * Math.Sin(2 * Math.PI * Wavefront(Z, NumZern, XP, YP))
                End If
            Next Y
        Next X
    End Sub


   

    ''' <summary>
    ''' Coordinates are centred at N/2 and divided by Rap. Pixels outside the aperture are evaluated
    ''' too, at pupil radius above 1.
    ''' </summary>
    Public Shared Sub MakePhaseFromZernikes(Rap As Double, Z() As Double, NumZern As Integer, M As Integer, ByRef Phase(,) As Double)
        Dim N As Integer, X As Integer, Y As Integer, XP As Double, YP As Double
        N = Math.Pow(2, M)
        ReDim Phase(N - 1, N - 1)
        For X = 0 To N - 1
            For Y = 0 To N - 1
                XP = (X - N / 2) / Rap
                YP = (Y - N / 2) / Rap
                Phase(X, Y) = 2 * Math.PI * Wavefront(Z, NumZern, XP, YP)
            Next Y
        Next X
    End Sub

    ''' <summary>
    ''' Samples a 201 by 201 grid over the unit pupil and keeps points with CO &lt;= r &lt;= 1,
    ''' where CO is the obscuration as a fraction of the radius. A CO above 1 leaves no samples, and
    ''' the result is NaN.
    ''' </summary>
    Public Shared Function RMSFromZernikes(Z() As Double, NumZern As Integer, CO As Double) As Double
        Dim X As Double, Y As Double, R As Double, W As Double
        Dim J As Double, I As Double, RMS As Double, N As Double
        RMSFromZernikes = 0.0 : N = 0
        For X = -100 To 100 'Calculate wavefront of pupil
            For Y = -100 To 100
                R = Math.Sqrt(X ^ 2 + Y ^ 2) / 100.0
                If R <= 1 And R >= CO Then
                    J = X / 100.0
                    I = Y / 100.0
                    N = N + 1
                    W = Wavefront(Z, NumZern, J, I) 'In radians
                    RMS = RMS + (W ^ 2)
                End If
            Next Y
        Next X
        RMSFromZernikes = Math.Sqrt(RMS / N)
    End Function

    ''' <summary>
    ''' Sums terms 0 through NumZern inclusive, so Z needs NumZern + 1 entries.
    ''' </summary>
    Public Shared Function Wavefront(Z() As Double, NumZern As Integer, U As Double, V As Double) As Double
        Dim K As Integer, Phi As Double
        Wavefront = 0
        For K = 0 To NumZern 'Add up wavefront by summing zernie products
            Phi = Zernike(K, U, V)
            Wavefront = Wavefront + Z(K) * Phi
        Next
    End Function
    Public Shared Sub Magnitude(M As Integer, Cdata(,) As Vect2, ByRef Data(,) As Double)
        Dim Nd2 As Integer, N As Integer, I As Integer, J As Integer
        N = Math.Pow(2, M)
        ReDim Data(N - 1, N - 1)
        For I = 0 To N - 1
            For J = 0 To N - 1
                Data(I, J) = Math.Sqrt(Cdata(I, J).X ^ 2 + Cdata(I, J).Y ^ 2)
            Next J
        Next I
    End Sub
    ''' <summary>
    ''' Atan2 returns angles from -pi to pi. A zero entry gives 0.
    ''' </summary>
    Public Shared Sub Phase(M As Integer, ByRef Cdata(,) As Vect2, ByRef Phi(,) As Double)
        Dim Nd2 As Integer, N As Integer, I As Integer, J As Integer
        N = Math.Pow(2, M)
        ReDim Phi(N - 1, N - 1)
        For I = 0 To N - 1
            For J = 0 To N - 1
                Phi(I, J) = Math.Atan2(Cdata(I, J).Y, Cdata(I, J).X)
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' Element-wise reciprocal. Zero entries become 1e60.
    ''' </summary>
    Public Shared Sub Invert(M As Integer, Cdata(,) As Vect2)
        Dim I As Integer, J As Integer, N As Integer, Temp As Double
        N = Math.Pow(2, M)
        For I = 0 To N - 1
            For J = 0 To N - 1
                Temp = Math.Pow(Cdata(I, J).X, 2) + Math.Pow(Cdata(I, J).Y, 2)
                If Temp > 0 Then
                    Cdata(I, J).X = Cdata(I, J).X / Temp
                    Cdata(I, J).Y = -Cdata(I, J).Y / Temp
                Else
                    Cdata(I, J).X = 1.0E+60
                    Cdata(I, J).Y = 0
                End If
            Next J
        Next I
    End Sub

    Public Shared Sub Intensity(M As Integer, Cdata(,) As Vect2, ByRef Data(,) As Double)
        Dim N As Integer, I As Integer, J As Integer
        N = Math.Pow(2, M)
        ReDim Data(N - 1, N - 1)
        For I = 0 To N - 1
            For J = 0 To N - 1
                Data(I, J) = Cdata(I, J).X ^ 2 + Cdata(I, J).Y ^ 2
            Next J
        Next I
    End Sub
    ''' <summary>
    ''' Raises each value to the power 1 / Gamma. Negative inputs give NaN for non-integer powers.
    ''' </summary>
    Public Shared Sub Gamma(M As Integer, Gamma As Double, Din(,) As Double, ByRef Dout(,) As Double)
        Dim GamInv As Double, N As Integer, I As Integer, J As Integer
        GamInv = 1 / Gamma
        N = Math.Pow(2, M)
        ReDim Dout(N - 1, N - 1)
        For I = 0 To N - 1
            For J = 0 To N - 1
                Dout(I, J) = Din(I, J) ^ GamInv
            Next J
        Next I
    End Sub

    Public Shared Sub Real(M As Integer, Cdata(,) As Vect2, ByRef Data(,) As Double)
        Dim I As Integer, J As Integer, N As Integer
        N = Math.Pow(2, M)
        ReDim Data(N - 1, N - 1)
        For I = 0 To N - 1
            For J = 0 To N - 1
                Data(I, J) = Cdata(I, J).X
            Next J
        Next I
    End Sub
    ''' <summary>
    ''' Builds a spectrum whose power falls as R^(-11/3) and scales as DiamFried^(-1.6667), gives
    ''' each term a random phase, then inverse transforms it. The zero-frequency term is zero, so
    ''' the phase screen has zero mean. New Random is seeded from the system clock, so calls made in
    ''' quick succession can repeat the same screen.
    ''' </summary>
    Public Shared Sub MakeASD(M As Double, DiamFried As Double, ByRef Phase(,) As Double)
        'Generates the wavefront phase produced by atmospheric turbulence
        'under the Kolmogorov phase structure function
        'Approach taken is from 'Modern Optical Engineering' by Warren J. Smith
        'Chapter 18, Wavefron Errors, Page 412
        Dim Nd2 As Integer, N As Integer, I As Integer, J As Integer, Temp As Double, R As Double
        Dim Rand As New Random
        Dim Cdata(1, 1) As Vect2, AmpKolm As Double, PhiR As Double

        N = Math.Pow(2, M)
        ReDim Phase(N - 1, N - 1)
        ReDim Cdata(N - 1, N - 1)
        'Calculate the Kolmogorov amplitude and a random phase angle
        'and store in Cdata
        For I = 0 To N - 1
            For J = 0 To N - 1
                R = Math.Sqrt((I - N / 2) ^ 2 + (J - N / 2) ^ 2)
                If R > 0 Then
                    AmpKolm = Math.Sqrt(DiamFried ^ (-1.6667) * Rand.NextDouble() * R ^ (-11 / 3))
                    AmpKolm = AmpKolm * (1 + Math.Exp(-R / 2.5))
                    AmpKolm = AmpKolm * 57 * (N / 512) ^ 0.83335
                    PhiR = 2 * Math.PI * Rand.NextDouble()
                    Cdata(I, J).X = AmpKolm * Math.Cos(PhiR)
                    Cdata(I, J).Y = AmpKolm * Math.Sin(PhiR)
                Else
                    Cdata(I, J).X = 0
                    Cdata(I, J).Y = 0
                End If
            Next J
        Next I
        ' ReOrder moves the centred zero frequency to index 0, where CFFT expects it. The inverse
        ' transform is unscaled, and only its real part is kept.
        ReOrder(M, Cdata) 'Reorder the quadrants for inverse DFT
        CFFT2D(False, M, Cdata) 'takes the inverse DFT
        Real(M, Cdata, Phase) 'Tales just the real part of the array

    End Sub

    ''' <summary>
    ''' Adds a plane wave whose phase advances by Xpix and YPix radians per pixel, since Math.Cos
    ''' takes radians. After a transform of size N, a step of 2 pi k / N shifts the source by k
    ''' pixels. For example, N = 256 and k = 10 give Xpix of about 0.245.
    ''' </summary>
    Public Shared Sub AddSource(M As Integer, Xpix As Double, YPix As Double, Intensity As Double, ByRef CData(,) As Vect2)
        'Allows a source to be moved by Xpix and YPix by simply adding a tilt to the phase
        Dim N As Integer, Phi As Double
        N = Math.Pow(2, M)
        For I = 0 To N - 1
            For J = 0 To N - 1
                Phi = I * Xpix + J * YPix 'Only move in degrees
                CData(I, J).X = CData(I, J).X + Intensity * Math.Cos(Phi) 'Add source to center of image
                CData(I, J).Y = CData(I, J).Y + Intensity * Math.Sin(Phi) 'Add source to center of image
            Next J
        Next I
    End Sub

    ''' <summary>
    ''' Inverse transform, squared modulus, then forward transform. The result is the circular
    ''' autocorrelation, the sum over p of Data(p) times Data(p + lag). Lag 0 sits at index 0 and
    ''' shifts wrap around at the edges.
    ''' </summary>
    Public Shared Sub Autocorrelate(M As Integer, Data(,) As Double, ByRef AC(,) As Vect2)
        ' Autocorrelates a 2D image using the convolution theorem
        Dim X As Integer, Y As Integer, N As Integer

        N = Math.Pow(2, M)
        ReDim AC(N - 1, N - 1)
        For X = 0 To N - 1
            For Y = 0 To N - 1
                AC(X, Y).X = Data(X, Y)
                AC(X, Y).Y = 0
            Next Y
        Next X
        CFFT2D(False, M, AC)
        For X = 0 To N - 1
            For Y = 0 To N - 1
                AC(X, Y).X = AC(X, Y).X ^ 2 + AC(X, Y).Y ^ 2
                AC(X, Y).Y = 0
            Next Y
        Next X
        CFFT2D(True, M, AC)
    End Sub
    ''' <summary>
    ''' Same steps in 1D. For data 1, 1, 0, 0 the result is 2, 1, 0, 1.
    ''' </summary>
    Public Shared Sub Autocorrelate1D(M As Integer, Data() As Double, ByRef AC() As Vect2)
        ' Autocorrelates a 1D array using the convolution theorem
        Dim X As Integer, N As Integer

        N = Math.Pow(2, M)
        ReDim AC(N - 1)
        For X = 0 To N - 1
            AC(X).X = Data(X)
            AC(X).Y = 0
        Next X
        CFFT(False, M, AC)
        For X = 0 To N - 1
            AC(X).X = AC(X).X ^ 2 + AC(X).Y ^ 2
            AC(X).Y = 0
        Next X
        CFFT(True, M, AC)
    End Sub
    ''' <summary>
    ''' The product formed below is conj(FA) times FB. CC(m) is therefore the circular sum over n of
    ''' A(n) times B(n + m).
    ''' </summary>
    Public Shared Sub CrossCorrelate1D(M As Integer, ByVal A() As Double, ByVal B() As Double, ByRef CC() As Vect2)
        ' Cross correlates two 1D arrays using the convolution theorem
        'C(m) = sum[A(n)*B(n-n)] i.e A convolved with B
        Dim X As Integer, N As Integer
        Dim DataASft() As Vect2, DataBSft() As Vect2, Temp As Vect2

        N = Math.Pow(2, M)
        ReDim CC(N - 1)
        ReDim DataASft(N - 1), DataBSft(N - 1)
        For X = 0 To N - 1
            DataASft(X).X = A(X)
            DataASft(X).Y = 0
            DataBSft(X).X = B(X)
            DataBSft(X).Y = 0
        Next X
        CFFT(False, M, DataASft)
        CFFT(False, M, DataBSft)
        For X = 0 To N - 1
            CC(X).X = DataASft(X).X * DataBSft(X).X + DataASft(X).Y * DataBSft(X).Y
            CC(X).Y = DataASft(X).X * DataBSft(X).Y - DataASft(X).Y * DataBSft(X).X
        Next X
        CFFT(True, M, CC)
    End Sub
    ''' <summary>
    ''' Zero frequency stays at index 0. The forward transform divides by N in each direction, so
    ''' PowerSpectrum(0, 0) is the square of the data mean.
    ''' </summary>
    Public Shared Sub PowerSpectrum(M As Integer, Data(,) As Double, ByRef PowerSpectrum(,) As Double)
        Dim X As Integer, Y As Integer, N As Integer, DataSFT(,) As Vect2
        N = Math.Pow(2, M)
        ReDim PowerSpectrum(N - 1, N - 1), DataSFT(N - 1, N - 1)
        For X = 0 To N - 1
            For Y = 0 To N - 1
                DataSFT(X, Y).X = Data(X, Y)
                DataSFT(X, Y).Y = 0
            Next Y
        Next X
        CFFT2D(True, M, DataSFT)
        For X = 0 To N - 1
            For Y = 0 To N - 1
                PowerSpectrum(X, Y) = DataSFT(X, Y).X ^ 2 + DataSFT(X, Y).Y ^ 2
            Next Y
        Next X
    End Sub
    ''' <summary>
    ''' Returns the smallest M with 2^M &gt;= N. An N of 1 or less gives 0, and 300 gives 9.
    ''' </summary>
    Public Shared Function GetM(N As Integer) As Integer
        GetM = 0
        While Math.Pow(2, GetM) < N
            GetM = GetM + 1
        End While
    End Function
    ''' <summary>
    ''' Sets each entry to unit magnitude while keeping its phase. Zero entries become 1 + 0i.
    ''' </summary>
    Public Shared Sub Normalize(N As Integer, CData(,) As Vect2)
        Dim Abs As Double

        For X = 0 To N - 1
            For Y = 0 To N - 1
                Abs = Math.Sqrt(CData(X, Y).X ^ 2 + CData(X, Y).Y ^ 2)
                If Abs > 0 Then
                    CData(X, Y).X = CData(X, Y).X / Abs
                    CData(X, Y).Y = CData(X, Y).Y / Abs
                Else
                    CData(X, Y).X = 1
                    CData(X, Y).Y = 0
                End If
            Next Y
        Next X
    End Sub

End Class
