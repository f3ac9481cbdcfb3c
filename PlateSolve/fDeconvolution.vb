' Deconvolves the image open in the main window using a point spread function measured from its
' own stars. Making a PSF plate-solves the image, keeps unsaturated stars of typical width and
' shape, and averages their background-subtracted profiles on an 8x finer grid into a centered
' power-of-two PSF image. Deconvolving takes FFTs of that PSF and of the image once, cached until
' a new PSF is made. It then builds a target star profile in frequency space, divides it by the
' regularized PSF magnitude, multiplies the image spectrum by it and transforms back. Whichever
' result is selected is shown by placing it in slot 0 of the main window's image list.
Imports ValleRa.MathLib
Imports ValleRa.KeyWords
Imports ValleRa.ComplexLib
Imports ValleRa.FITSIO
Imports ValleRa.ImageLib
Imports ValleRa.MatchLib

Public Class fDeconvolution
    Dim IsLoaded As Boolean
    Dim PSFImage, PSFPSDImage, OriginalImage, KernelImage, DeconImage As ImageType
    ''' <summary>
    ''' Sat is the peak value a star must stay under to count as unsaturated; it is read from
    ''' txtSaturation only when a PSF is made, and stays 0 until then.
    ''' </summary>
    Dim Sat, TargetRMS As Double
    ''' <summary>
    ''' These arrays are re-dimensioned to the power-of-two size before use; PSFCdata and ImCdata
    ''' are kept between Deconvolve calls while HaveFFTs is True.
    ''' </summary>
    Dim PSFCdata(1, 1), ImCdata(1, 1), DeconCdata(1, 1) As Vect2
    Dim PSFPSDMag(1, 1), Kernel(1, 1) As Double
    ''' <summary>
    ''' Cleared by cmdMakePSF_Click so the next Deconvolve recomputes the FFTs from the new PSF; set
    ''' once they are computed.
    ''' </summary>
    Dim HaveFFTs As Boolean
    ''' <summary>
    ''' Text prefix that FFTProgressHandler shows in front of the percentage, so it is set before
    ''' each FFT.
    ''' </summary>
    Dim StatusStr As String

    ''' <summary>
    ''' Returns False when plate solving fails or no star survives filtering; on success PSFImage
    ''' holds a 2^M square PSF, with M taken from GetM of the larger image side.
    ''' </summary>
    Private Function GetPSF() As Boolean
        ' Perform a PlateSolve on the target image.
        Dim NumStars As Integer
        Dim RMSAve As Double
        Dim PlateList As PlateListType
        Dim Stars(10000) As StarStatsType
        Dim M, N, Nx, Ny As Integer

        ' Get Power of 2
        Nx = OriginalImage.N1
        Ny = OriginalImage.N2
        M = GetM(Math.Max(Nx, Ny))
        N = 2 ^ M

        ' PlateSolve the Image
        lblStatus.Text = "PlateSolving Image"
        Application.DoEvents()
        fMain.SetMatchLibParms()
        If Not PlateMatchImage(OriginalImage, PlateList, Config.XSizeDefault, Config.YSizeDefault, -1.0E+100, -1.0E+100) Then
            GetPSF = False
            Exit Function
        End If
        ' NumStars starts at 0 and is advanced in place. RMSAve comes back as the mean RMS width
        ' of the stars kept by the first pruning pass.
        MakeFilteredPlate(PlateList, Stars, NumStars, RMSAve)
        lblNumExtracted.Text = NumStars
        If NumStars = 0 Then
            GetPSF = False
            Exit Function
        End If
        ' Diameter is twice the mean RMS, and the suggested target is 1.6 times it, 80% of the
        ' measured value; e.g. RMSAve 1.5 shows 3 and suggests 2.4.
        lblRMSDiam.Text = Math.Round(2.0 * RMSAve, 2)
        txtTargetRMSDiam.Text = Math.Round(1.6 * RMSAve, 2)
        Application.DoEvents()

        ' Make the PSF from the Stars found in the PlateSolve
        MakePSFfromStars(Stars, NumStars, M, 8, RMSAve)

        ' Done
        lblStatus.Text = "Ready..."
        GetPSF = True
    End Function

    ''' <summary>
    ''' TargetRMS is the spatial RMS radius used by the Gaussian option and Beta the regularization
    ''' floor, both set by cmdDeconvolve_Click. PSFImage must already exist. DeconImage and
    ''' KernelImage are refreshed, and PSFPSDImage too on the first call after a new PSF.
    ''' </summary>
    Private Sub Deconvolve(ByVal TargetRMS As Double, ByVal Beta As Double)
        Dim M, Nx, Ny As Integer
        Dim N As Integer
        Dim MaxVal, MinVal As Double
        Dim Cdata(1, 1) As Vect2
        Dim Sigma, MoffatZero, Moffat_Exp, Radius, r2, ExpTail_RelPos, InverseFilter As Double

        ' Get Power of 2 size of image
        Nx = OriginalImage.N1
        Ny = OriginalImage.N2
        M = GetM(Math.Max(Nx, Ny))
        N = CInt(2 ^ M)
        ' ReDim gives indices 0..N, while all loops use 0..N-1.
        ReDim DeconCdata(N, N)

        ' Compute FFT of PSF PSD and Image
        If Not HaveFFTs Then
            StatusStr = "FFT of PSF"
            Application.DoEvents()
            FFTOfImage(PSFImage, PSFCdata, M)
            ReOrder(M, PSFCdata)
            ' Get the Magnitude of the PSF PSD
            lblStatus.Text = "Magnitude of PSF PSD"
            Application.DoEvents()
            Magnitude(M, PSFCdata, PSFPSDMag)
            MathLib.MinMax(PSFPSDMag, N, MinVal, MaxVal)
            Put("PSF PSD Min = " & MinVal)
            Put("PSF PSD Max = " & MaxVal)
            For j = 0 To N - 1
                For i = 0 To N - 1
                    ' Scaling the PSF spectrum to a peak of 1 makes the divisor Beta + PSFPSDMag
                    ' run from Beta to Beta + 1, so Beta has the same meaning for any image.
                    PSFPSDMag(i, j) = PSFPSDMag(i, j) / MaxVal
                Next i
            Next j
            ' Fill the Image
            PSFPSDImage.N1 = N
            PSFPSDImage.N2 = N
            ReDim PSFPSDImage.Data(N, N)
            For j = 0 To N - 1
                For i = 0 To N - 1
                    PSFPSDImage.Data(i, j) = PSFPSDMag(i, j)
                Next
            Next
            AddImageInfo(PSFPSDImage, True)
            SetAutoLevels(PSFPSDImage, 1, 5)
            Put("PSF PSD BL = " & PSFPSDImage.BL)
            Put("PSF PSD wl = " & PSFPSDImage.WL)

            ' Compute FFT of Image
            StatusStr = "FFT of Image"
            Application.DoEvents()
            FFTOfImage(OriginalImage, ImCdata, M)
            ReOrder(M, ImCdata)
            HaveFFTs = True
        End If

        ReDim Kernel(N, N)

        ' Set up PSF Parms
        If rbExpTail.Checked Then
            lblStatus.Text = "Making Hybrid PSF"
            ' Make the Hybrid PSF
            Application.DoEvents()
            ' The target width is divided by 1 + 1.8·RelPos; e.g. diameter 3 with RelPos 1 gives
            ' Sigma = 1.5 / 2.8 ≈ 0.54.
            If IsNumeric(txtRelTailPos.Text) Then ExpTail_RelPos = CDbl(txtRelTailPos.Text) Else ExpTail_RelPos = 1.0
            If IsNumeric(txtTargetRMSDiam.Text) Then Sigma = CDbl(txtTargetRMSDiam.Text) / 2.0 Else Sigma = 2.0
            Sigma = Sigma / (1.0 + 1.8 * ExpTail_RelPos)
            ReDim Cdata(N, N)
            MaxVal = 0
            For j = 0 To N - 1
                For i = 0 To N - 1
                    r2 = (i - N / 2) ^ 2 + (j - N / 2) ^ 2
                    ' Near the centre this is r²/(2σ²), a Gaussian. Far out it tends to
                    ' r/(2σ·RelPos), an exponential tail; e.g. σ 0.54 at r = 10 gives about 8.9
                    ' instead of the Gaussian 174.
                    InverseFilter = r2 / (2 * Sigma * (Sigma + ExpTail_RelPos * Math.Sqrt(r2)))
                    Cdata(i, j).X = Math.Exp(-InverseFilter)
                    MaxVal = MaxVal + Cdata(i, j).X
                    Cdata(i, j).Y = 0.0
                Next
            Next
            ' Renormalize Filter
            For j = 0 To N - 1
                ' Dividing by the sum gives the profile unit total, so the spectrum's scale does
                ' not depend on Sigma or the tail setting.
                For i = 0 To N - 1
                    Cdata(i, j).X = Cdata(i, j).X / MaxVal
                Next
            Next
            ' Compute the FFT
            StatusStr = "FFT of Hybrid PSF"
            Application.DoEvents()
            ' ReOrder is applied on both sides of the transform so the result shares the index
            ' layout of PSFCdata and ImCdata, which the element-wise product below requires.
            ReOrder(M, Cdata)
            CFFT2D(False, M, Cdata)
            ReOrder(M, Cdata)
            ' Get the Magnitude of the PSF
            lblStatus.Text = "Magnitude of PSF"
            Application.DoEvents()
            ' Only the magnitude is kept, so the target's phase is dropped and Kernel is real and
            ' non-negative.
            Magnitude(M, Cdata, Kernel)
        End If

        If rbMoffat.Checked Then
            lblStatus.Text = "Making Moffat PSF"
            ' Make the Moffat PSF
            Application.DoEvents()
            If IsNumeric(txtMoffatExp.Text) Then Moffat_Exp = CDbl(txtMoffatExp.Text) Else Moffat_Exp = 2.5
            If IsNumeric(txtTargetRMSDiam.Text) Then Sigma = CDbl(txtTargetRMSDiam.Text) / 2.0 Else Sigma = 2.0
            ReDim Cdata(N, N)
            MaxVal = 0
            For j = 0 To N - 1
                For i = 0 To N - 1
                    Radius = Math.Sqrt((i - N / 2) ^ 2 + (j - N / 2) ^ 2)
                    ' 1 / (1 + (r/σ)^β) equals 0.5 at r = σ, so the full width at half maximum
                    ' equals the entered diameter.
                    InverseFilter = 1.0 / (1.0 + (Radius / Sigma) ^ Moffat_Exp)
                    Cdata(i, j).X = InverseFilter
                    MaxVal = MaxVal + Cdata(i, j).X
                    Cdata(i, j).Y = 0.0
                Next
            Next
            ' Renormalize Filter
            For j = 0 To N - 1
                For i = 0 To N - 1
                    Cdata(i, j).X = Cdata(i, j).X / MaxVal
                Next
            Next
            ' Compute the FFT
            StatusStr = "FFT of Moffat PSF"
            Application.DoEvents()
            ReOrder(M, Cdata)
            CFFT2D(False, M, Cdata)
            ReOrder(M, Cdata)
            ' Get the Magnitude of the PSF
            lblStatus.Text = "Magnitude of Moffat PSF"
            Application.DoEvents()
            Magnitude(M, Cdata, Kernel)

            ' Clip the Moffat Star
            If IsNumeric(txtTargetRMSDiam.Text) Then TargetRMS = CDbl(txtTargetRMSDiam.Text) Else TargetRMS = 4.0
            ' Frequency radius beyond which the kernel is zeroed; e.g. N = 1024, exponent 2.5,
            ' TargetRMS 4 gives 1.3 · √1.2 · 256 ≈ 365.
            MoffatZero = 1.3 * Math.Sqrt(3.0 / Moffat_Exp) * (N / TargetRMS)
            Put("Moffat Zero = " & MoffatZero)
            For j = 0 To N - 1
                For i = 0 To N - 1
                    Radius = Math.Sqrt((i - N / 2) ^ 2 + (j - N / 2) ^ 2)
                    If i = N / 2 Then Put(j & "  " & Radius & "  " & Kernel(i, j))
                    If Radius > MoffatZero Then Kernel(i, j) = 0.0
                Next
            Next
        End If

        ' Setup the Gaussian Filter
        If rbGaussian.Checked Then
            ' A Gaussian of spatial sigma s has a transform of sigma N/(2πs) on an N grid; e.g. N
            ' = 1024, TargetRMS 2 gives about 81.5.
            Sigma = N / (2 * Math.PI * TargetRMS)
            Put("Sigma = " & Math.Round(Sigma, 3) & " pixels")
            r2 = Sigma ^ 2.0
            For j = 0 To N - 1
                For i = 0 To N - 1
                    Radius = (i - N / 2) ^ 2 + (j - N / 2) ^ 2
                    ' Peak is fixed at 0.707, and unlike the other two options this kernel is not
                    ' normalized by a sum.
                    Kernel(i, j) = Math.Exp(-Radius / (2 * r2)) * 0.707
                Next
            Next
        End If

        ' Make the Deconvolution Kernel
        lblStatus.Text = "Making the Deconvolution Kernel"
        Application.DoEvents()
        For j = 0 To N - 1
            For i = 0 To N - 1
                ' Regularized inverse filter: where the PSF spectrum is near 0 the gain is capped
                ' at Kernel/Beta. E.g. Beta 0.01 limits enhancement to 100 times the target value,
                ' and at the PSF peak the divisor is 1.01.
                Kernel(i, j) = Kernel(i, j) / (Beta + PSFPSDMag(i, j))
                ' Real and imaginary parts are both scaled by the same real factor, so the image
                ' phase is unchanged.
                DeconCdata(i, j).X = ImCdata(i, j).X * Kernel(i, j)
                DeconCdata(i, j).Y = ImCdata(i, j).Y * Kernel(i, j)
            Next
        Next
        ' Get the power spectrum of the Decon Filter
        KernelImage.N1 = N
        KernelImage.N2 = N
        ReDim KernelImage.Data(N, N)
        For j = 0 To N - 1
            For i = 0 To N - 1
                ' This equals √2·|Kernel|; since the display range is 0 to DataMax, only the shape
                ' matters.
                KernelImage.Data(i, j) = Math.Sqrt(Kernel(i, j) ^ 2 + Kernel(i, j) ^ 2)
            Next
        Next
        AddImageInfo(KernelImage, True)
        KernelImage.BL = 0
        KernelImage.WL = KernelImage.DataMax


        ' Convert to spatial domain
        StatusStr = "Inverse FFT of Image PSD"
        Application.DoEvents()
        ' Uses the same ReOrder and CFFT2D call pattern as the target PSFs.
        ReOrder(M, DeconCdata)
        CFFT2D(False, M, DeconCdata)

        ' Fill the Image
        DeconImage.N1 = Nx
        DeconImage.N2 = Ny
        ReDim DeconImage.Data(Nx, Ny)
        ' Only the real part of the top-left Nx by Ny region is kept, cropping the padding of the
        ' power-of-two grid.
        For j = 0 To Ny - 1
            For i = 0 To Nx - 1
                DeconImage.Data(i, j) = DeconCdata(i, j).X
            Next
        Next
        AddImageInfo(DeconImage, True)
        SetAutoLevels(DeconImage, 1, 20)
        lblStatus.Text = "Ready..."
    End Sub

    ''' <summary>
    ''' Stacks background-subtracted star profiles on a grid Q times finer than the image, weighting
    ''' each star by √(SNR/MaxSNR). The stack is tapered and box-averaged back to image pixels, then
    ''' pasted centered at (P/2, P/2) of a 2^M square PSFImage.
    ''' </summary>
    Private Sub MakePSFfromStars(ByRef Stars() As StarStatsType, ByVal NumStars As Integer, ByVal M As Integer, ByVal Q As Integer, ByVal RMSAve As Double)
        ' Make the PSF from the stars that were found
        Dim Radius, UpSampleRadius, g, xp, yp, normr, MaxSNR, bg, val, Xcen, Ycen As Double
        Dim i, j, k, l, Px, Py, Npsf, Npsfup, P, P2 As Integer
        Dim A(,) As Double, Aup(,) As Double
        Dim x, y As Double
        Dim VEffAcc(,) As Double

        ' Set xP,yP size of unzoomed PSF  (to get at least +/- 3 standard deviations
        UpSampleRadius = 7 * RMSAve
        ' Set N size of Zoomed UpSampled PSF (Array size in pixels) 
        Npsfup = 4 * Int(UpSampleRadius) * Q
        ' Npsfup = 4·Int(7·RMSAve)·Q sub-pixels, spanning ±2·Int(7·RMSAve) image pixels; e.g.
        ' RMSAve 1.5 gives 320 sub-pixels with Npsf 160, covering ±20 pixels.
        Npsf = Npsfup / 2
        Put("NPSF = " & Npsfup)
        ReDim A(Npsfup, Npsfup), Aup(Npsfup, Npsfup)
        Px = OriginalImage.N1
        Py = OriginalImage.N2
        Put("Px, Py = " & Px & "  " & Py)

        ' Add the stars to the PSF Bins
        For i = 0 To NumStars - 1
            ' MaxSNR starts at 0, so the brightest star gets weight 1 below.
            If Stars(i).SNR > MaxSNR Then MaxSNR = Stars(i).SNR
        Next
        Put("MaxSNR = " & MaxSNR)
        For iy = 0 To Npsfup - 1
            lblStatus.Text = "Making PSF " & iy
            Application.DoEvents()
            For ix = 0 To Npsfup - 1
                Aup(iy, ix) = 0
                ' The outer loop index iy drives xp, so the first array index is the x offset,
                ' matching OriginalImage.Data(x, y).
                xp = CDbl(iy - Npsf) / Q
                yp = CDbl(ix - Npsf) / Q
                normr = Math.Sqrt(xp ^ 2 + yp ^ 2)
                ' Sub-pixels outside UpSampleRadius are never sampled and end as 0 after
                ' normalization.
                If normr <= UpSampleRadius Then
                    For istar = 0 To NumStars - 1
                        g = Math.Sqrt(Stars(istar).SNR / MaxSNR)
                        bg = Stars(istar).BGAve
                        Xcen = Stars(istar).Xcen
                        Ycen = Stars(istar).Ycen
                        ' Assigning a Double to an Integer rounds to the nearest pixel, so
                        ' sampling is nearest-neighbour and every sub-pixel inside one image pixel
                        ' gets the same value from a given star.
                        j = xp + Xcen
                        k = yp + Ycen
                        ' Samples falling off the image are skipped and add no weight to A.
                        If j >= 0 And j < Px And k >= 0 And k < Py Then
                            val = OriginalImage.Data(j, k) - bg
                            A(iy, ix) += g
                            Aup(iy, ix) += g * val
                        End If
                    Next
                End If
            Next ix

        Next iy

        ' Normalize the PSF
        For i = 0 To Npsfup - 1
            For j = 0 To Npsfup - 1
                ' Weighted mean of the samples; cells with no samples become 0.
                If A(i, j) > 0 Then
                    Aup(i, j) = Aup(i, j) / A(i, j)
                Else
                    Aup(i, j) = 0
                End If
            Next j
        Next i

        ' Clip the PSF at the edges
        Radius = 3.5 * RMSAve
        For i = 0 To Npsfup - 1
            For j = 0 To Npsfup - 1
                xp = CDbl(i - Npsf) / Q
                yp = CDbl(j - Npsf) / Q
                normr = Math.Sqrt(xp ^ 2 + yp ^ 2)
                If normr <= UpSampleRadius Then
                    ' Gaussian taper with sigma 3.5·RMSAve; e.g. RMSAve 1.5 at 7 pixels gives
                    ' exp(−49/55.1) ≈ 0.41.
                    g = Math.Exp(-normr ^ 2 / (2 * Radius ^ 2))
                    Aup(i, j) = Aup(i, j) * g
                    ' Negative residues after background subtraction are clamped to 0.
                    If Aup(i, j) < 0 Then Aup(i, j) = 0.0
                End If
            Next
        Next

        ' Integrate to the final size

        ReDim VEffAcc(1, 1)
        ' Npsfup is a multiple of Q, so these divisions are exact; e.g. 320 becomes 40 and 160
        ' becomes 20.
        Npsfup = Npsfup / Q
        Npsf = Npsf / Q
        ReDim VEffAcc(Npsfup, Npsfup)
        For i = 0 To Npsfup - 1
            For j = 0 To Npsfup - 1
                val = 0
                For k = 0 To Q - 1
                    For l = 0 To Q - 1
                        val = val + Aup(i * Q + k, j * Q + l)
                    Next
                Next
                ' Each final pixel is the mean of its Q by Q block of sub-pixels.
                VEffAcc(i, j) = val / (CDbl(Q) ^ 2)
            Next
        Next
        For i = 0 To Npsfup - 1
            For j = 0 To Npsfup - 1
                Aup(i, j) = VEffAcc(i, j)
            Next
        Next

        ' Shift to center (don't use an FFT shift - 0.5 pixels is needed for a deconvolution)
        P = 2 ^ M
        P2 = P / 2
        Put("N = " & P)
        PSFImage.N1 = P
        PSFImage.N2 = P
        ' ReDim without Preserve zeroes the array, so everything outside the pasted PSF is 0.
        ReDim PSFImage.Data(P, P)
        For j = 0 To Npsfup - 1
            For i = 0 To Npsfup - 1
                x = i - Npsf
                y = j - Npsf
                ' Indices span P2 − Npsf to P2 + Npsf − 1, which stays in range only while Npsf ≤
                ' P/2.
                PSFImage.Data(x + P2, y + P2) = Aup(i, j)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Levels are padded beyond the data range; e.g. min 100 and max 1100 give BL −50 and WL 1120.
    ''' </summary>
    Private Sub AutoScaleImage(ByRef Im As ImageType)
        ' Autoscale the Image
        Dim MinVal, MaxVal As Double
        MinVal = 1.0E+30
        MaxVal = -1.0E+30
        For j = 0 To Im.N2 - 1
            For i = 0 To Im.N1 - 1
                MinVal = Math.Min(MinVal, Im.Data(i, j))
                MaxVal = Math.Max(MaxVal, Im.Data(i, j))
            Next
        Next
        Im.BL = MinVal - 0.15 * (MaxVal - MinVal)
        Im.WL = MaxVal + 0.02 * (MaxVal - MinVal)
        Put("MinVal, MaxVal = " & MinVal & "   " & MaxVal)
    End Sub

    ''' <summary>
    ''' Appends to Star from the current NumStars, then runs two 2.5-sigma pruning passes; the
    ''' second uses statistics of the first pass's survivors.
    ''' </summary>
    Private Sub MakeFilteredPlate(ByRef PL As PlateListType, ByRef Star() As StarStatsType, ByRef NumStars As Integer, ByRef RMSAve As Double)
        ' Make a plate list of only those stars that are not saturated
        Dim i As Integer
        Dim M As Double
        For i = 0 To PL.NumMatched - 1
            M = PL.Plate(i).Max
            ' Keeps only matched entries (SeqNum ≥ 0) whose peak is strictly below Sat.
            If PL.Plate(i).SeqNum >= 0 And M < Sat Then
                Star(NumStars) = PL.Plate(i)
                NumStars = NumStars + 1
            End If
        Next
        If NumStars = 0 Then Exit Sub
        PruneStars(Star, NumStars, 2.5, RMSAve)
        Put("Num Stars= " & NumStars)
        If NumStars = 0 Then Exit Sub
        PruneStars(Star, NumStars, 2.5, RMSAve)
        Put("Num Stars= " & NumStars)
    End Sub

    ''' <summary>
    ''' Variance is computed as E[x²] − E[x]²; e.g. RMS 2, 2, 2, 4 gives mean 2.5 and sigma ≈ 0.87,
    ''' so all four pass a 2.5 clip. Kept stars are compacted to the front of Star in order.
    ''' </summary>
    Private Sub PruneStars(ByRef Star() As StarStatsType, ByRef NumStars As Integer, ByVal Clip As Double, ByRef RMSAve As Double)
        ' prune stars based on the SandR, Flux, and Offsets
        Dim i, j As Integer
        Dim ARAve, ARSigma, RSigma, RMSMean As Double
        Dim AR2, RMS2 As Double
        ' Get the means
        For i = 0 To NumStars - 1
            ARAve = ARAve + Star(i).AR
            RMSMean = RMSMean + Star(i).RMS
            AR2 = AR2 + Star(i).AR ^ 2.0
            RMS2 = RMS2 + Star(i).RMS ^ 2.0
        Next
        RSigma = RMS2 / NumStars - RMSMean ^ 2.0 / NumStars ^ 2.0
        RSigma = Math.Sqrt(RSigma)
        ARSigma = AR2 / NumStars - ARAve ^ 2.0 / NumStars ^ 2.0
        ARSigma = Math.Sqrt(ARSigma)
        ARAve = ARAve / NumStars
        RMSMean = RMSMean / NumStars
        Put("AR: " & Math.Round(ARAve, 2) & "  " & Math.Round(ARSigma, 2))
        Put("RMS: " & Math.Round(RMSMean, 2) & "  " & Math.Round(RSigma, 2))
        ' Prune the stars that are outside the clip limits
        j = 0
        For i = 0 To NumStars - 1
            ' The bounds are strict, so if all values are equal (sigma 0) every star is rejected
            ' and NumStars becomes 0.
            If Star(i).RMS < RMSMean + Clip * RSigma And Star(i).RMS > RMSMean - Clip * RSigma Then
                If Star(i).AR < ARAve + Clip * ARSigma And Star(i).AR > ARAve - Clip * ARSigma Then
                    Star(j) = Star(i)
                    j = j + 1
                End If
            End If
        Next
        NumStars = j
        ' RMSAve is the mean before this pass's pruning.
        RMSAve = RMSMean
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Owner = fMain
        TopLevel = True
        MinimizeBox = False
        MaximizeBox = False
        txtSaturation.Text = Config.Saturation
        ' Set up the progress indicators
        AddHandler FFTInProgress, AddressOf FFTProgressHandler
        AddHandler ExtractionInProgress, AddressOf ExtractionHandler
        AddHandler MatchInProgress, AddressOf MatchHandler
        ' The image is captured when the form opens; later PSF and deconvolution steps all work
        ' from this copy.
        OriginalImage = fMain.ImageData(fMain.ImageNum)
    End Sub

    Private Sub fDeconvolution_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        IsLoaded = True
    End Sub

    Private Sub fDeconvolution_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        RemoveHandler FFTInProgress, AddressOf FFTProgressHandler
        RemoveHandler ExtractionInProgress, AddressOf ExtractionHandler
        RemoveHandler MatchInProgress, AddressOf MatchHandler
    End Sub

    ''' <summary>
    ''' Discards its argument, so the diagnostic Put calls have no visible effect.
    ''' </summary>
    Private Sub Put(ByVal s As String)
    End Sub

    ''' <summary>
    ''' P is a fraction from 0 to 1 shown as a percentage; DoEvents lets the label repaint during
    ''' the FFT.
    ''' </summary>
    Private Sub FFTProgressHandler(ByVal P As Double)
        lblStatus.Text = StatusStr & ": " & Math.Round(P * 100) & " %"
        Application.DoEvents()
    End Sub
    Private Sub ExtractionHandler(S As String)
        lblStatus.Text = "Extracting Stars: " & S
        Application.DoEvents()
    End Sub
    Private Sub MatchHandler(S As String)
        lblStatus.Text = "PlateSolve: " & S
    End Sub
    Private Sub cmdMakePSF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMakePSF.Click
        ' PlateSolve the Image and Construct a PSF
        HaveFFTs = False
        ' If the text is not numeric, Sat keeps its previous value, 0 on first use.
        If IsNumeric(txtSaturation.Text) Then Sat = CDbl(txtSaturation.Text)
        If GetPSF() Then
            cmdDeconvolve.Enabled = True
            AddImageInfo(PSFImage, True)
            rbPSF.Checked = True

            ShowImage()
            ' Enable the next steps
            GBParms.Enabled = True
            cmdDeconvolve.Enabled = True
        Else
            MsgBox("Unable to PlateSolve image.")
        End If
    End Sub

    Private Sub cmdDeconvolve_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeconvolve.Click
        ' Do the deconvolution
        Dim Beta As Double
        ' If the text is not numeric, the previous TargetRMS is kept.
        If IsNumeric(txtTargetRMSDiam.Text) Then TargetRMS = CDbl(txtTargetRMSDiam.Text) / 2.0
        If IsNumeric(txtMaxEnhanse.Text) Then Beta = CDbl(txtMaxEnhanse.Text) Else Beta = 0
        ' Beta is the reciprocal of the maximum enhancement; 0 or non-numeric falls back to 0.01,
        ' i.e. a 100x limit.
        If Beta > 0 Then Beta = 1 / Beta Else Beta = 0.01
        Deconvolve(TargetRMS, Beta)
        rbDeconvolution.Checked = True
        ShowImage()

    End Sub

    Private Sub ShowImage()
        ' Show the Appropriate Image
        fMain.ImageNum = 0
        If rbPSF.Checked Then
            PSFImage.BL = 0
            PSFImage.WL = PSFImage.DataMax
            fMain.ImageData(0) = PSFImage
            Display.Icen = PSFImage.N1 / 2
            Display.Jcen = PSFImage.N2 / 2
            Display.Zoom = 3
        End If
        If rbImage.Checked Then fMain.ImageData(0) = OriginalImage
        If rbPSFPSD.Checked Then
            fMain.ImageData(0) = PSFPSDImage
            Display.Icen = PSFPSDImage.N1 / 2
            Display.Jcen = PSFPSDImage.N2 / 2
        End If
        If rbDeconvolution.Checked Then fMain.ImageData(0) = DeconImage
        If rbKernel.Checked Then fMain.ImageData(0) = KernelImage
        DrawImage()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the radio button being cleared and the one being set, so
    ''' ShowImage may run twice per switch.
    ''' </summary>
    Private Sub rbPSF_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPSF.CheckedChanged
        ShowImage()
    End Sub

    Private Sub rbPSFPSD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPSFPSD.CheckedChanged
        ShowImage()
    End Sub

    Private Sub rbKernel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbKernel.CheckedChanged
        ShowImage()
    End Sub

    Private Sub rbImage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbImage.CheckedChanged
        ShowImage()
    End Sub

    Private Sub rbDeconvolution_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDeconvolution.CheckedChanged
        ShowImage()
    End Sub


    ''' <summary>
    ''' Closes leaving the last selected image in the main window.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        'Make the original Image Back
        fMain.ImageData(fMain.ImageNum) = OriginalImage
        DrawImage()
        Close()
    End Sub


End Class
