' Builds a master flat frame from up to 20 flat images, using a master bias and a master dark,
' from a Windows form. The three file buttons fill the public file-name fields. Start then runs
' ProcessFlats, which opens every frame and subtracts a bias-plus-scaled-dark level from each
' flat. It divides each flat by the mean of a central disc (CalcNorm), then sigma-clips each pixel
' across the stack twice before averaging the survivors. Intermediate and final images go to
' fMain's image slot 0 through MakeAndDisplayImage. The shared Kill flag, set by a second Start
' click that DoEvents lets through, is polled between stages to end a run early.
Imports ValleRa.ImageLib
Imports ValleRa.StringLib

Public Class fMakeFlat

    Public DarkFileName As String
    Public BiasFileName As String
    Public NumFlats As Integer
    ''' <summary>
    ''' Holds 21 slots (indices 0 to 20), but only indices 0 to 19 are ever filled or read.
    ''' </summary>
    Public FlatFileName(20) As String
    ''' <summary>
    ''' Set when Start is clicked while a run is in progress; ProcessFlats checks it after each
    ''' DoEvents call and jumps to Finish.
    ''' </summary>
    Public Kill As Boolean

    Private Sub cmdBias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBias.Click

        OpenFileDialog1.Title = "Select the Master Bias file"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter + "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter + "|All files|*.*"
        ' FilterIndex is 1-based, so 3 selects "All files".
        OpenFileDialog1.FilterIndex = 3

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            BiasFileName = OpenFileDialog1.FileName
            lblBias.Text = TrimDelimited(BiasFileName, "\", 110)
        End If
    End Sub

    Private Sub cmdFlats_Click(sender As Object, e As EventArgs) Handles cmdFlats.Click

        OpenFileDialog2.Multiselect = True
        OpenFileDialog2.Title = "Select the Flat files to be combined"
        OpenFileDialog2.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog2.Filter = OpenFileDialog2.Filter + "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog2.Filter = OpenFileDialog2.Filter + "|All files|*.*"
        OpenFileDialog2.FilterIndex = 3

        If OpenFileDialog2.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' NumFlats counts every selected file, even past 20, so the label shows the true
            ' selection count. Only the first 20 names are stored, and ProcessFlats lowers the
            ' count to 20 before opening any flats.
            NumFlats = 0
            For Each FileName As String In OpenFileDialog2.FileNames
                If NumFlats < 20 Then
                    FlatFileName(NumFlats) = FileName
                End If
                NumFlats += 1
            Next

            lblNumFlats.Text = NumFlats
        End If

    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click

        ' The button caption doubles as the run state: "Start" means idle and "Stop" means
        ' ProcessFlats is running.
        If cmdStart.Text = "Start" Then
            Kill = False
            cmdStart.Text = "Stop"
            ' DoEvents repaints the caption before the long run. It also lets a later click
            ' re-enter this handler and take the Else branch, which sets Kill.
            Application.DoEvents()
            ProcessFlats()
        Else
            Kill = True
            cmdStart.Text = "Start"
            Application.DoEvents()
        End If
    End Sub

    Private Sub cmdDark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDark.Click

        OpenFileDialog1.Title = "Select the Master Dark file"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter + "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter + "|All files|*.*"
        OpenFileDialog1.FilterIndex = 3

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            DarkFileName = OpenFileDialog1.FileName
            lblDark.Text = TrimDelimited(DarkFileName, "\", 110)
        End If

    End Sub

    Public Sub ProcessFlats()

        Dim Bias As ImageType
        Dim Dark As ImageType
        Dim Im(20) As ImageType
        Dim Master As ImageType
        Dim DarkExp As Double
        Dim FlatExp As Double
        Dim N1 As Integer
        Dim N2 As Integer
        Dim DarkVal As Double
        Dim Norm(20) As Double
        Dim MasterNorm As Double
        Dim TestVal(20) As Double
        Dim WasUsed(20) As Boolean
        Dim Removed As Double
        Dim Total As Double

        ' In VB an unset String (Nothing) compares equal to "", so a file that was never chosen
        ' also fails this check.
        If (BiasFileName = "") Then
            lblStatus.Text = "Please supply a Bias file"
            lblStatus.ForeColor = Color.DarkRed
            GoTo Finish
        End If

        If (DarkFileName = "") Then
            lblStatus.Text = "Please supply a Dark file"
            lblStatus.ForeColor = Color.DarkRed
            GoTo Finish
        End If

        If (NumFlats < 2) Then
            lblStatus.Text = "Please supply at least 2 Flat files"
            lblStatus.ForeColor = Color.DarkRed
            GoTo Finish
        End If

        lblStatus.ForeColor = System.Drawing.Color.DarkGreen
        lblStatus.Text = "Opening Dark Frame... "
        Application.DoEvents()
        If Not OpenAnyImageType(DarkFileName, Dark) Then
            lblStatus.Text = "Can't open the Dark Frame"
            lblStatus.ForeColor = Color.DarkRed
            GoTo Finish
        End If

        lblStatus.Text = "Opening Bias Frame... "
        Application.DoEvents()
        If Not OpenAnyImageType(BiasFileName, Bias) Then
            lblStatus.Text = "Can't open the Bias Frame"
            lblStatus.ForeColor = Color.DarkRed
            GoTo Finish
        End If

        If NumFlats > 20 Then NumFlats = 20

        For i As Integer = 0 To NumFlats - 1

            lblStatus.Text = "Opening Flat " & i & " ..."
            Application.DoEvents()
            If Kill Then GoTo Finish
            If Not OpenAnyImageType(FlatFileName(i), Im(i)) Then
                lblStatus.Text = "Can't open Flat number " & i
                lblStatus.ForeColor = Color.DarkRed
                GoTo Finish
            End If

        Next

        ' The pixel extents come from the first flat. The bias, the dark and every other flat are
        ' indexed over the same X and Y ranges.
        N1 = Im(0).N1
        N2 = Im(0).N2
        DarkExp = Dark.Exposure

        ' The clip box must be numeric before CDbl converts it.
        If Not IsNumeric(txtClip.Text) Then
            lblStatus.Text = "Please supply a numeric clip value"
            lblStatus.ForeColor = Color.DarkRed
            GoTo Finish
        End If
        Dim Clip As Double = CDbl(txtClip.Text)

        ' Calibrate each flat
        '
        Master = Im(0)

        For i As Integer = 0 To NumFlats - 1
            FlatExp = Im(i).Exposure
            lblStatus.Text = "Calibrating Flat number " & i & " DarkExp = " & DarkExp & "  FlatExp = " & FlatExp
            lblStatus.ForeColor = Color.DarkBlue
            Application.DoEvents()
            If Kill Then GoTo Finish
            For X As Integer = 0 To N1 - 1
                For Y As Integer = 0 To N2 - 1
                    ' Bias plus the dark current scaled to the flat's exposure. For example, with
                    ' Bias 100, Dark 300, DarkExp 60 and FlatExp 3, the result is 100 + 200 × 3 /
                    ' 60 = 110.
                    DarkVal = Bias.Data(X, Y) + (Dark.Data(X, Y) - Bias.Data(X, Y)) * FlatExp / DarkExp
                    Im(i).Data(X, Y) -= DarkVal
                Next
            Next
            MakeAndDisplayImage(Im(i))

            ' Calculate norm for the flats normalization
            '
            lblStatus.Text = "Calculating norm " & i & " ..."
            lblStatus.ForeColor = Color.DarkBlue
            Application.DoEvents()
            If Kill Then GoTo Finish
            ' The norm is the mean over a central disc of the calibrated flat. Dividing by it puts
            ' flats of different brightness on a common scale of about 1.
            Norm(i) = CalcNorm(Im(i))

            Put("Flat number " & i & " DarkExp = " & DarkExp & "  FlatExp = " & FlatExp & "  Norm = " & Norm(i))
        Next

        For X As Integer = 0 To N1 - 1
            For Y As Integer = 0 To N2 - 1
                Dim Sum As Double
                Dim SumSquares As Double
                Dim Num As Double
                Dim Mean As Double
                Dim Sigma As Double
                Dim MinVal As Double
                Dim MaxVal As Double
                Sum = 0
                SumSquares = 0
                Num = 0

                ' Normalize flats
                '
                For i As Integer = 0 To NumFlats - 1
                    ' Only these normalized values are compared in the clipping. The combine step
                    ' still sums the unnormalized calibrated values.
                    TestVal(i) = Im(i).Data(X, Y) / Norm(i)
                    Sum += TestVal(i)
                    Num += 1
                    SumSquares += TestVal(i) ^ 2
                Next

                ' Start sigma clipping
                '
                Mean = Sum / Num
                SumSquares = SumSquares / Num
                ' Population sigma, computed as the square root of mean(x²) minus mean². For
                ' values 1.0, 1.0, 1.0 and 1.4, the mean is 1.1, mean(x²) is 1.24 and sigma is
                ' about 0.173.
                Sigma = Math.Sqrt(SumSquares - Mean ^ 2)
                ' With Clip = 1 in that example, the band is about 0.927 to 1.273, so 1.4 is
                ' marked unused.
                MinVal = Mean - Clip * Sigma
                MaxVal = Mean + Clip * Sigma

                Sum = 0
                Num = 0
                For i As Integer = 0 To NumFlats - 1
                    ' Total grows only at the final pass, matching Removed, which counts only
                    ' final rejections. With 10 flats and 1 rejected per pixel, the figure shows
                    ' 1/10 = 10%.
                    If TestVal(i) <= MaxVal And TestVal(i) >= MinVal Then
                        WasUsed(i) = True
                    Else
                        WasUsed(i) = False
                    End If
                Next

                ' Recalculate the sigma clipping
                '
                Sum = 0
                SumSquares = 0
                Num = 0
                ' The second pass uses only the first-pass survivors, so the outlier no longer
                ' widens the band. In the example the mean becomes 1.0 and sigma becomes 0.
                For i As Integer = 0 To NumFlats - 1
                    If WasUsed(i) Then
                        Sum += TestVal(i)
                        Num += 1
                        SumSquares += TestVal(i) ^ 2
                    End If
                Next

                Mean = Sum / Num
                SumSquares = SumSquares / Num
                Sigma = Math.Sqrt(SumSquares - Mean ^ 2)
                MinVal = Mean - Clip * Sigma
                MaxVal = Mean + Clip * Sigma

                ' Calculate the combined flat
                '
                Sum = 0
                Num = 0

                ' The final test uses the second-pass band. Total and Removed are never reset, so
                ' they accumulate over every pixel and flat for the progress percentage.
                For i As Integer = 0 To NumFlats - 1
                    Total += 1
                    If TestVal(i) <= MaxVal And TestVal(i) >= MinVal Then
                        ' The raw calibrated values are averaged, so the master keeps the
                        ' brightness scale of the calibrated flats, not the normalized one.
                        Sum += Im(i).Data(X, Y)
                        Num += 1
                    Else
                        Removed += 1
                    End If
                Next

                ' If every flat is rejected at this pixel, the master value is set to 0.
                If Num > 0 Then
                    Master.Data(X, Y) = Sum / Num
                Else
                    Master.Data(X, Y) = 0
                End If
            Next
            ' Progress is updated, and Kill checked, once every 100 columns to keep the UI
            ' responsive without slowing the inner loop.
            If X Mod 100 = 0 Then
                lblStatus.Text = (X & " / " & N1 & "  Removed = " & Math.Round(Removed / Total * 100, 2)) & "%"
                Application.DoEvents()
                If Kill Then GoTo Finish
            End If

        Next

        MakeAndDisplayImage(Master)
        lblStatus.Text = "Removed = " & Math.Round((Removed / Total * 100), 2) & "%"
        Application.DoEvents()
        lblStatus.ForeColor = Color.DarkGreen
        Application.DoEvents()

Finish:
        ' Every exit, whether finished, failed or stopped, restores the caption to "Start" so the
        ' next click begins a new run.
        cmdStart.Text = "Start"
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Copies the image into fMain's single image slot and marks it as a 2-D, 32-bit float,
    ''' unscaled FITS image (BitsPerPix -32, BZero 0, BScale 1). It then rebuilds the header,
    ''' recomputes the display range and histogram, and redraws. The histogram fields are zeroed
    ''' between the two MinMax calls so GetHistogramAuto and SetAutoLevels start from the new data.
    ''' </summary>
    Sub MakeAndDisplayImage(ByRef Im As ImageType)

        fMain.ImageNum = 0
        fMain.NumImages = 1
        fMain.ImageData(0) = Im
        fMain.ImageData(0).Simple = True
        fMain.ImageData(0).BitsPerPix = -32
        fMain.ImageData(0).NAxis = 2
        fMain.ImageData(0).N3 = 1
        fMain.ImageData(0).BZero = 0.0#
        fMain.ImageData(0).BScale = 1.0#
        CreateHeaderFromData(fMain.ImageData(0))
        MinMax(fMain.ImageData(0))
        fMain.ImageData(0).HistogramMin = 0.0#
        fMain.ImageData(0).HistogramMax = 0.0#
        fMain.ImageData(0).HistDispMin = 0.0#
        fMain.ImageData(0).HistDispMax = 0.0#

        MinMax(fMain.ImageData(0))
        GetHistogramAuto(fMain.ImageData(0))
        SetAutoLevels(fMain.ImageData(0), 1, 20)

        fMain.PutFileName()
        DrawImage()

    End Sub

    ''' <summary>
    ''' Appends a line to the form's log list box. ProcessFlats uses it to record each flat's
    ''' exposures and norm.
    ''' </summary>
    Sub Put(S As String)
        ListBox1.Items.Add(S)

    End Sub

    ''' <summary>
    ''' Returns the mean pixel value inside a centred disc whose radius is a third of the smaller
    ''' dimension. For a 300 × 200 image, the radius is about 66.67. The box bounds (82.33, 217.67,
    ''' 32.33 and 167.67) become 82, 218, 32 and 168 when assigned to Integer, and only pixels
    ''' within the radius of the centre (150, 100) are averaged.
    ''' </summary>
    Function CalcNorm(Im As ImageType) As Double

        Dim N1 As Integer
        Dim N2 As Integer
        Dim NPix As Double
        Dim Total As Double
        Dim X As Integer
        Dim Y As Integer
        Dim X1 As Integer
        Dim Y1 As Integer
        Dim X2 As Integer
        Dim Y2 As Integer
        Dim cX As Double
        Dim Radius As Double

        N1 = Im.N1
        N2 = Im.N2

        Radius = Math.Min(N1, N2) / 3

        ' Calculate average value
        '
        X1 = N1 / 2 - (Radius + 1)
        X2 = N1 / 2 + (Radius + 1)
        Y1 = N2 / 2 - (Radius + 1)
        Y2 = N2 / 2 + (Radius + 1)

        For X = X1 To X2
            For Y = Y1 To Y2
                cX = Math.Sqrt(((X - N1 / 2) ^ 2) + ((Y - N2 / 2) ^ 2))
                ' Pixels outside the circle jump to the loop's Next, skipping the accumulation.
                If cX > Radius Then GoTo L100
                Total += Im.Data(X, Y)
                NPix += 1
L100:
            Next
        Next

        CalcNorm = Total / NPix
    End Function

End Class
