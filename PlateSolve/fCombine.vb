' Merges several images of equal size pixel by pixel into one 32-bit floating-point image in slot
' 0 of fMain, using either a plain mean or a two-pass sigma-clipped mean. The user picks files
' through cmdSelectImages_Click, which counts them, caps the count at MaxFiles and proposes a
' clipping factor through PutSigma. cmdCombine_Click then clears fMain's image slots, opens each
' file into Im, checks that the sizes match, combines the pixels, and builds the header, histogram
' and display. CombineImages reuses that handler for images already placed in Im by setting
' Preloaded, so NumFiles, Im and Preloaded are state shared by both paths. Any pixel value at or
' below -1E20 counts as missing and is left out of every sum.
Imports ValleRa
Imports ValleRa.ImageLib
Imports ValleRa.Utilities
Imports ValleRa.MatchLib

Public Class fCombine
    ''' <summary>
    ''' Count of images to combine, from 0 to NumFiles - 1. It is set from the dialog selection, or
    ''' for the length of one call by CombineImages.
    ''' </summary>
    Private NumFiles As Integer
    ''' <summary>
    ''' The arrays below use MaxFiles as their upper bound, so each holds MaxFiles + 1 entries, of
    ''' which only the first NumFiles are used.
    ''' </summary>
    Private MaxFiles As Integer = 30
    Private FullFileName(MaxFiles) As String
    ''' <summary>
    ''' Public so another form can fill it before calling CombineImages. Im(0) also becomes the
    ''' target of the combined result.
    ''' </summary>
    Public Im(MaxFiles) As ValleRa.ImageLib.ImageType
    ''' <summary>
    ''' True while CombineImages runs: Im(0 To NumFiles - 1) already hold the images, so no file is
    ''' opened.
    ''' </summary>
    Private Preloaded As Boolean

    Private Sub cmdSelectImages_Click(sender As Object, e As EventArgs) Handles cmdSelectImages.Click
        ' FilterIndex 3 opens the dialog on the third filter, "All files".
        CombineOFD.Multiselect = True
        CombineOFD.Title = "Select the Image files to combine"
        CombineOFD.Filter = "FIT files|*.fit; *.fits; *.fts"
        CombineOFD.Filter = CombineOFD.Filter & "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        CombineOFD.Filter = CombineOFD.Filter & "|All files|*.*"
        CombineOFD.FilterIndex = 3
        Dim Res As DialogResult = CombineOFD.ShowDialog()
        If Res <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' Counts the selection by walking FileNames. Only the first NumFiles names are read later.
        NumFiles = 0
        For Each A In CombineOFD.FileNames
            NumFiles += 1
        Next
        fMain.Put("Combine, NumFiles = " & NumFiles)
        If NumFiles < 2 Then
            MsgBox("At least 2 files must be selected")
            Exit Sub
        End If
        If NumFiles > MaxFiles Then
            MsgBox(String.Format("More than {0} files were selected, the first {1} will be used.", MaxFiles, MaxFiles))
            NumFiles = MaxFiles
        End If

        ' Proposes a clipping factor for this count, and enables Combine only once a selection of
        ' at least two files has passed the checks.
        PutSigma()
        cmdCombine.Enabled = True
        lblNum.Text = NumFiles
    End Sub

    ''' <summary>
    ''' Builds the combined image from the first NumFiles entries of Im, opening them from the
    ''' chosen files unless Preloaded is set.
    ''' </summary>
    Private Sub cmdCombine_Click(sender As Object, e As EventArgs) Handles cmdCombine.Click
        ' Sigma is parsed later with CDbl only in sigma mode, so it is validated only there.
        If rbSigma.Checked And Not IsNumeric(txtSigma.Text) Then
            MsgBox("Sigma is non-numeric")
            Exit Sub
        End If
        ' Every one of fMain's 16 slots is emptied before anything is loaded, and ImageNum -1
        ' marks that no image is current. An error further on therefore leaves fMain with no
        ' images at all.
        fMain.ImageNum = -1
        fMain.NumImages = 0
        For k As Integer = 0 To 15
            KillImage(fMain.ImageData(k))
            KillPlateList(fMain.Extracted(k))
        Next
        ' Reclaims the memory of the discarded images before the new files are read, and lets the
        ' form repaint.
        GC.Collect()
        Application.DoEvents()

        Dim j As Integer = 0
        For j = 0 To NumFiles - 1
            ' In preloaded mode the images are already in Im, so the dialog's names are not
            ' needed.
            If Not Preloaded Then FullFileName(j) = CombineOFD.FileNames(j)
        Next

        lblStatus.Text = "Opening file 1"
        lblStatus.ForeColor = Color.DarkRed
        Application.DoEvents()
        ' OrElse skips opening when the images are preloaded. If the first file fails to open, the
        ' whole block is skipped and no result is made.
        If Preloaded OrElse OpenAnyImageType(FullFileName(0), Im(0)) Then
            Dim N1 As Integer = Im(0).N1
            Dim N2 As Integer = Im(0).N2
            Dim Sum, Wgt, v As Double
            Dim N3i, N3 As Integer
            Dim NAxis As Integer = Im(0).NAxis
            N3i = Im(0).N3

            ' An image with fewer than three axes counts as a single plane, whatever N3 says. A
            ' plane count above 1 sends the work to the DataMP branches.
            If NAxis < 3 Then N3i = 1
            ReDim fMain.ImageData(0).Data(0 To N1 - 1, 0 To N2 - 1)
            If N3i > 1 Then ReDim fMain.ImageData(0).DataMP(0 To N1 - 1, 0 To N2 - 1, 0 To 2)
            ' Opens the remaining files. Each one must match the first in width, height and plane
            ' count, otherwise the process stops before any pixel is combined.
            For J = 1 To NumFiles - 1
                lblStatus.Text = "Opening file " & J + 1
                lblStatus.ForeColor = Color.DarkRed
                Application.DoEvents()
                Dim Opened As Boolean = Preloaded OrElse OpenAnyImageType(FullFileName(J), Im(J))
                N3 = Im(J).N3
                If Im(J).NAxis < 3 Then N3 = 1
                ' A file that fails to open ends the handler through Getout, with fMain already
                ' cleared.
                If Not Opened Then GoTo Getout
                If Im(J).N1 <> N1 Or Im(J).N2 <> N2 Or N3i <> N3 Then
                    MsgBox("Image sizes do not match. Process terminated.")
                    Exit Sub
                End If
            Next

            ' From here on fMain.ImageData(0) uses Im(0)'s pixel arrays, so the results are
            ' written over image 0. This works because each output pixel is stored only after
            ' every input value for it has been read.
            fMain.ImageData(0) = Im(0)
            ' Mean of the values that are present. For example 10, 12 and a missing -1E30 give Sum
            ' 22 and Wgt 2, so the pixel becomes 11. A pixel missing in every image becomes 0.
            If rbAverage.Checked = True Then
                If N3i = 1 Then
                    For i As Integer = 0 To N1 - 1
                        lblStatus.Text = "Averaging: " & i + 1 & " / " & N1
                        lblStatus.ForeColor = Color.DarkRed
                        Application.DoEvents()
                        For j = 0 To N2 - 1
                            Sum = 0
                            Wgt = 0
                            For k As Integer = 0 To NumFiles - 1
                                v = Im(k).Data(i, j)
                                If v > -1.0E+20 Then
                                    Sum += v
                                    Wgt += 1
                                End If
                            Next
                            If Wgt > 0 Then
                                v = Sum / Wgt
                            Else
                                v = 0
                            End If
                            fMain.ImageData(0).Data(i, j) = v
                        Next
                    Next
                Else
                    ' Same averaging, done separately for each colour plane of DataMP.
                    For ip As Integer = 0 To N3i - 1
                        For i As Integer = 0 To N1 - 1
                            lblStatus.Text = "Plane: " & ip + 1 & " / " & N3i & "    Averaging: " & i + 1 & " / " & N1
                            lblStatus.ForeColor = Color.DarkRed
                            Application.DoEvents()
                            For j = 0 To N2 - 1
                                Sum = 0
                                Wgt = 0
                                For k As Integer = 0 To NumFiles - 1
                                    v = Im(k).DataMP(i, j, ip)
                                    If v > -1.0E+20 Then
                                        Sum += v
                                        Wgt += 1
                                    End If
                                Next
                                If Wgt > 0 Then
                                    v = Sum / Wgt
                                Else
                                    v = 0
                                End If
                                fMain.ImageData(0).DataMP(i, j, ip) = v
                            Next
                        Next
                    Next
                End If
            End If
            ' Sigma clipping runs two passes per pixel. Each pass removes values outside Ave ±
            ' Sigma·Sig, then the pixel gets the mean of what remains.
            If rbSigma.Checked = True Then
                ' Vals holds one pixel's value from each image. Flag marks the values still
                ' counted in the result.
                Dim Vals(MaxFiles) As Double
                Dim Flag(MaxFiles) As Boolean
                ' Removed and GrandTot accumulate over the whole image, across planes too, so the
                ' status line shows the share of values clipped so far.
                Dim Removed, PctRemoved, GrandTot, Sigma, VTot, Ave, Sig, Hi, Lo As Double
                Sigma = CDbl(txtSigma.Text)
                If N3i = 1 Then
                    For i As Integer = 0 To N1 - 1
                        ' The percentage shown covers the rows finished before the current one.
                        If GrandTot > 0 Then
                            PctRemoved = Removed / GrandTot
                        Else
                            PctRemoved = 0
                        End If
                        PctRemoved *= 100
                        lblStatus.Text = "Progress: " & i + 1 & " / " & N1 & "  Removed: " & Math.Round(PctRemoved, 2) & " %"
                        lblStatus.ForeColor = Color.DarkRed
                        Application.DoEvents()
                        For j = 0 To N2 - 1
                            Sum = 0
                            Wgt = 0
                            VTot = 0
                            For k As Integer = 0 To NumFiles - 1
                                Flag(k) = False
                                v = Im(k).Data(i, j)
                                Vals(k) = v
                                If v > -1.0E+20 Then
                                    Flag(k) = True
                                    GrandTot += 1
                                    VTot += v * v 'add things up
                                    Sum += v
                                    Wgt += 1
                                End If
                            Next
                            If Wgt > 0 Then 'compute sigma
                                Ave = Sum / Wgt
                                ' Population variance, taken as the mean of squares minus the
                                ' square of the mean. A small negative result from rounding is
                                ' clamped to 0 rather than passed to Sqrt.
                                Sig = VTot / Wgt - Ave * Ave
                                If Sig >= 0 Then
                                    Sig = Math.Sqrt(Sig)
                                Else
                                    Sig = 0
                                End If
                            End If
                            ' Example with values 10, 11, 12 and 50 and Sigma 1.6: Ave is 20.75
                            ' and Sig is about 16.90, so Hi is about 47.79 and Lo about -6.29. The
                            ' 50 is removed.
                            Hi = Ave + Sigma * Sig
                            Lo = Ave - Sigma * Sig
                            For k As Integer = 0 To NumFiles - 1
                                ' Wgt drops by one for each removal, and the Wgt > 1 test stops
                                ' removals once the count is down to one.
                                If Wgt > 1 AndAlso (Vals(k) > Hi Or Vals(k) < Lo) Then
                                    Flag(k) = False
                                    Removed += 1
                                    Wgt -= 1
                                End If
                            Next

                            ' The second pass recomputes the statistics from the survivors only,
                            ' so the limits tighten. In the example, 10, 11 and 12 give Ave 11 and
                            ' Sig about 0.82, and nothing more is removed.
                            Sum = 0
                            Wgt = 0
                            VTot = 0
                            For k As Integer = 0 To NumFiles - 1
                                If Flag(k) Then
                                    VTot += Vals(k) * Vals(k)
                                    Sum += Vals(k)
                                    Wgt += 1
                                End If
                            Next
                            If Wgt > 0 Then 'compute sigma
                                Ave = Sum / Wgt
                                Sig = VTot / Wgt - Ave * Ave
                                If Sig >= 0 Then
                                    Sig = Math.Sqrt(Sig)
                                Else
                                    Sig = 0
                                End If
                            End If
                            Hi = Ave + Sigma * Sig
                            Lo = Ave - Sigma * Sig
                            For k As Integer = 0 To NumFiles - 1
                                If Wgt > 1 AndAlso (Vals(k) > Hi Or Vals(k) < Lo) Then
                                    Flag(k) = False
                                    Removed += 1
                                    Wgt -= 1
                                End If
                            Next

                            ' The result is the mean of the flagged values, or 0 if none are left.
                            ' In the example the pixel becomes 11.
                            Sum = 0
                            Wgt = 0
                            For k As Integer = 0 To NumFiles - 1
                                If Flag(k) Then
                                    Sum += Vals(k)
                                    Wgt += 1
                                End If
                            Next
                            If Wgt > 0 Then
                                Ave = Sum / Wgt
                            Else
                                Ave = 0
                            End If
                            fMain.ImageData(0).Data(i, j) = Ave
                        Next
                    Next
                Else
                    ' Same two-pass clipping, done for each plane of DataMP.
                    For ip As Integer = 0 To N3i - 1
                        For i As Integer = 0 To N1 - 1
                            If GrandTot > 0 Then
                                PctRemoved = Removed / GrandTot
                            Else
                                PctRemoved = 0
                            End If
                            PctRemoved *= 100
                            lblStatus.Text = "Plane: " & ip + 1 & " / " & N3i & "   Progress: " & i + 1 & " / " & N1 & "  Removed: " & Math.Round(PctRemoved, 2) & " %"
                            lblStatus.ForeColor = Color.DarkRed
                            Application.DoEvents()
                            For j = 0 To N2 - 1
                                Sum = 0
                                Wgt = 0
                                VTot = 0
                                For k As Integer = 0 To NumFiles - 1
                                    Flag(k) = False
                                    v = Im(k).DataMP(i, j, ip)
                                    Vals(k) = v
                                    If v > -1.0E+20 Then
                                        Flag(k) = True
                                        GrandTot += 1
                                        VTot += v * v 'add things up
                                        Sum += v
                                        Wgt += 1
                                    End If
                                Next
                                If Wgt > 0 Then 'compute sigma
                                    Ave = Sum / Wgt
                                    Sig = VTot / Wgt - Ave * Ave
                                    If Sig >= 0 Then
                                        Sig = Math.Sqrt(Sig)
                                    Else
                                        Sig = 0
                                    End If
                                End If
                                Hi = Ave + Sigma * Sig
                                Lo = Ave - Sigma * Sig
                                For k As Integer = 0 To NumFiles - 1
                                    If Wgt > 1 AndAlso (Vals(k) > Hi Or Vals(k) < Lo) Then
                                        Flag(k) = False
                                        Removed += 1
                                        Wgt -= 1
                                    End If
                                Next

                                Sum = 0
                                Wgt = 0
                                VTot = 0
                                For k As Integer = 0 To NumFiles - 1
                                    If Flag(k) Then
                                        VTot += Vals(k) * Vals(k)
                                        Sum += Vals(k)
                                        Wgt += 1
                                    End If
                                Next
                                If Wgt > 0 Then 'compute sigma
                                    Ave = Sum / Wgt
                                    Sig = VTot / Wgt - Ave * Ave
                                    If Sig >= 0 Then
                                        Sig = Math.Sqrt(Sig)
                                    Else
                                        Sig = 0
                                    End If
                                End If
                                Hi = Ave + Sigma * Sig
                                Lo = Ave - Sigma * Sig
                                For k As Integer = 0 To NumFiles - 1
                                    If Wgt > 1 AndAlso (Vals(k) > Hi Or Vals(k) < Lo) Then
                                        Flag(k) = False
                                        Removed += 1
                                        Wgt -= 1
                                    End If
                                Next

                                Sum = 0
                                Wgt = 0
                                For k As Integer = 0 To NumFiles - 1
                                    If Flag(k) Then
                                        Sum += Vals(k)
                                        Wgt += 1
                                    End If
                                Next
                                If Wgt > 0 Then
                                    Ave = Sum / Wgt
                                Else
                                    Ave = 0
                                End If
                                fMain.ImageData(0).DataMP(i, j, ip) = Ave
                            Next
                        Next
                    Next
                End If
            End If

            'we should have a new image to save, will put in ImageData(0)
            fMain.ImageNum = 0
            ' The result becomes the only image in fMain. BitsPerPix -32 is the FITS code for
            ' 32-bit floats, and BZero 0 with BScale 1 means the stored values are used as they
            ' are.
            fMain.NumImages = 1
            fMain.ImageData(0).Simple = True
            fMain.ImageData(0).BitsPerPix = -32
            fMain.ImageData(0).NAxis = NAxis
            fMain.ImageData(0).N1 = N1
            fMain.ImageData(0).N2 = N2
            fMain.ImageData(0).N3 = N3i
            fMain.ImageData(0).BZero = 0.0#
            fMain.ImageData(0).BScale = 1.0#
            If N3i > 1 Then ImageLib.GetMonochrome(fMain.ImageData(0))

            ' The header is created before the HISTORY card is appended, so that card lands in the
            ' new header.
            ImageLib.CreateHeaderFromData(fMain.ImageData(0))

            ImageLib.AppendHeader(fMain.ImageData(0).Header, fMain.ImageData(0).NumHeader, "HISTORY",
                                  "'Combined using PlateSolve V3 from " & NumFiles & " images'")
            fMain.ImageData(0).FullFileName = "NewFile.fit"
            ' Histogram limits are zeroed before MinMax and GetHistogramAuto work them out again
            ' for the new pixels.
            fMain.ImageData(0).HistogramMin = 0.0
            fMain.ImageData(0).HistogramMax = 0.0
            fMain.ImageData(0).HistDispMin = 0.0
            fMain.ImageData(0).HistDispMax = 0.0
            ImageLib.MinMax(fMain.ImageData(0))
            ImageLib.GetHistogramAuto(fMain.ImageData(0))
            ImageLib.SetAutoLevels(fMain.ImageData(0), 1.0, 20.0)
            ' Slot 0's name in fMain's list is updated before PutFileName shows it.
            fMain.FullFileName(fMain.ImageNum) = fMain.ImageData(0).FullFileName
            fMain.PutFileName()

            ' The view is centred on the middle of the new image. For example, a 1024 × 768 image
            ' gives Icen 512 and Jcen 384.
            Display.Icen = fMain.ImageData(0).N1 / 2.0
            Display.Jcen = fMain.ImageData(0).N2 / 2.0
            Display.Zoom = 0
            DrawImage()
            Application.UseWaitCursor = False
        End If

