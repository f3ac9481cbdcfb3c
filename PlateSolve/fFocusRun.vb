' Measures how focus changes across a set of at least four FITS images whose filenames carry a
' focuser position, and finds best focus. The run goes AnalyzeFocusRun → OpenImages (pick files,
' fill the label table, load and extract stars) → AnalyzeStars → FitAndDisplay. AnalyzeStars turns
' each image's stars into an SNR-weighted RMS spot diameter for the whole frame and for a 3 x 3
' grid of zones. FitAndDisplay fits a parabola to diameter squared against focus position, plots
' it and fills the grid labels. The methods share per-image arrays indexed by image number
' together with fMain.NumImages, fMain.Extracted and IsUsed. Clicking a plotted point toggles
' IsUsed and refits.
Imports ValleRa
Imports ValleRa.ImageLib
Imports ValleRa.MatchLib
Imports ValleRa.MathLib
Imports ValleRa.DebugLib
Imports ValleRa.ProcLib
Imports ValleRa.StringLib
Imports ValleRa.PlotLib
Imports System.Math
Imports System.ComponentModel

Public Class fFocusRun

    ' Members used for creation of custom tables in a form
    Public TableTop As Integer
    Public TableLeft As Integer
    Public TableWidth As Integer
    Public TableHeight As Integer
    Public NumRows, NumColumns As Integer
    Public ElementWidth() As Integer
    Public ElementHeight As Integer
    Public TableColor, HeaderColor, SelectedColor As Color
    Public HasHeaderRow As Boolean
    Public SelectedRow As Integer
    Public lblTable(,) As Label
    Public lblHeader() As Label

    ''' <summary>
    ''' Plot object built in New once picGraph exists; its symbol screen positions (Isym, Jsym)
    ''' follow the order in which DrawGraph adds the points.
    ''' </summary>
    Private plt As ValleRa.PlotLib
    Private IsUsed(15) As Boolean             ' True for each point used on the focus curve
    ''' <summary>
    ''' Extent of the area split into the 3 x 3 grid, copied from the first image's extraction
    ''' before AnalyzeStars runs.
    ''' </summary>
    Private Px, Py As Double

    Private Diam(15, 3, 3) As Double          ' RMS spot diameter for 3 x 3 grid on focal plane
    Protected DiamFull(15) As Double          ' RMS spot diameter for full image
    ''' <summary>
    ''' Offset of each image's focus position from image 0's position, so image 0 is always 0.
    ''' </summary>
    Private RelPos(15) As Double              ' Relative focus position [adjust to best focus pos]
    Private NumStars(15, 3, 3) As Integer     ' Number of stars found from each zone & image
    Private NumStarsFull(15) As Integer       ' Number of stars found from entire image

    ''' <summary>
    ''' Set to -1.0E+20 by GetFocusPos when no number follows FOCUS or FOC in the filename.
    ''' </summary>
    Public FocusPos(15) As Double             ' Absolute focus position [from filename]
    ''' <summary>
    ''' Absolute position, i.e. the vertex of the full-field fit plus FocusPos(0).
    ''' </summary>
    Public BestFocusPos As Double             ' Best focus position from curve fit
    ''' <summary>
    ''' Set by the first DrawGraph; resizing and point clicks do nothing until it is True.
    ''' </summary>
    Public HaveGraph As Boolean

    ''' <summary>
    ''' Must run after OpenImages has filled fMain.Extracted and after Px, Py are set, because every
    ''' zone is cut from 0..Px by 0..Py.
    ''' </summary>
    Public Sub AnalyzeStars()

        Dim x0, y0, x1, y1 As Double
        ' Analyze RMS spot position and number of stars in each image 
        ' Full image
        For i = 0 To fMain.NumImages - 1
            ' Region 0,0 to Px,Py covers the whole frame; the weighted mean RMS is doubled to give
            ' a diameter.
            DiamFull(i) = 2 * WRMSByRegion(i, 0, 0, Px, Py, NumStarsFull(i))
            ' Example: positions 1200, 1250, 1300 give RelPos 0, 50, 100, which keeps the fit's x
            ' values small.
            RelPos(i) = FocusPos(i) - FocusPos(0)
        Next i

        ' 3 x 3 grid
        fMain.Put("")
        For i = 0 To 2
            For j = 0 To 2
                ' Zone i runs along x and zone j along y; with Px = 3000 the cell i = 1 spans x
                ' 1000 to 2000, and WRMSByRegion's half-open bounds put a star on a border in only
                ' one cell.
                x0 = i * Px / 3 : y0 = j * Py / 3 : x1 = (i + 1) * Px / 3 : y1 = (j + 1) * Py / 3
                For n = 0 To fMain.NumImages - 1
                    Diam(n, i, j) = 2 * WRMSByRegion(n, x0, y0, x1, y1, NumStars(n, i, j))
                Next n
            Next j
        Next i

    End Sub

    ''' <summary>
    ''' Fits D^2 = a(0) + a(1)x + a(2)x^2 to the images marked in IsUsed, for the full field and
    ''' then for each grid cell. The vertex -a(1)/(2a(2)) gives best focus and the curve's value
    ''' there gives the smallest diameter. Runs again after each point toggle; the diameters
    ''' themselves are not recomputed.
    ''' </summary>
    Public Sub FitAndDisplay()
        Dim X(15), Y(15), a(3) As Double
        Dim Ymin(15), Ymax(15), BestPos(3, 3), BestY(3, 3) As Double
        Dim fTol, sfTol, D0, BestD, BestY0 As Double
        Dim n As Integer


        ' Do curve fit for full field
        n = 0
        For i = 0 To fMain.NumImages - 1
            If IsUsed(i) Then
                ' n counts only the used images, so entries of X and Y past n keep stale values
                ' and only the first n go to the fit.
                Y(n) = DiamFull(i) ^ 2 : X(n) = RelPos(i) : n += 1
            End If
        Next i

        PolyLSF(X, Y, n, a, 2)
        ' -1.0E+20 stays as the best position when a(2) is zero and the curve has no vertex.
        fTol = 0 : sfTol = 0 : BestY0 = -1.0E+20
        If a(2) <> 0 Then
            BestY0 = -a(1) / (2 * a(2))
            fTol = a(0) + a(1) * BestY0 + a(2) * BestY0 ^ 2
            ' Offset from best focus at which D^2 grows by 5% of its minimum, from a(2)dx^2 =
            ' 0.05·min; e.g. min 16, a(2) = 0.01 gives sqrt(80) ≈ 8.94. It must use fTol before
            ' the next line turns it into a diameter.
            If fTol > 0 Then sfTol = Sqrt(0.05 * fTol / a(2))
            If fTol > 0 Then fTol = Sqrt(fTol)
        End If

        ' Draw graph
        DrawGraph(RelPos, DiamFull, a, BestY0 + FocusPos(0))
        ' Adds FocusPos(0) back to turn the relative vertex into a focuser position.
        BestFocusPos = BestY0 + FocusPos(0)
        lblBestFocus.Text = Round(BestY0 + FocusPos(0), 2)
        lblFtolAve.Text = Round(sfTol, 2)
        lblRMSDiam.Text = Round(fTol, 2)

        ' Do fits on 3 x 3 grid
        For i = 0 To 2
            For j = 0 To 2
                ' X and Y are reused for each cell; n restarts so each fit sees only that cell's
                ' used images.
                n = 0
                For k = 0 To fMain.NumImages - 1
                    If IsUsed(k) Then
                        Y(n) = Diam(k, i, j) ^ 2 : X(n) = RelPos(k) : n += 1
                    End If
                Next k
                ' Get the best focus from the fitted curve
                PolyLSF(X, Y, n, a, 2)
                fTol = 0 : sfTol = 0 : BestY0 = -1.0E+20
                If a(2) <> 0 Then
                    BestY0 = -a(1) / (2 * a(2))
                    fTol = a(0) + a(1) * BestY0 + a(2) * BestY0 ^ 2
                    If fTol > 0 Then fTol = Sqrt(fTol)
                End If
                ' Positions stay relative to image 0 here, and the minimum diameter is 0 when the
                ' fitted minimum is not positive.
                BestPos(i, j) = BestY0 : BestY(i, j) = fTol
            Next j
        Next i

        ' Adjust everything to the central focus pos
        D0 = BestPos(1, 1)
        ' Subtracting the central cell's best position makes the centre read 0 and each other cell
        ' show how far its focus lies from the centre.
        For i = 0 To 2
            For j = 0 To 2
                BestPos(i, j) = BestPos(i, j) - D0
            Next j
        Next i

        ' Put focus info
        PutFocalSurface(BestPos)
        ' Minimum diameters per zone, shown with two decimals.
        PutMinSize(BestY)

    End Sub

    ''' <summary>
    ''' Entry point: each step depends on the state left by the one before it.
    ''' </summary>
    Public Sub AnalyzeFocusRun()

        Dim x0, y0, x1, y1 As Double
        Dim n As Integer

        ' Read all the images
        OpenImages()
        ' The table is drawn only once 4 or more images are chosen, and a failed read closes the
        ' form, so nothing is measured after a cancel, too few images or a failed read.
        If IsDisposed Or NumRows < 4 Then Exit Sub

        ' Make sure all images are initially used
        For i = 0 To fMain.NumImages - 1
            ' Every point starts active; the graph click handler later turns points off and on.
            IsUsed(i) = True
        Next i

        ' Get the extraction parameters
        Px = fMain.Extracted(0).Px : Py = fMain.Extracted(0).Py

        ' Find stars in each image and analyze the size and location
        AnalyzeStars()

        ' Fit the data and display the results
        FitAndDisplay()

        ' The aberration form is reachable only once a full analysis has finished.
        cmdAberration.Enabled = True

    End Sub

    ''' <summary>
    ''' Returns the SNR-weighted mean of the stars' RMS inside X0 &lt;= x &lt; X1, Y0 &lt;= y &lt;
    ''' Y1 and counts them in NumStars. With no qualifying star Wsum stays 0, so the result is 0/0,
    ''' which is NaN for Double.
    ''' </summary>
    Public Function WRMSByRegion(ImageNum As Integer, X0 As Double, Y0 As Double, X1 As Double, Y1 As Double, _
        ByRef NumStars As Integer) As Double

        Dim i, NumPlate As Integer
        Dim x, y, w, wx, Wsum, SNR, AR, Max As Double
        NumPlate = fMain.Extracted(ImageNum).NumPlate

        NumStars = 0 : wx = 0 : Wsum = 0
        For i = 0 To NumPlate - 1
            x = fMain.Extracted(ImageNum).Plate(i).Xcen : y = fMain.Extracted(ImageNum).Plate(i).Ycen
            Max = fMain.Extracted(ImageNum).Plate(i).Max : AR = fMain.Extracted(ImageNum).Plate(i).AR
            ' Skips stars whose peak is at or above 90% of Saturation and those whose AR is not
            ' strictly between 0 and 2.
            If Max < 0.9 * Saturation And AR > 0 And AR < 2 Then
                If x >= X0 And x < X1 And y >= Y0 And y < Y1 Then
                    NumStars += 1 : w = fMain.Extracted(ImageNum).Plate(i).RMS
                    ' Raising SNR to 0.3 squeezes the weights: SNR 100 weighs about 3.98 and SNR
                    ' 10 about 2.0, so bright stars count more without dominating.
                    SNR = fMain.Extracted(ImageNum).Plate(i).SNR : SNR = SNR ^ 0.3
                    Wsum += SNR : wx += SNR * w
                End If
            End If
        Next i
        wx = wx / Wsum : Return wx

    End Function

    ''' <summary>
    ''' Plots each image's diameter against its absolute focus position, the fitted curve and a red
    ''' marker at BF. The Diam parameter hides the field of the same name, so the values plotted are
    ''' the ones passed in.
    ''' </summary>
    Private Sub DrawGraph(RelPos() As Double, Diam() As Double, Coeff() As Double, BF As Double)

        Dim X(1000), Y(1000) As Double
        Dim i As Integer
        Dim xmn, xmx, x1, x2 As Double

        ' Set up a linear transform from Image coordinates to Screen coordinates
        plt.ResetGraph()
        plt.TopMargin = 14 : plt.RightMargin = 20
        plt.XAxisLabel = "Focus Position" : plt.YAxisLabel = "Spot Diameter (pixels)"

        ' Display the focus
        xmx = FocusPos(0) : xmn = RelPos(0) : x2 = RelPos(0)
        For i = 0 To fMain.NumImages - 1
            xmn = Min(xmn, RelPos(i)) : x2 = Max(x2, RelPos(i))
        Next i
        ' Pads the range by 5% on each side; RelPos 0..100 gives -5..105.
        x1 = xmn - 0.05 * (x2 - xmn) : x2 = x2 + 0.05 * (x2 - xmn)

        Dim s As Color
        ' Symbols go in image order, which lets the mouse handler map symbol i to image i; dark
        ' red marks excluded points.
        For i = 0 To fMain.NumImages - 1
            If IsUsed(i) Then
                s = Color.FromArgb(50, 255, 255)
            Else
                s = Color.FromArgb(160, 70, 70)
            End If
            plt.AddSymbol(RelPos(i) + xmx, Diam(i), 4, s)
        Next i
        For i = 0 To 1000
            X(i) = x1 + (x2 - x1) * i / 1000.0#
            ' The fit is in D^2, so the square root gives back a diameter; x is shifted to
            ' absolute only after the polynomial is evaluated on the relative value.
            Y(i) = Sqrt(Coeff(0) + Coeff(1) * X(i) + Coeff(2) * X(i) ^ 2)
            X(i) = X(i) + xmx
        Next i
        plt.AddGraph(X, Y, 1000, Color.FromArgb(90, 90, 90))

        ' The y axis always includes 0 and reaches at least 1 pixel.
        plt.AutoSetPlotArea() : If plt.Ymin > 0 Then plt.Ymin = 0.0#
        If plt.Ymax < 1 Then plt.Ymax = 1.0#
        plt.ExpandPlotArea(0.06)
        ' The best-focus marker is a vertical line through the lower 20% of the plot height.
        X(0) = BF : Y(0) = plt.Ymin
        X(1) = BF : Y(1) = plt.Ymin + 0.2 * (plt.Ymax - plt.Ymin)
        plt.AddGraph(X, Y, 2, Color.Red)
        ' HaveGraph is set here so later resizes and clicks can use the plot.
        plt.DrawPlot(picGraph) : HaveGraph = True
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Asks for the images, clears all 16 image and plate slots, builds the table, loads and
    ''' optionally calibrates each file, reads its focus position and extracts stars. Cancel or
    ''' fewer than 4 files leaves without building the table; a failed read, an unreadable position
    ''' or too few images closes the form.
    ''' </summary>
    Public Sub OpenImages()

        Dim fn As String
        Dim i, iMax, xfsize, NumSel As Integer

        fMain.chkMatched.Checked = False ' Make sure this is not set to true when opening new images

        fMain.OpenFileDialog2.Multiselect = True
        fMain.OpenFileDialog2.Title = "Select the Image files to analyze"
        fMain.OpenFileDialog2.Filter = "FIT files|*.fit; *.fits; *.fts"
        fMain.OpenFileDialog2.Filter = fMain.OpenFileDialog2.Filter & "|All files|*.*"
        fMain.OpenFileDialog2.FilterIndex = 1
        fMain.OpenFileDialog2.InitialDirectory = Config.FocusRunDir

        ' Everything below runs only when the dialog returns OK.
        If fMain.OpenFileDialog2.ShowDialog() = DialogResult.OK Then
            NumSel = 0
            For Each fn In fMain.OpenFileDialog2.FileNames
                NumSel += 1
            Next fn

            If NumSel < 4 Then
                MsgBox("Focus runs require at least 4 images.")
                Exit Sub
            End If

            ' Resetting the counts before freeing keeps the main form from using images that are
            ' being cleared.
            fMain.ImageNum = -1 : fMain.NumImages = 0
            ' Initialize and clean up
            For i = 0 To 15
                ' All 16 slots are cleared, not just the ones about to be filled.
                KillImage(fMain.ImageData(i))
                KillPlateList(fMain.Extracted(i))
            Next i
            GC.Collect()
            Application.DoEvents()
            fMain.chkMatched.Checked = False : fMain.chkExtracted.Checked = False

            ' The table gets one row per selected file; the status label sits below it, and the
            ' form grows when the table would not fit.
            DrawImageTable(NumSel)
            lblStatus.Top = TableHeight + 8
            xfsize = TableHeight + 70
            If xfsize > Me.Height Then Me.Height = xfsize

            iMax = 0
            For Each fn In fMain.OpenFileDialog2.FileNames
                ' The folder of each file is kept so the next dialog opens there.
                Config.FocusRunDir = System.IO.Path.GetDirectoryName(fn)
                Me.Text = "Focus Run -- " & ValleRa.StringLib.TrimDelimited((Config.FocusRunDir & "\"), "\", 70)
                fMain.FullFileName(iMax) = fn
                lblStatus.Text = "Loading image " & Trim(iMax + 1) & " ..."
                lblStatus.ForeColor = Color.DarkRed        ' Set status color to dark red
                Application.DoEvents()
                SelectRow(iMax)
                ' Closing the form here makes AnalyzeFocusRun stop on its IsDisposed check.
                If Not fMain.OpenImage(fn, fMain.ImageData(iMax)) Then Close() : Exit Sub
                If Config.AutoCal Then fMain.CalibrateImage(fMain.ImageData(iMax)) 'Calibrate with Darks and FlatFields
                If Config.HotPixel Then fMain.RemoveHotPixels(fMain.ImageData(iMax)) 'Remove Hot Pixels

                ' Get focus possition from filename
                If iMax < 15 Then
                    ' Only the first 15 files get a focus position and are counted, so NumImages
                    ' never goes above 15.
                    FocusPos(iMax) = GetFocusPos(fn)
                    lblTable(1, iMax).Text = FocusPos(iMax)
                    Application.DoEvents()
                    iMax = iMax + 1
                End If
            Next fn
            ' From here on, every loop over images is bounded by this count.
            fMain.NumImages = iMax

            ' Make sure we have read all the focus positions
            For i = 0 To fMain.NumImages - 1
                ' -1.0E+20 is GetFocusPos's value for a name without a readable number.
                If FocusPos(i) = -1.0E+20 Then
                    MsgBox("Cannot read the focus position from the filename.")
                    Close() : Exit Sub
                End If
            Next i
            If fMain.NumImages < 4 Then
                MsgBox("Focus runs require at least 4 images.")
                Close() : Exit Sub
            End If

            ' Shows one image button per loaded image and hides the rest up to index 14.
            fMain.Panel1.Width = 27
            For i = 0 To fMain.NumImages - 1
                fMain.cmdShowImage(i).Visible = True
            Next i
            For i = fMain.NumImages To 14
                fMain.cmdShowImage(i).Visible = False
            Next i

            ' The display is centred on image 0 at zoom 0 before the match parameters are set and
            ' extraction starts.
            fMain.ImageNum = 0
            ' Center the images
            Display.Icen = fMain.ImageData(fMain.ImageNum).N1 / 2.0#
            Display.Jcen = fMain.ImageData(fMain.ImageNum).N2 / 2.0#
            Display.Zoom = 0
            fMain.SetMatchLibParms()

            lblStatus.ForeColor = Color.DarkRed        ' Set status color to dark red

            iMax = 0
            ' Each image is selected, drawn and then extracted, so the table and picture follow
            ' the progress.
            For i = 0 To fMain.NumImages - 1
                SelectRow(i) : fMain.ShowButtonSelected(i)
                fMain.ImageNum = i : DrawImage()
                lblStatus.Text = "Extracting stars from image " & Trim(i + 1) & " ..."
                Application.DoEvents()

                ' Extract the stars
                ExtractStars(fMain.ImageData(i), fMain.Extracted(i))
                If fMain.Extracted(i).NumPlate > iMax Then iMax = fMain.Extracted(i).NumPlate
                lblTable(2, i).Text = fMain.Extracted(i).NumPlate
                ' Column 2 shows the star count and column 3 twice the extraction's WRMS, i.e. a
                ' diameter.
                lblTable(3, i).Text = Round(2 * fMain.Extracted(i).WRMS, 2)
                Application.DoEvents()
            Next i
            lblStatus.Text = "Ready..."

            fMain.cmdPlateMatch.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Sets every column to Width0, then overrides a column only when its optional width is
    ''' positive and the column exists; InitColumns(4, 50, 80) gives 50, 80, 50, 50. Must come
    ''' before InitTable, which uses NumColumns.
    ''' </summary>
    Public Sub InitColumns(Columns As Integer, Width0 As Integer, Optional Width1 As Integer = 0, _
        Optional Width2 As Integer = 0, Optional Width3 As Integer = 0, Optional Width4 As Integer = 0, _
        Optional Width5 As Integer = 0, Optional Width6 As Integer = 0, Optional Width7 As Integer = 0, _
        Optional Width8 As Integer = 0)

        NumColumns = Columns
        ' ReDim gives NumColumns + 1 elements, so index NumColumns is never set.
        ReDim ElementWidth(NumColumns)
        For i = 0 To NumColumns - 1
            ElementWidth(i) = Width0
        Next i
        If NumColumns > 1 And Width1 > 0 Then ElementWidth(1) = Width1
        If NumColumns > 2 And Width2 > 0 Then ElementWidth(2) = Width2
        If NumColumns > 3 And Width3 > 0 Then ElementWidth(3) = Width3
        If NumColumns > 4 And Width4 > 0 Then ElementWidth(4) = Width4
        If NumColumns > 5 And Width5 > 0 Then ElementWidth(5) = Width5
        If NumColumns > 6 And Width6 > 0 Then ElementWidth(6) = Width6
        If NumColumns > 7 And Width7 > 0 Then ElementWidth(7) = Width7
        If NumColumns > 8 And Width8 > 0 Then ElementWidth(8) = Width8

    End Sub

    ''' <summary>
    ''' Creates a new label for every cell and header and adds it to the form; headers stay hidden
    ''' until DrawTable places them.
    ''' </summary>
    Public Sub InitTable(Rows As Integer, Optional ElHeight As Integer = 22, Optional HasHeader As Boolean = False)

        NumRows = Rows : ReDim lblTable(NumColumns, NumRows), lblHeader(NumColumns)
        TableColor = Color.FromArgb(250, 250, 250) : HeaderColor = Color.FromArgb(225, 225, 245)
        SelectedColor = Color.FromArgb(195, 220, 255)
        ElementHeight = ElHeight : HasHeaderRow = HasHeader
        For i = 0 To NumColumns - 1
            lblHeader(i) = New Label : Me.Controls.Add(lblHeader(i)) : lblHeader(i).Visible = False
            For j = 0 To NumRows - 1
                lblTable(i, j) = New Label : Me.Controls.Add(lblTable(i, j))
                ' Every cell uses the same handler, which works out the row from the label's
                ' position.
                AddHandler lblTable(i, j).Click, AddressOf lblTable_Click
            Next j
        Next i

    End Sub

    ''' <summary>
    ''' Works out the row from the label's Top: with TableTop 5, height 22 and a header, Top 71
    ''' gives 71 - 22 = 49 and (49 - 5)/22 = 2. The image of that row is then shown in the main
    ''' form.
    ''' </summary>
    Private Sub lblTable_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Selects a row in the table and highlights it.

        Dim lbl As Label = CType(sender, Label)

        Dim X, Y, row As Integer
        X = lbl.Left : Y = lbl.Top
        If HasHeaderRow Then Y = Y - ElementHeight
        row = CInt((Y - TableTop) / ElementHeight)
        SelectRow(row)
        fMain.ImageNum = row : fMain.ShowButtonSelected(fMain.ImageNum) : DrawImage()

    End Sub

    ''' <summary>
    ''' Gives a cell its fixed size, centred text, border and colour and makes it visible.
    ''' </summary>
    Private Sub UpdateLabel(ByRef lbl As Label, X As Integer, Y As Integer, Width As Integer, _
        Height As Integer, Color As System.Drawing.Color)

        lbl.AutoSize = False
        lbl.Width = Width : lbl.Height = Height
        lbl.TextAlign = ContentAlignment.MiddleCenter
        lbl.Left = X
        lbl.Top = Y
        lbl.BorderStyle = BorderStyle.Fixed3D
        lbl.BackColor = Color
        lbl.Visible = True

    End Sub

    ''' <summary>
    ''' Rows past the table's last row are ignored; the previously selected row goes back to
    ''' TableColor before the new one is highlighted.
    ''' </summary>
    Public Sub SelectRow(Row As Integer)

        If Row <= NumRows - 1 Then
            For col = 0 To NumColumns - 1
                If SelectedRow < NumRows Then lblTable(col, SelectedRow).BackColor = TableColor
                lblTable(col, Row).BackColor = SelectedColor
            Next col
            SelectedRow = Row
        End If

    End Sub

    ''' <summary>
    ''' TableWidth, like TableHeight, is a coordinate: the right edge, TableLeft plus all column
    ''' widths.
    ''' </summary>
    Public Sub DrawTable(Left As Integer, Top As Integer)
        ' Lays out the header row (ElementHeight high) and the cells; TableHeight ends at the
        ' table's bottom edge.

        Dim X, Y As Integer
        TableLeft = Left : TableTop = Top
        Y = TableTop : X = TableLeft
        For col = 0 To NumColumns - 1
            If HasHeaderRow Then UpdateLabel(lblHeader(col), X, Y, ElementWidth(col), ElementHeight, HeaderColor)
            X += ElementWidth(col)
        Next col
        If HasHeaderRow Then Y += ElementHeight
        For row = 0 To NumRows - 1
            X = TableLeft
            For col = 0 To NumColumns - 1
                UpdateLabel(lblTable(col, row), X, Y + row * ElementHeight, ElementWidth(col), ElementHeight, If(row = SelectedRow, SelectedColor, TableColor))
                X += ElementWidth(col)
            Next col
        Next row
        ' Example: top 5, header 22 and 6 rows of 22 give TableHeight 5 + 22 + 132 = 159.
        TableWidth = X : TableHeight = Y + NumRows * ElementHeight

    End Sub

    ''' <summary>
    ''' Four 50-pixel columns and 22-pixel rows, with a header; cells start at "0" and column 0
    ''' holds the 1-based image number.
    ''' </summary>
    Public Sub DrawImageTable(NumImages As Integer)
        ' Draw a table of image properties

        InitColumns(4, 50)
        InitTable(NumImages, 22, True)

        lblHeader(0).Text = "Image" : lblHeader(1).Text = "Focus" : lblHeader(2).Text = "Stars"
        lblHeader(3).Text = "Diam"

        For col = 0 To NumColumns - 1
            For row = 0 To NumRows - 1
                lblTable(col, row).Text = "0"
            Next row
        Next col
        For row = 0 To NumImages - 1
            lblTable(0, row).Text = row + 1
        Next row

        ' Selecting before DrawTable makes the first row come out highlighted.
        SelectRow(0)
        DrawTable(5, 5)

    End Sub

    ''' <summary>
    ''' The position is stored so New can put the form back there next time.
    ''' </summary>
    Private Sub fFocusRun_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Config.FocusRunTop = Top : Config.FocusRunLeft = Left

    End Sub

    ''' <summary>
    ''' Saved coordinates are used only when the form's right and bottom edges fit inside the
    ''' primary screen's working area; otherwise it opens at 30,30.
    ''' </summary>
    Public Sub New()

        Dim WidScn, HgtScn As Double

        ' This call creates room to do the Initialize Component without losing the parenting to fMain
        InitializeComponent()

        ' Get the screen resolution
        WidScn = Screen.PrimaryScreen.WorkingArea.Width : HgtScn = Screen.PrimaryScreen.WorkingArea.Height

        Owner = fMain : MinimizeBox = False : MaximizeBox = False
        ' Set to last config location
        If Config.FocusRunLeft + Width <= WidScn And Config.FocusRunTop + Height <= HgtScn Then
            Top = Config.FocusRunTop : Left = Config.FocusRunLeft
        Else
            Top = 30 : Left = 30
        End If

        ' Set up the graphics library
        plt = New ValleRa.PlotLib(picGraph)

        ' Lets pending window messages run before the caller goes on.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' The graph follows the form's size, and an existing plot is drawn again at the new size.
    ''' </summary>
    Private Sub fFocusRun_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        picGraph.Width = Me.Width - 397
        picGraph.Height = Me.Height - 42

        ' Redraw the graph
        If HaveGraph Then plt.DrawPlot(picGraph)

    End Sub

    ''' <summary>
    ''' Finds the plotted point nearest the click in screen pixels and, when it lies within 12
    ''' pixels, toggles it and refits.
    ''' </summary>
    Private Sub picGraph_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseDown
        ' Click on nearest data point and toggle whether it will be included in the fit

        Dim i As Integer
        Dim dx, x, y, d, dMin As Double
        Dim MinInd As Integer           ' Index of the min

        If Not HaveGraph Then Exit Sub
        x = e.X : y = e.Y
        Dim NumUsed As Integer = 0
        ' Counted before the toggle so that turning off one of exactly 4 active points can be
        ' refused.
        For i = 0 To fMain.NumImages - 1
            If IsUsed(i) Then NumUsed += 1
        Next i

        ' Search for distance to nearest point
        dMin = 1.0E+30
        ' Isym and Jsym are indexed like the images because DrawGraph adds the symbols in image
        ' order.
        For i = 0 To fMain.NumImages - 1
            d = Sqrt((plt.Isym(i) - x) ^ 2 + (plt.Jsym(i) - y) ^ 2)
            If d < dMin Then
                dMin = d : MinInd = i
            End If
        Next i

        fMain.Put("X, Y, MinDist, Nearest = " & x & "  " & y & "  " & Round(dMin, 3) & "  " & MinInd)

        If dMin < 12 Then
            ' Turning a point back on is always allowed; only a removal that would leave 3 active
            ' points is stopped.
            If IsUsed(MinInd) And NumUsed = 4 Then
                MsgBox("There must be at least 4 active points on the focus curve.") : Exit Sub
            End If
            ' Only the fit is redone; the diameters stay as AnalyzeStars left them.
            IsUsed(MinInd) = Not (IsUsed(MinInd))
            FitAndDisplay()
        End If

    End Sub

    ''' <summary>
    ''' Returns the number after FOCUS in the uppercased file name, or after FOC when FOCUS is
    ''' absent, else -1.0E+20. For "M42_FOCUS1250_L.FIT" the text after FOCUS is "1250_L.FIT", which
    ''' gives 1250.
    ''' </summary>
    Private Function GetFocusPos(ByVal FullFileName As String) As Double
        ' Extract the focus possition number from the filename.

        Dim ImageName As String = System.IO.Path.GetFileName(FullFileName)
        GetFocusPos = -1.0E+20

        Dim i As Integer
        Dim s As String
        s = UCase(ImageName)
        ' InStr is 1-based, so Right keeps Len - (i + 4) characters, exactly what follows the five
        ' letters.
        i = InStr(s, "FOCUS")
        ' Look for FOCUS first followed by number. If that doesn't work look for FOC followed by number
        If i > 0 Then
            ' Search for FOCUS followed by the number
            s = Strings.Right(s, Len(s) - (i + 4))
            GetFocusPos = GetNumber(s)
            Exit Function
        End If

        ' Only reached when FOCUS is absent; the same arithmetic with i + 2 skips three letters.
        i = InStr(s, "FOC")
        If i > 0 Then
            ' Search for FOC followed by the number
            s = Strings.Right(s, Len(s) - (i + 2))
            GetFocusPos = GetNumber(s)
        End If
    End Function

    ''' <summary>
    ''' Grows a prefix one character at a time and keeps the last one that is numeric; "1250_L"
    ''' gives 12, 125, 1250 and stops at "1250_".
    ''' </summary>
    Private Function GetNumber(ByVal S As String) As Double
        ' Extract a number from a string

        Dim P, T As String
        Dim GotIt As Boolean
        Dim i As Integer
        T = Trim(S)

        ' The sentinel is returned when no prefix of two or more characters is numeric, so "5_L"
        ' yields -1.0E+20 while a lone "5" yields 5.
        GetNumber = -1.0E+20
        i = 1
        Do While (Not GotIt)
            i += 1
            P = Strings.Left(T, i)
            If IsNumeric(P) Then
                GetNumber = CDbl(P)
            Else
                GotIt = True
            End If
            ' Stops at the end of the string, which also ends the loop when the text has two
            ' characters or fewer.
            If i >= Len(T) Then GotIt = True
        Loop
    End Function

    ''' <summary>
    ''' Shows each zone's focus offset from the centre, rounded to whole units; the first index is
    ''' the x column from AnalyzeStars.
    ''' </summary>
    Private Sub PutFocalSurface(Zt(,) As Double)
        Pos00.Text = Round(Zt(0, 0)) : Pos01.Text = Round(Zt(0, 1)) : Pos02.Text = Round(Zt(0, 2))
        Pos10.Text = Round(Zt(1, 0)) : Pos11.Text = Round(Zt(1, 1)) : Pos12.Text = Round(Zt(1, 2))
        Pos20.Text = Round(Zt(2, 0)) : Pos21.Text = Round(Zt(2, 1)) : Pos22.Text = Round(Zt(2, 2))
    End Sub

    ''' <summary>
    ''' Shows each zone's smallest fitted diameter in pixels with two decimals, in the same layout
    ''' as PutFocalSurface.
    ''' </summary>
    Private Sub PutMinSize(Zt(,) As Double)
        MS00.Text = Round(Zt(0, 0), 2) : MS01.Text = Round(Zt(0, 1), 2) : MS02.Text = Round(Zt(0, 2), 2)
        MS10.Text = Round(Zt(1, 0), 2) : MS11.Text = Round(Zt(1, 1), 2) : MS12.Text = Round(Zt(1, 2), 2)
        MS20.Text = Round(Zt(2, 0), 2) : MS21.Text = Round(Zt(2, 1), 2) : MS22.Text = Round(Zt(2, 2), 2)
    End Sub


    ''' <summary>
    ''' Opens the aberration form; the button is enabled only after AnalyzeFocusRun completes.
    ''' </summary>
    Private Sub cmdAberration_Click(sender As System.Object, e As System.EventArgs) Handles cmdAberration.Click
        fAberrationAnalysis.Show()
    End Sub


End Class
