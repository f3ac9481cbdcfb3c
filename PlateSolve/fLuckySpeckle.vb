Imports System.Windows.Forms
Imports ValleRa
Imports ValleRa.ImageLib
Imports ValleRa.MathLib
Imports ValleRa.StringLib
Imports ValleRa.ComplexLib

Public Class fLuckySpeckle
    Private UseBestPercent As Double
    Private FileName As String
    Private CubeIm, DisplayIm As ImageType
    Private PSD(,,) As Double
    Private N, M, NN, Px, Py, NumPlanes As Integer
    Private Low1, Low2, High1, High2 As Double
    Private SelectLow As Boolean
    Private Cdata(,) As Vect2   'used for complex data
    Private Data(,) As Double
    Private LuckyPSD(,) As Double
    Private HaveLevels, Loaded As Boolean
    Private MaxImages, ImagesProcessed As Integer
    Public Merit() As MeritType

    Public Structure MeritType
        Dim Val As Double
        Dim Index As Integer
    End Structure

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Owner = fMain
        TopLevel = True
        MinimizeBox = False
        MaximizeBox = False
        AddHandler ImageLib.LoadInProgress, AddressOf LoadInProgress
        lblStatus.Text = "Ready..."
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Each box is converted from text to Double by implicit conversion, so an empty or non-numeric
    ''' entry throws InvalidCastException.
    ''' </summary>
    Private Sub GetParms()
        UseBestPercent = txtBestPercent.Text
        Low1 = txtLow1.Text
        Low2 = txtLow2.Text
        High1 = txtHigh1.Text
        High2 = txtHigh2.Text
        SelectLow = rbSelectLow.Checked
    End Sub

    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click
        gbLucky.Enabled = False
        gbFilters.Enabled = False
        gbDisplay.Enabled = False
        OpenFileDialog1.Title = "Select the FITS cubes to be processed"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FileName = OpenFileDialog1.FileName
            MaxImages = txtMaxImages.Text
            ' Call ReadFITS(the image file name, the image record to read it into, the picture box record to display it in, display it, the maximum number of images to read in)
            If ReadFITS(FileName, CubeIm, Nothing, True, MaxImages) Then
                lblFilename.Text = TrimDelimited(FileName, "\", 50)
                lblStatus.Text = "Ready..."
                Application.DoEvents()
                NumPlanes = CubeIm.N3
                Px = CubeIm.N1
                Py = CubeIm.N2
                N = Math.Max(Px, Py)
                M = GetM(N)
                ' The FFT size is N = 2^M. The frame fills only the first Px columns and Py rows
                ' of the N by N array.
                N = 2 ^ M
                NN = N / 2
                ImagesProcessed = Math.Min(MaxImages, NumPlanes)
                ReDim PSD(N, N, ImagesProcessed)
                ReDim Cdata(N, N)

                For K As Integer = 0 To ImagesProcessed - 1

                    lblStatus.Text = "Calculating PSD for Image " & (K + 1)
                    Application.DoEvents()

                    Array.Clear(Cdata, 0, Cdata.Length)
                    For I As Integer = 0 To Px - 1
                        For J As Integer = 0 To Py - 1
                            Cdata(I, J).X = CubeIm.DataMP(I, J, K)
                            Cdata(I, J).Y = 0
                        Next
                    Next

                    CFFT2D(True, M, Cdata)

                    For I As Integer = 0 To N - 1
                        For J As Integer = 0 To N - 1
                            PSD(I, J, K) = Cdata(I, J).X ^ 2 + Cdata(I, J).Y ^ 2
                        Next
                    Next
                Next

                gbLucky.Enabled = True
                lblStatus.Text = "Ready..."
                Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub LoadInProgress(ByVal Plane As Integer)
        lblStatus.Text = "Reading image number " & Plane
        lblStatus.ForeColor = Color.Black
        Application.DoEvents()
    End Sub

    Private Sub cmdProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProcess.Click
        Dim R, Sum, SumHigh, Sum2, SumLow, SumHigh2 As Double
        Dim NumGood As Integer

        ReDim Merit(ImagesProcessed)  'Make space for the merit data
        ReDim LuckyPSD(N, N) 'Make space for the averaged, low-noise PSD
        GetParms()
        ' Assigning to Integer rounds half to even, so 25 percent of 4000 frames gives 1000, and
        ' 25 percent of 10 gives 2.
        NumGood = UseBestPercent * ImagesProcessed / 100 'The number of images to be averaged

        Put("NumImages = " & NumGood)
        Application.DoEvents()

        For K As Integer = 0 To ImagesProcessed - 1
            Merit(K).Index = K

            lblStatus.Text = "Calculating Merit Function for Image " & (K + 1)
            Application.DoEvents()

            SumLow = 0
            Sum = 0
            SumHigh2 = 0
            SumHigh = 0
            For I As Integer = 1 To NN - 1
                For J As Integer = 1 To NN - 1
                    R = Math.Sqrt(I * I + J * J)
                    If R >= Low1 And R <= Low2 Then
                        Sum += (PSD(I, J, K) + PSD(N - I, J, K))
                        SumLow += 1
                    End If
                    If R >= High1 And R <= High2 Then
                        SumHigh += (PSD(I, J, K) + PSD(N - I, J, K))
                        SumHigh2 += 1
                    End If
                Next
            Next

            ' If no pixel falls between the two radii, the count is zero and the mean becomes NaN.
            ' Radii above about 1.41 * (NN - 1) are never reached.
            Sum /= SumLow
            SumHigh /= SumHigh2

            If SelectLow Then
                Merit(K).Val = Sum / SumHigh
            Else
                Merit(K).Val = SumHigh / Sum
            End If
        Next

        lblStatus.Text = "Sorting"
        Application.DoEvents()
        ' The list is sorted in descending order, so Merit(0) holds the frame with the largest
        ' ratio, which is taken as best.
        SortMerit(Merit, ImagesProcessed)

        For I As Integer = 0 To ImagesProcessed - 1
            Put(Merit(I).Index & "   " & Math.Round(Merit(I).Val, 3))
        Next

        lblStatus.Text = "Calculating Average PSD"
        Application.DoEvents()

        For I As Integer = 0 To N - 1
            For J As Integer = 0 To N - 1
                Sum2 = 0
                SumLow = 0
                For K As Integer = 0 To Math.Max(NumGood, 1) - 1
                    Sum2 += PSD(I, J, Merit(K).Index)
                    SumLow += 1
                Next
                LuckyPSD(I, J) = Sum2 / SumLow
            Next
        Next

        lblStatus.Text = "Ready..."
        Application.DoEvents()
        gbFilters.Enabled = True
        gbDisplay.Enabled = True

        FilterAndDisplay()
    End Sub

    Public Shared Sub SortMerit(ByRef A() As MeritType, ByVal N As Integer)
        ' CAUTION: Though this is quick to program, it is very slow!
        'Best pick for small arrays and simplicity of programming
        ' see Knuth: Sorting and Searching for a faster algorithm

        Dim J, Step2 As Long
        Dim Temp As MeritType

        ' This is a shrinking-gap sort. For N = 10 the gaps are 4, 3, 2 and 1, and then Int(1 /
        ' 1.3) = 0 ends the loop.
        Step2 = Math.Max(1, (N - 1) \ 2) 'Faster than N \ 2 - 1  'STEP = ARRAYSIZE\2 - 1
        Do Until Step2 = 0 'Loop the sort until it is complete
            For I As Long = Step2 To N - 1 'Loop the comparison to the bottom of the array
                J = I - Step2 'Set comparison one step2 smaller than current

                ' Swapping when the left value is smaller puts larger values first.
                If A(J).Val < A(J + Step2).Val Then 'The order swap happens via J
                    Temp = A(J) 'The variable swapping bit
                    A(J) = A(J + Step2)
                    A(J + Step2) = Temp
                    'If STEP = 1 (the final sorting pass then
                    If Step2 = 1 AndAlso J > 0 Then
                        ' The Next step turns this back into J, so the swapped element is compared
                        ' again one place lower. This makes the gap-1 pass a full insertion sort.
                        I = J - 1 'Set the comparison counter to one less than the insertion point
                    End If
                End If
            Next
            Step2 = Int(Step2 / 1.3) 'Calculate a new STEP (or Gap size)
        Loop
    End Sub

    Private Sub FilterAndDisplay()
        Dim R, HP, GP, IF1, Sum, Avg, Rs, HPs As Double
        Dim I1 As Integer
        Dim Radial(N), Count(N) As Double

        Rs = txtRadius.Text
        HPs = txtRadiusHP.Text
        ReDim Data(N, N)

        'First transfer the averaged PSD into the FFT array
        For I As Integer = 0 To N - 1
            For J As Integer = 0 To N - 1
                ' The filters below act on the amplitude, which is the square root of the averaged
                ' power.
                Cdata(I, J).X = Math.Sqrt(LuckyPSD(I, J))  'Note the square root here
                Cdata(I, J).Y = 0
            Next
        Next

        'Turn the DC component to the corners
        ReOrder(M, Cdata)

        ' Every filter below measures radius from (NN, NN), so it depends on the zero-frequency
        ' term being there after the reorder.
        If chkInterference.Checked Then
            'Clean up the interference along the axis using linint
            For I As Integer = 1 To NN - 1
                ' The row and column through the centre are replaced by the mean of their two
                ' neighbours. Only X is touched, because Y is zero here.
                Cdata(I + NN, NN).X = (Cdata(I + NN, NN + 1).X + Cdata(I + NN, NN - 1).X) / 2
                Cdata(NN - I, NN).X = (Cdata(NN - I, NN + 1).X + Cdata(NN - I, NN - 1).X) / 2
            Next
            For J As Integer = 1 To NN - 1
                Cdata(NN, NN + J).X = (Cdata(NN - 1, NN + J).X + Cdata(NN + 1, NN + J).X) / 2
                Cdata(NN, NN - J).X = (Cdata(NN - 1, NN - J).X + Cdata(NN + 1, NN - J).X) / 2
            Next
        End If

        If chkAutoEqualize.Checked Then
            ' calculate the average of the PSD inside circles as a function of radius
            For I As Integer = 0 To N - 1
                For J As Integer = 0 To N - 1
                    R = (I - NN) ^ 2 + (J - NN) ^ 2
                    IF1 = Math.Sqrt(R)
                    I1 = IF1
                    Radial(I1) += Cdata(I, J).X
                    Count(I1) += 1
                Next
            Next

            Put("RadialPrifile: ")
            For I As Integer = 0 To N - 1
                If Count(I) > 0 Then
                    Radial(I) /= Count(I)
                    ' The profile is kept as log10, so the interpolation below is linear in log
                    ' and 10 ^ Avg converts it back.
                    Radial(I) = Math.Log10(Radial(I))
                    Put(I & "  " & Radial(I))
                End If
            Next

            ' Interpolate the radial average and divide each pixel by the interpolated value
            For I As Integer = 0 To N - 1
                For J As Integer = 0 To N - 1
                    R = (I - NN) ^ 2 + (J - NN) ^ 2
                    IF1 = Math.Sqrt(R)
                    I1 = Int(IF1)
                    Avg = Radial(I1) + (Radial(I1 + 1) - Radial(I1)) * (IF1 - I1)
                    Sum = 10 ^ Avg
                    ' The weight is 1 inside radius Rs. Beyond it the weight falls off as a
                    ' Gaussian, to exp(-1), about 0.37, at radius 2 * Rs.
                    HP = Math.Exp(-(IF1 - Rs) ^ 2 / Rs ^ 2)
                    If IF1 < Rs Then HP = 1
                    Cdata(I, J).X = HP * Cdata(I, J).X / Sum
                Next
            Next
        End If

        If chkGaussian.Checked Then
            'Apply the lowpass filter
            For I As Integer = 0 To N - 1
                For J As Integer = 0 To N - 1
                    R = (I - NN) ^ 2 + (J - NN) ^ 2
                    ' Rs acts as the Gaussian sigma. At a distance of Rs the weight is exp(-0.5),
                    ' about 0.61.
                    GP = Math.Exp(-R / (2 * Rs ^ 2))
                    Cdata(I, J).X = Cdata(I, J).X * GP
                Next
            Next
        End If

        If chkHighPass.Checked Then
            'Apply the gaussian high pass filter
            For I As Integer = 0 To N - 1
                For J As Integer = 0 To N - 1
                    R = (I - NN) ^ 2 + (J - NN) ^ 2
                    ' The weight is zero at the centre. At a distance of HPs it is 1 - exp(-0.5),
                    ' about 0.39, and it approaches 1 farther out.
                    HP = 1 - Math.Exp(-R / (2 * HPs ^ 2))
                    Cdata(I, J).X = Cdata(I, J).X * HP
                Next
            Next
        End If

        'Move DC back to center term
        ReOrder(M, Cdata)
        ' The zero-frequency term is now at (0, 0). Clearing it removes the mean level from the
        ' result.
        Cdata(0, 0).X = 0
        'Perform the inverse transform
        If Not rbPSD.Checked Then CFFT2D(False, M, Cdata)

        'move the DC component back to the center
        ReOrder(M, Cdata)

        Magnitude(M, Cdata, Data)  'Get the magnitude of the complex data into the real data array

        fMain.ImageData(0).N1 = N
        fMain.ImageData(0).N2 = N
        fMain.ImageData(0).N3 = 1
        ReDim fMain.ImageData(0).Data(N, N)

        For I As Integer = 0 To N - 1
            For J As Integer = 0 To N - 1
                fMain.ImageData(0).Data(I, J) = Data(I, J)
            Next
        Next

        ' Display levels are recalculated only when HaveLevels is False. The mode handlers clear
        ' it, while the Update button keeps the current levels.
        ImageLib.AddImageInfo(fMain.ImageData(0), Not HaveLevels)

        HaveLevels = True
        fMain.ImageNum = 0
        mDisplay.DrawImage()
    End Sub

    Private Sub Put(ByVal S As String)
    End Sub

    Private Sub fLuckySpeckle_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        RemoveHandler ImageLib.LoadInProgress, AddressOf LoadInProgress
    End Sub

    Private Sub fLuckySpeckle_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        fMain.SpeckleActive = False
        ' This undoes the height set in the Shown handler.
        fPhotometry.Height = 370
    End Sub

    Private Sub fLuckySpeckle_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Loaded blocks the CheckedChanged handlers, which can fire while the designer sets
        ' Checked, before the form is shown.
        Loaded = True
        fMain.SpeckleActive = True

        fPhotometry.Height = fMain.PhotometryFull
    End Sub

    Private Sub rbPSD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbPSD.CheckedChanged
        If Loaded Then
            ' PSD and autocorrelation images have very different ranges, so switching between them
            ' forces new levels.
            HaveLevels = False
            FilterAndDisplay()
        End If
    End Sub

    Private Sub rbAutocorrelation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAutocorrelation.CheckedChanged
        If Loaded Then
            HaveLevels = False
            FilterAndDisplay()
        End If
    End Sub

    Private Sub cmdDisplay_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisplay.Click
        FilterAndDisplay()
    End Sub

    Private Sub chkAutoEqualize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoEqualize.CheckedChanged
        If Loaded Then
            HaveLevels = False
            FilterAndDisplay()
        End If
    End Sub
End Class