' Jump target used when an image fails to open.
Getout:
    End Sub
    ''' <summary>
    ''' Combines the N images a caller has placed in Im(0 To N - 1), all of one size, by sigma clipping
    ''' at Sigma, or at the default for N files when Sigma is 0, into slot 0 of fMain, as the Combine
    ''' button does. fAlignCombineTable hands on its registered images this way.
    ''' </summary>
    Public Sub CombineImages(ByVal N As Integer, ByVal Sigma As Double)
        ' NumFiles is swapped for N only for the length of this call.
        Dim SavedNumFiles As Integer = NumFiles
        NumFiles = N
        PutSigma()
        ' A positive Sigma overrides the default that PutSigma has just written for N files.
        If Sigma > 0 Then txtSigma.Text = Sigma
        rbSigma.Checked = True
        ' Preloaded makes cmdCombine_Click skip both the dialog's file names and the file opening.
        ' N must stay within Im's MaxFiles + 1 entries.
        Preloaded = True
        ' The handler ignores its arguments, so Nothing is passed for both.
        cmdCombine_Click(Nothing, Nothing)
        Preloaded = False
        ' The count of the files chosen in this form stays for its own Combine button.
        NumFiles = SavedNumFiles
    End Sub

    ''' <summary>
    ''' Chooses the default clipping factor from the file count, with smaller factors for fewer
    ''' files. For example, 5 files give 1.77. Counts not listed, two files or twelve and more, get
    ''' 2.5.
    ''' </summary>
    Private Sub PutSigma()
        Dim sig As Double = 2.5
        Select Case NumFiles
            Case 11
                sig = 2.4
            Case 10
                sig = 2.35
            Case 9
                sig = 2.3
            Case 8
                sig = 2.2
            Case 7
                sig = 2.05
            Case 6
                sig = 1.9
            Case 5
                sig = 1.77
            Case 4
                sig = 1.6
            Case 3
                sig = 1.4
        End Select
        txtSigma.Text = Math.Round(sig, 2)
    End Sub

    ''' <summary>
    ''' With fMain as its Owner, this form stays in front of the main window.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = fMain : Me.TopLevel = True
    End Sub
End Class
