' Renders line graphs, scatter symbols and a legend into an off-screen bitmap shown in a WinForms
' PictureBox. Callers queue data with AddGraph, AddSymbol(s) and AddLegend, set bounds with
' SetPlotArea or AutoSetPlotArea plus ExpandPlotArea, and then call DrawPlot. DrawPlot rebuilds
' the bitmap and draws the legend, grid, curves, symbols, labels and border in that order. Every
' drawing routine shares the bitmap, its Graphics object, the picture size and the margins, and
' all of them map data to pixels through ScaleXtoPixels and ScaleYtoPixels. The legend runs first
' because it rewrites RightMargin, and the grid runs before the labels because it sets the
' exponent captions that DrawLabels prints.
Imports System.Drawing
Imports System.Windows.Forms

Public Class PlotLib

    ''' <summary>
    ''' Off-screen bitmap that every drawing call paints into; DrawSymbol and the overlap test in
    ''' DrawText also read or write its pixels directly.
    ''' </summary>
    Private videobuffer As Bitmap
    ''' <summary>
    ''' False only until InitGraphics first runs; it tells InitGraphics whether an old bitmap and
    ''' Graphics exist that must be disposed.
    ''' </summary>
    Private HaveBuffer As Boolean
    ''' <summary>
    ''' Graphics bound to videobuffer; DrawText changes its transform and resets it before
    ''' returning, so later lines are not rotated.
    ''' </summary>
    Private grph As Graphics
    Private PB As PictureBox
    ''' <summary>
    ''' Exponent caption such as "x 1E5", written by the x grid routines when tick values are
    ''' rescaled and empty otherwise; DrawLabels prints it, so the grid must be drawn first.
    ''' </summary>
    Private xtext As String
    ''' <summary>
    ''' Same caption for the y axis, set by the y grid routines.
    ''' </summary>
    Private ytext As String

    Private xPoint(,) As Double                     'x-coordinate of point k on curve n is xPoint(k,n)
    Private yPoint(,) As Double                     'y-coordinate of point k on curve n is yPoint(k,n)
    Private graphColor() As Color                   'color of curve n is graphColor(n)
    ''' <summary>
    ''' Also the column index that the next AddGraph writes to.
    ''' </summary>
    Private numGraph As Integer                     'number of graphs
    Private numPoints() As Integer                  'number of points on graph n

    ''' <summary>
    ''' Count of queued symbols and the next free slot in xSym, ySym, symType and symColor, which
    ''' are parallel arrays in data coordinates.
    ''' </summary>
    Private numSymbol As Integer
    Private xSym() As Double
    Private ySym() As Double
    Private symType() As Integer
    Private symColor() As Color

    ''' <summary>
    ''' Count of legend rows and the next free slot in the four parallel leg arrays; legSymbol holds
    ''' NONE or a symbol code, and legLine says whether a short line sample is drawn.
    ''' </summary>
    Private numLeg As Integer
    Private legString() As String
    Private legSymbol() As Integer
    Private legColor() As Color
    Private legLine() As Boolean
    Private Const LegendFontSize As Single = 9
    ''' <summary>
    ''' The axis type flags are Booleans, so LOG and LINEAR are just True and False.
    ''' </summary>
    Public Const LOG As Boolean = True
    Public Const LINEAR As Boolean = False
    ''' <summary>
    ''' Justification codes for DrawText, used in both directions: -1 puts the anchor at the left or
    ''' top edge of the text, 0 centres it, and 1 puts it at the right or bottom edge.
    ''' </summary>
    Private Const LEFT As Integer = -1
    Private Const CENTER As Integer = 0
    Private Const RIGHT As Integer = 1
    ''' <summary>
    ''' Symbol codes for DrawSymbol; NONE, or any code it does not test for, draws nothing.
    ''' </summary>
    Public Const NONE As Integer = -1
    Public Const POINT As Integer = 0
    Public Const CIRCLE As Integer = 1
    Public Const CROSS As Integer = 2
    Public Const PLUS As Integer = 3
    Public Const DIAMOND As Integer = 4
    Public Const SQUARE As Integer = 5
    Public Const SMALLCIRCLE As Integer = 6
    Public Const DOT As Integer = 7
    Public Const SMALLSQUARE As Integer = 8
    Public Const LARGECIRCLE As Integer = 9

    ''' <summary>
    ''' Picture size in pixels, copied from the control in InitGraphics; every pixel bound is
    ''' computed from these values and the margins.
    ''' </summary>
    Public picW, picH As Integer
    Public MinorColor, MajorColor, DecadeColor, BorderColor, TextColor As Color
    Public XAxisType, YAxisType As Boolean
    ''' <summary>
    ''' Pixel gaps between the image edge and the plot area; DrawLegend overwrites RightMargin
    ''' whenever a legend exists.
    ''' </summary>
    Public RightMargin, LeftMargin, TopMargin, BottomMargin As Integer
    Public XGridDensity As Integer                      'minimum grid spacing for x axis in pixels
    Public YGridDensity As Integer                      'minimum grid spacing for y axis in pixels
    Public XAxisLabel, YAxisLabel, GraphTitle As String
    ''' <summary>
    ''' Both axes need max greater than min, and a LOG axis needs min above zero, or DrawPlot draws
    ''' no plot body.
    ''' </summary>
    Public Xmin, Ymin, Xmax, Ymax As Double             'bounds for plotting area
    Public Isym() As Double, Jsym() As Double           'pixel location of symbols on screen
    'Isym(k) is the horizontal pixel location for symbol k
    'Jsym(k) is the vertical pixel location for symbol k

    'Constructors and pic box handling

    Public Sub New(ByVal pic As PictureBox)
        Init()
        InitGraphics(pic)
    End Sub
    ''' <summary>
    ''' Binds the plotter to a picture box and allocates a fresh bitmap the size of the control;
    ''' calling it again after a resize picks up the new size. The old Graphics and bitmap are
    ''' disposed first, and the control is handed the new bitmap at once.
    ''' </summary>
    Public Sub InitGraphics(ByVal pic As PictureBox)
        PB = pic
        picW = pic.Width
        picH = pic.Height
        ' The Graphics and its bitmap are replaced together, so both are disposed together.
        If HaveBuffer Then grph.Dispose() : videobuffer.Dispose()
        videobuffer = New Bitmap(picW, picH, Imaging.PixelFormat.Format32bppRgb) 'create video buffer
        videobuffer.MakeTransparent()
        grph = Graphics.FromImage(videobuffer)
        pic.Image = videobuffer
        HaveBuffer = True
    End Sub
    ''' <summary>
    ''' Reassigns the buffer to the control bound by the last InitGraphics; DrawPlot calls it as its
    ''' final step.
    ''' </summary>
    Public Sub LoadImage()
        PB.Image = videobuffer
    End Sub
    ''' <summary>
    ''' Resets colours, axis types, margins, grid densities, bounds and labels, and reallocates
    ''' every data array, which discards all queued curves, symbols and legend rows.
    ''' </summary>
    Public Sub Init()
        'Initialize data to default values
        MinorColor = Color.FromArgb(20, 40, 20)
        MajorColor = Color.FromArgb(40, 70, 40)
        DecadeColor = Color.FromArgb(50, 100, 50)
        BorderColor = Color.FromArgb(150, 170, 200)
        TextColor = Color.FromArgb(220, 210, 200)
        XAxisType = LINEAR                          'XAxisType = LOG for logarithmic axis
        YAxisType = LINEAR                          'YAxisType = LOG for logarithmic axis
        RightMargin = 25                            'margins around edge of plot area
        TopMargin = 25
        LeftMargin = 55
        BottomMargin = 40
        XGridDensity = 15                           'minimum grid spacing for x axis in pixels
        YGridDensity = 15                           'minimum grid spacing for y axis in pixels
        Xmin = 0                                    'left edge of the plot area
        Xmax = 1
        Ymin = 0                                    'bottom edge of the plot area
        Ymax = 1
        XAxisLabel = ""
        YAxisLabel = ""
        GraphTitle = ""                             'labels for x and y axes and graph title

        ' Fixed capacity of 100001 points per curve and 501 curves; each of these two arrays is
        ' about 400 MB of doubles, and input beyond these sizes raises an index exception in
        ' AddGraph.
        ReDim xPoint(0 To 100000, 0 To 500)
        ReDim yPoint(0 To 100000, 0 To 500)
        ReDim graphColor(0 To 10000)
        ReDim numPoints(0 To 10000)
        numGraph = 0
        numSymbol = 0
        ' Room for 20001 symbols.
        ReDim xSym(0 To 20000)
        ReDim ySym(0 To 20000)
        ReDim symType(0 To 20000)
        ReDim symColor(0 To 20000)

        numLeg = 0
        ' Room for 21 legend rows.
        ReDim legLine(0 To 20)
        ReDim legSymbol(0 To 20)
        ReDim legString(0 To 20)
        ReDim legColor(0 To 20)
    End Sub
    ''' <summary>
    ''' Stores the data bounds for the plot edges without checking them; DrawPlot validates them
    ''' before drawing.
    ''' </summary>
    Public Sub SetPlotArea(ByVal Xmin As Double, _
                           ByVal Ymin As Double, _
                           ByVal Xmax As Double, _
                           ByVal Ymax As Double)

        Me.Xmin = Xmin
        Me.Ymin = Ymin
        Me.Xmax = Xmax
        Me.Ymax = Ymax
    End Sub
    ''' <summary>
    ''' Sets the four margins in pixels; note the argument order of top, right, bottom, left.
    ''' </summary>
    Public Sub SetMargins(ByVal Top As Integer, _
                          ByVal Right As Integer, _
                          ByVal Bottom As Integer, _
                          ByVal Left As Integer)
        RightMargin = Right
        LeftMargin = Left
        BottomMargin = Bottom
        TopMargin = Top
    End Sub
    Public Sub SetLabels(ByVal XAxisLabel As String, _
                         ByVal YAxisLabel As String, _
                         ByVal GraphTitle As String)
        Me.XAxisLabel = XAxisLabel
        Me.YAxisLabel = YAxisLabel
        Me.GraphTitle = GraphTitle
    End Sub
    ''' <summary>
    ''' Maps a data x to a horizontal pixel, linearly or through log10 on a LOG axis. With picW 400
    ''' and margins 55 and 25, PlotWidth is 320, so x 0.5 on 0..1 gives 55 + 160 = 215, and x 10 on
    ''' a LOG axis from 1 to 100 gives 55 + 320 × 1/2 = 215. Returns 1E+30 when the plot area, the
    ''' bounds or a log value is invalid, and callers treat that as off-plot.
    ''' </summary>
    Public Function ScaleXtoPixels(ByVal x As Double) As Double
        Dim PlotWidth As Double
        PlotWidth = picW - (RightMargin + LeftMargin)
        If PlotWidth <= 0 Then ScaleXtoPixels = 1.0E+30 : Exit Function
        If Xmax <= Xmin Then ScaleXtoPixels = 1.0E+30 : Exit Function

        If XAxisType = LINEAR Then
            ScaleXtoPixels = LeftMargin + PlotWidth * (x - Xmin) / (Xmax - Xmin)
        Else
            If Xmax <= 0 Or Xmin <= 0 Or x <= 0 Then ScaleXtoPixels = 1.0E+30 : Exit Function
            ScaleXtoPixels = LeftMargin + PlotWidth * (Math.Log10(x) - Math.Log10(Xmin)) / (Math.Log10(Xmax) - Math.Log10(Xmin))
        End If
    End Function
    ''' <summary>
    ''' Works like ScaleXtoPixels but measures up from the bottom margin, because pixel rows grow
    ''' downward. With picH 300 and margins 25 and 40, PlotHeight is 235, so y 0.5 on 0..1 lands at
    ''' 300 − 40 − 117.5 = 142.5.
    ''' </summary>
    Public Function ScaleYtoPixels(ByVal y As Double) As Double
        Dim PlotHeight As Double
        PlotHeight = picH - (TopMargin + BottomMargin)
        If PlotHeight <= 0 Then ScaleYtoPixels = 1.0E+30 : Exit Function
        If Ymax <= Ymin Then ScaleYtoPixels = 1.0E+30 : Exit Function

        If YAxisType = LINEAR Then
            ScaleYtoPixels = picH - BottomMargin - PlotHeight * (y - Ymin) / (Ymax - Ymin)
        Else
            If Ymax <= 0 Or Ymin <= 0 Or y <= 0 Then ScaleYtoPixels = 1.0E+30 : Exit Function
            ScaleYtoPixels = picH - BottomMargin - PlotHeight * (Math.Log10(y) - Math.Log10(Ymin)) / (Math.Log10(Ymax) - Math.Log10(Ymin))
        End If
    End Function
    ''' <summary>
    ''' Inverse of ScaleXtoPixels: pixel 215 in its example returns 0.5 on the linear axis, or
    ''' 10^(160 × 2/320 + 0) = 10 on the log axis. The log branch needs only positive bounds, since
    ''' every pixel maps to a positive x.
    ''' </summary>
    Public Function ScalePixelsToX(ByVal i As Double) As Double

        Dim PlotWidth As Double
        PlotWidth = picW - (RightMargin + LeftMargin)
        If PlotWidth <= 0 Then ScalePixelsToX = 1.0E+30 : Exit Function
        If Xmax <= Xmin Then ScalePixelsToX = 1.0E+30 : Exit Function

        If XAxisType = LINEAR Then
            ScalePixelsToX = Xmin + (i - LeftMargin) * (Xmax - Xmin) / PlotWidth
        Else
            If Xmax <= 0 Or Xmin <= 0 Then ScalePixelsToX = 1.0E+30 : Exit Function
            ScalePixelsToX = 10 ^ ((i - LeftMargin) * (Math.Log10(Xmax) - Math.Log10(Xmin)) / PlotWidth + Math.Log10(Xmin))
        End If
    End Function
    ''' <summary>
    ''' Inverse of ScaleYtoPixels, with the row measured up from picH − BottomMargin; row 142.5 in
    ''' its example returns 0.5.
    ''' </summary>
    Public Function ScalePixelsToY(ByVal j As Double) As Double
        Dim PlotHeight As Double
        PlotHeight = picH - (TopMargin + BottomMargin)
        If PlotHeight <= 0 Then ScalePixelsToY = 1.0E+30 : Exit Function
        If Ymax <= Ymin Then ScalePixelsToY = 1.0E+30 : Exit Function

        If YAxisType = LINEAR Then
            ScalePixelsToY = Ymin + (picH - BottomMargin - j) * (Ymax - Ymin) / PlotHeight
        Else
            If Ymax <= 0 Or Ymin <= 0 Then ScalePixelsToY = 1.0E+30 : Exit Function
            ScalePixelsToY = 10 ^ ((picH - BottomMargin - j) * (Math.Log10(Ymax) - Math.Log10(Ymin)) / PlotHeight + Math.Log10(Ymin))
        End If
    End Function
    ''' <summary>
    ''' Draws vertical grid lines for a linear x axis and labels the major ones. It picks the
    ''' smallest step of 2, 2.5, 4, 5 or 10 times a power of ten that keeps lines at least
    ''' XGridDensity pixels apart, and makes every MinorsPer-th line major. A label is dropped where
    ''' DrawText finds existing text, and a drawn label gets a 4-pixel tick below the axis.
    ''' </summary>
    Public Sub DrawLinearXGrid()
        Dim GridHeight As Double
        Dim EX As Double
        Dim IncrementPower As Double
        Dim GridIncrement As Double
        Dim JustifyFactor As Double
        Dim GridDensity As Double
        Dim GridNum As Double
        Dim MinorsPer As Integer
        Dim GridValue As Double
        Dim GridColor As Color
        Dim Scaled As Double
        Dim Text As String

        ' EX is the decade of the larger bound magnitude; outside 1E-3..1E4, tick values are
        ' multiplied by 10^−EX and the factor is shown as xtext. With Xmax 250000, EX is 5, ticks
        ' run in units of 1E5 and xtext becomes "x 1E5".
        EX = Math.Floor(Math.Log10(Math.Max(Math.Abs(Xmin), Math.Abs(Xmax))))
        If EX > 4 Or EX < -3 Then
            JustifyFactor = 10 ^ (-EX)
        Else
            JustifyFactor = 1
        End If
        If JustifyFactor <> 1 Then
            xtext = "x 1E" & Convert.ToString(EX)
        Else
            xtext = ""
        End If

        ' Despite its name, GridHeight here is the plot width in pixels.
        GridHeight = picW - (RightMargin + LeftMargin)
        ' GridDensity is the smallest step, in scaled units, that still spans XGridDensity pixels.
        ' For Xmin 0, Xmax 1 and width 320 it is 15/320 = 0.046875, so IncrementPower is −2 and
        ' GridNum is 4.6875. That picks a step of 5 × 0.01 = 0.05 with a major line every 5 steps,
        ' labelled at 0, 0.25, 0.5, 0.75 and 1.
        GridDensity = XGridDensity * (Xmax - Xmin) * JustifyFactor / GridHeight
        IncrementPower = Math.Floor(Math.Log10(GridDensity))
        GridNum = GridDensity / 10 ^ IncrementPower
        GridIncrement = 10
        MinorsPer = 5
        ' The tests run from largest to smallest, so the last true one wins and gives the smallest
        ' step not below GridNum.
        If GridNum < 5 Then GridIncrement = 5 : MinorsPer = 5
        If GridNum < 4 Then GridIncrement = 4 : MinorsPer = 5
        If GridNum < 2.5 Then GridIncrement = 2.5 : MinorsPer = 4
        If GridNum < 2 Then GridIncrement = 2 : MinorsPer = 5
        GridIncrement = GridIncrement * 10 ^ IncrementPower
        ' Starts at the largest multiple of MinorsPer × GridIncrement not above Xmin, so that k =
        ' 0 falls on major values; lines left of the plot area are skipped by the range check
        ' below.
        GridValue = GridIncrement * MinorsPer * Math.Floor(Xmin * JustifyFactor / (MinorsPer * GridIncrement))
        Dim MinorRatio As Double
        MinorRatio = GridIncrement * GridHeight * MinorsPer / (JustifyFactor * (Xmax - Xmin))
        Dim k As Integer
        While GridValue <= Xmax * JustifyFactor
            If k = 0 Then GridColor = MajorColor Else GridColor = MinorColor
            Scaled = ScaleXtoPixels(GridValue / JustifyFactor)
            ' Only lines whose pixel falls inside the plot area are drawn; the 1E+30 failure value
            ' always falls outside.
            If Scaled >= LeftMargin And Scaled <= picW - RightMargin Then
                Drawline(Scaled, TopMargin, Scaled, picH - BottomMargin, GridColor)
                If k = 0 Then
                    ' Rounding to 7 places hides floating-point drift from repeatedly adding
                    ' GridIncrement.
                    Text = Convert.ToString(Math.Round(GridValue, 7))
                    ' The label is centred under the line with its top edge 5 pixels below the
                    ' plot; Clip is on, so a label that would overlap earlier text in TextColor is
                    ' skipped.
                    If DrawText(Text, Scaled, picH - BottomMargin + 5, TextColor, 0, -1, 0, 8, True) Then
                        Drawline(Scaled, TopMargin, Scaled, picH - BottomMargin + 4, GridColor)
                    End If
                End If
            End If
            GridValue = GridValue + GridIncrement
            k = k + 1
            ' k cycles through 0 to MinorsPer − 1, so every MinorsPer-th line is major.
            k = k Mod MinorsPer
        End While

    End Sub
    ''' <summary>
    ''' Horizontal counterpart of DrawLinearXGrid for the y axis, using YGridDensity, the plot
    ''' height and ytext. Labels are right-aligned 5 pixels left of the plot, vertically centred on
    ''' their line and rounded to 6 places.
    ''' </summary>
    Public Sub DrawLinearYGrid()
        Dim GridHeight As Double
        Dim EX As Double
        Dim IncrementPower As Double
        Dim GridIncrement As Double
        Dim JustifyFactor As Double
        Dim GridDensity As Double
        Dim GridNum As Double
        Dim MinorsPer As Integer
        Dim GridValue As Double
        Dim GridColor As Color
        Dim Scaled As Double
        Dim Text As String

        EX = Math.Floor(Math.Log10(Math.Max(Math.Abs(Ymin), Math.Abs(Ymax))))
        If EX > 4 Or EX < -3 Then
            JustifyFactor = 10 ^ (-EX)
        Else
            JustifyFactor = 1
        End If
        If JustifyFactor <> 1 Then
            ytext = "x 1E" & Convert.ToString(EX)
        Else
            ytext = ""
        End If

        GridHeight = picH - (TopMargin + BottomMargin)
        GridDensity = YGridDensity * (Ymax - Ymin) * JustifyFactor / GridHeight
        IncrementPower = Math.Floor(Math.Log10(GridDensity))
        GridNum = GridDensity / 10 ^ IncrementPower
        GridIncrement = 10
        MinorsPer = 5
        If GridNum < 5 Then GridIncrement = 5 : MinorsPer = 5
        If GridNum < 4 Then GridIncrement = 4 : MinorsPer = 5
        If GridNum < 2.5 Then GridIncrement = 2.5 : MinorsPer = 4
        If GridNum < 2 Then GridIncrement = 2 : MinorsPer = 5
        GridIncrement = GridIncrement * 10 ^ IncrementPower
        GridValue = GridIncrement * MinorsPer * Math.Floor(Ymin * JustifyFactor / (MinorsPer * GridIncrement))
        Dim MinorRatio As Double
        MinorRatio = GridIncrement * GridHeight * MinorsPer / (JustifyFactor * (Ymax - Ymin))
        Dim k As Integer
        While GridValue <= Ymax * JustifyFactor
            If k = 0 Then GridColor = MajorColor Else GridColor = MinorColor
            Scaled = ScaleYtoPixels(GridValue / JustifyFactor)
            If Scaled >= TopMargin And Scaled <= picH - BottomMargin Then
                Drawline(LeftMargin, Scaled, picW - RightMargin, Scaled, GridColor)
                If k = 0 Then
                    Text = Convert.ToString(Math.Round(GridValue, 6))
                    If DrawText(Text, LeftMargin - 5, Scaled, TextColor, 1, 0, 0, 8, True) Then
                        Drawline(LeftMargin - 4, Scaled, picW - RightMargin, Scaled, GridColor)
                    End If
                End If
            End If
            GridValue = GridValue + GridIncrement
            k = k + 1
            k = k Mod MinorsPer
        End While
    End Sub
    ''' <summary>
    ''' Draws vertical grid lines for a log x axis one leading digit at a time. For each interval
    ''' from d to d+1 times 10^logi0, it asks LogGridSpacing for a step that keeps lines at least
    ''' XGridDensity pixels apart, then draws and labels lines across that interval. Exact powers of
    ''' ten use DecadeColor and other major lines use MajorColor. It needs 0 &lt; Xmin &lt; Xmax,
    ''' which DrawPlot checks.
    ''' </summary>
    Private Sub DrawLogXGrid()
        Dim MajorPixelLoc As Double
        Dim MinorPixelSpace, logi0, LogSpacing As Double
        Dim GridSpacing, MajorSpacing As Double
        Dim GridLoc As Double
        Dim GridColor As Color
        Dim n As Integer
        Dim PixelLoc As Double
        Dim Text As String
        GridSpacing = 1
        MajorSpacing = 1
        Dim mino, maxo, scale, EX As Double
        mino = Math.Floor(Math.Log10(Xmin))
        maxo = Math.Floor(Math.Log10(Xmax))

        ' For wide ranges an exponent near the middle of the range is chosen and snapped to a
        ' multiple of 3 by the four Mod tests. For Xmin 1E6 and Xmax 1E9, mino is 6 and maxo is 9,
        ' round(6.75) is 7, and 7 Mod 3 = 1 moves EX to 6, so ticks are in units of 1E6 and xtext
        ' reads "x 1E6".
        If mino < -3 Or maxo > 5 Then EX = Math.Round((mino + maxo - 1.5) / 2) Else EX = 0
        If EX Mod 3 = 1 Then EX = EX - 1
        If EX Mod 3 = 2 Then EX = EX + 1
        If EX Mod 3 = -1 Then EX = EX + 1
        If EX Mod 3 = -2 Then EX = EX - 1
        scale = 10 ^ (-EX)
        If EX <> 0 Then xtext = "x 1E" & Convert.ToString(EX) Else xtext = ""

        ' logi0 is the decade of the scaled lower bound and MajorPixelLoc is its leading digit,
        ' from 1 to 9; a scaled Xmin of 3.7 gives 0 and 3.
        logi0 = Math.Floor(Math.Log10(Xmin * scale))
        MajorPixelLoc = Math.Floor(Xmin * scale / (10 ^ logi0))
        ' Despite its name, this is the pixel width of one decade of the axis.
        MinorPixelSpace = (picW - RightMargin - LeftMargin) / Math.Log10(Xmax / Xmin)
        While MajorPixelLoc * 10 ^ logi0 <= Xmax * scale
            ' Approximate pixels per unit of the leading digit in this interval; dividing by d+1
            ' gives the higher digits, which a log scale squeezes together, coarser steps.
            LogSpacing = MinorPixelSpace / (MajorPixelLoc + 1)
            LogGridSpacing(XGridDensity, LogSpacing, GridSpacing, MajorSpacing)
            ' LogGridSpacing returns a step in leading-digit units, so it is scaled to the current
            ' decade here.
            GridSpacing = GridSpacing * 10 ^ logi0
            GridLoc = MajorPixelLoc * 10 ^ logi0
            n = 0
            ' Lines run from d to d+1 inclusive, and n = 0 marks the labelled line at the start of
            ' each digit.
            While GridLoc <= (MajorPixelLoc + 1) * 10 ^ logi0
                If n = 0 Then GridColor = MajorColor Else GridColor = MinorColor
                ' Exact powers of ten override the colour with DecadeColor.
                If Math.Log10(GridLoc) = Math.Round(Math.Log10(GridLoc)) Then GridColor = DecadeColor
                PixelLoc = ScaleXtoPixels(GridLoc / scale)
                If PixelLoc >= LeftMargin And PixelLoc <= picW - RightMargin Then
                    Drawline(PixelLoc, TopMargin, PixelLoc, picH - BottomMargin, GridColor)
                    If n = 0 Then
                        ' Rounding to 5 places hides drift from repeatedly adding GridSpacing.
                        Text = Convert.ToString(Math.Round(GridLoc, 5))
                        If DrawText(Text, PixelLoc, picH - BottomMargin + 5, TextColor, 0, -1, 0, 8, True) Then
                            Drawline(PixelLoc, TopMargin, PixelLoc, picH - BottomMargin + 4, GridColor)
                        End If
                    End If
                End If
                GridLoc = GridLoc + GridSpacing
                n = n + 1
                ' n wraps at MajorSpacing, so every MajorSpacing-th line is major and gets a
                ' label.
                If n = MajorSpacing Then n = 0
            End While
            MajorPixelLoc = MajorPixelLoc + 1
            ' After digit 9, the next interval starts at 1 in the next decade.
            If MajorPixelLoc = 10 Then MajorPixelLoc = 1 : logi0 = logi0 + 1
        End While
    End Sub
    ''' <summary>
    ''' Horizontal-line counterpart of DrawLogXGrid for the y axis, using Ymin, Ymax, the plot
    ''' height, YGridDensity and ytext; labels sit right-aligned to the left of the plot.
    ''' </summary>
    Private Sub DrawLogYGrid()
        Dim MajorPixelLoc As Double
        Dim MinorPixelSpace, logi0, LogSpacing As Double
        Dim GridSpacing, MajorSpacing As Double
        Dim GridLoc As Double
        Dim GridColor As Color
        Dim n As Integer
        Dim PixelLoc As Double
        Dim Text As String
        GridSpacing = 1
        MajorSpacing = 1
        Dim mino, maxo, scale, EX As Double
        mino = Math.Floor(Math.Log10(Ymin))
        maxo = Math.Floor(Math.Log10(Ymax))

        If mino < -3 Or maxo > 5 Then EX = Math.Round((mino + maxo - 1.5) / 2) Else EX = 0
        If EX Mod 3 = 1 Then EX = EX - 1
        If EX Mod 3 = 2 Then EX = EX + 1
        If EX Mod 3 = -1 Then EX = EX + 1
        If EX Mod 3 = -2 Then EX = EX - 1

        scale = 10 ^ (-EX)
        If EX <> 0 Then ytext = "x 1E" & Convert.ToString(EX) Else ytext = ""

        logi0 = Math.Floor(Math.Log10(Ymin * scale))
        MajorPixelLoc = Math.Floor(Ymin * scale / (10 ^ logi0))
        MinorPixelSpace = (picH - BottomMargin - TopMargin) / Math.Log10(Ymax / Ymin)
        While MajorPixelLoc * 10 ^ logi0 <= Ymax * scale
            LogSpacing = MinorPixelSpace / (MajorPixelLoc + 1)
            LogGridSpacing(YGridDensity, LogSpacing, GridSpacing, MajorSpacing)
            GridSpacing = GridSpacing * 10 ^ logi0
            GridLoc = MajorPixelLoc * 10 ^ logi0
            n = 0
            While GridLoc <= (MajorPixelLoc + 1) * 10 ^ logi0
                If n = 0 Then GridColor = MajorColor Else GridColor = MinorColor
                If Math.Log10(GridLoc) = Math.Round(Math.Log10(GridLoc)) Then GridColor = DecadeColor
                PixelLoc = ScaleYtoPixels(GridLoc / scale)
                If PixelLoc >= TopMargin And PixelLoc <= picH - BottomMargin Then
                    Drawline(LeftMargin, PixelLoc, picW - RightMargin, PixelLoc, GridColor)
                    If n = 0 Then
                        Text = Convert.ToString(Math.Round(GridLoc, 5))
                        If DrawText(Text, LeftMargin - 5, PixelLoc, TextColor, 1, 0, 0, 8, True) Then
                            Drawline(LeftMargin - 4, PixelLoc, picW - RightMargin, PixelLoc, GridColor)
                        End If
                    End If
                End If
                GridLoc = GridLoc + GridSpacing
                n = n + 1
                If n = MajorSpacing Then n = 0
            End While
            MajorPixelLoc = MajorPixelLoc + 1
            If MajorPixelLoc = 10 Then MajorPixelLoc = 1 : logi0 = logi0 + 1
        End While
    End Sub
    ''' <summary>
    ''' Chooses a step of 2, 2.5, 5 or 10 times a power of ten for one log interval, and how many
    ''' steps make one major line. ttt is the smallest step that spans MinDensity pixels at
    ''' PlotScale pixels per unit. For example, 15 pixels at 50 pixels per unit gives ttt 0.3,
    ''' Exponent −1 and IntoExp 3, so GridSpacing is 0.5 with a major line every 2 steps.
    ''' </summary>
    Private Sub LogGridSpacing(ByVal MinDensity As Double, _
                               ByVal PlotScale As Double, _
                               ByRef GridSpacing As Double, _
                               ByRef MajorSpacing As Double)
        Dim ttt, Exponent, IntoExp As Double
        ttt = MinDensity / PlotScale
        Exponent = Math.Floor(Math.Log10(ttt))
        IntoExp = ttt / (10 ^ Exponent)
        GridSpacing = 10
        MajorSpacing = 5
        If IntoExp < 5 Then GridSpacing = 5 : MajorSpacing = 2
        If IntoExp < 2.5 Then GridSpacing = 2.5 : MajorSpacing = 4
        If IntoExp < 2 Then GridSpacing = 2 : MajorSpacing = 5
        GridSpacing = GridSpacing * (10 ^ Exponent)
    End Sub
    ''' <summary>
    ''' Draws one line in the buffer after rounding the coordinates with CInt, which rounds .5 to
    ''' even; a pen is created and disposed on each call.
    ''' </summary>
    Public Sub Drawline(ByVal i0 As Double, _
                        ByVal j0 As Double, _
                        ByVal i1 As Double, _
                        ByVal j1 As Double, _
                        ByVal Color As Color)
        Dim LinePen As New Pen(Color)
        grph.DrawLine(LinePen, CInt(i0), CInt(j0), CInt(i1), CInt(j1))
        LinePen.Dispose()
    End Sub
    ''' <summary>
    ''' Draws S anchored at (X, Y), rotated by Angle degrees about that anchor, and returns True
    ''' only if it drew. Hjustify and Vjustify take the LEFT, CENTER and RIGHT codes. With Clip on,
    ''' the text is skipped when any pixel in a box padded by 3 pixels already has colour Col, which
    ''' is how grid labels avoid overlapping each other.
    ''' </summary>
    Public Function DrawText(ByVal S As String, _
                           ByVal X As Double, _
                           ByVal Y As Double, _
                           ByVal Col As Color, _
                           Optional ByVal Hjustify As Integer = -1, _
                           Optional ByVal Vjustify As Integer = -1, _
                           Optional ByVal Angle As Double = 0, _
                           Optional ByVal Size As Single = 8, _
                           Optional ByVal Clip As Boolean = False, _
                           Optional ByVal FillBackground As Boolean = False) As Boolean

        Dim m As New System.Drawing.Drawing2D.Matrix
        Dim brush As SolidBrush, bgbrush As SolidBrush, TextFont As Font
        Dim drawX, drawY, i, j, Width, Height As Integer
        Dim SizePix As SizeF
        Dim RectanglePen As Pen
        Dim DoNotDraw, DidDraw As Boolean

        ' The background brush is black and is used only when FillBackground is True.
        bgbrush = New SolidBrush(Color.Black)
        DidDraw = False

        ' The rotation is about the anchor, so the justification offsets below apply in the
        ' rotated frame.
        grph.ResetTransform()
        m.RotateAt(CSng(Angle), New PointF(CType(X, Single), CType(Y, Single)))
        grph.Transform = m
        brush = New SolidBrush(Col)

        drawX = CInt(X) : drawY = CInt(Y)
        TextFont = New Font("Arial", Size, FontStyle.Regular, GraphicsUnit.Point, 0)
        ' MeasureString gives the layout size in pixels, which sets both the justification offsets
        ' and the overlap box.
        SizePix = grph.MeasureString(S, TextFont)
        Width = CInt(SizePix.Width) : Height = CInt(SizePix.Height)

        RectanglePen = New Pen(Color.Red)

        ' For example, Width 40 with Hjustify CENTER at X 100 gives drawX 80.
        If Hjustify = CENTER Then drawX = CInt(drawX - Width / 2)
        If Hjustify = RIGHT Then drawX = drawX - Width
        If Vjustify = CENTER Then drawY = CInt(drawY - Height / 2)
        If Vjustify = RIGHT Then drawY = drawY - Height

        Dim ii0, jj0, ii1, jj1 As Integer
        ii0 = drawX - 3
        ii1 = drawX + Width + 3
        jj0 = drawY - 3
        jj1 = drawY + Height + 3
        ' For text turned ±90 degrees, the overlap box becomes a 16-pixel strip at the left or
        ' right image edge, as tall as the text is wide and centred on Y.
        If Angle = -90 Then ii0 = 1 : ii1 = 16 : jj0 = CInt(drawY - Width / 2) : jj1 = CInt(drawY + Width / 2)
        If Angle = +90 Then ii0 = picW - 16 : ii1 = picW - 2 : jj0 = CInt(drawY - Width / 2) : jj1 = CInt(drawY + Width / 2)

        ' The box is read from videobuffer itself, so only pixels already drawn into the bitmap
        ' count.
        If Clip Then
            For i = ii0 To ii1 'this is a check for overlap with text already there
                For j = jj0 To jj1 'this'll slow down the graphing a bit
                    If i < 0 Or i > picW - 1 Or j < 0 Or j > picH - 1 Then GoTo SkipCheck
                    If videobuffer.GetPixel(i, j).ToArgb = Col.ToArgb Then DoNotDraw = True
                Next j
            Next i
        End If
        If Not DoNotDraw Then
            ' The filled rectangle reaches 2 pixels past the text on the top and left and 1 pixel
            ' past it on the right and bottom.
            If FillBackground Then grph.FillRectangle(bgbrush, drawX - 2, drawY - 2, Width + 3, Height + 3)
            grph.DrawString(S, TextFont, brush, drawX, drawY)
            DidDraw = True
        End If
SkipCheck:
        grph.ResetTransform() 'make sure nothing else drawn in the transformed scale

        brush.Dispose()
        bgbrush.Dispose()
        TextFont.Dispose()
        RectanglePen.Dispose()
        m.Dispose()
        Return (DidDraw)
    End Function
    ''' <summary>
    ''' Outlines the plot area with four lines along the margin edges.
    ''' </summary>
    Private Sub DrawBorder()
        With Me
            Drawline(.LeftMargin, .TopMargin, picW - .RightMargin, .TopMargin, BorderColor)
            Drawline(.LeftMargin, picH - .BottomMargin, picW - .RightMargin, picH - .BottomMargin, BorderColor)
            Drawline(.LeftMargin, .TopMargin, .LeftMargin, picH - .BottomMargin, BorderColor)
            Drawline(picW - .RightMargin, .TopMargin, picW - .RightMargin, picH - .BottomMargin, BorderColor)
        End With
    End Sub
    ''' <summary>
    ''' Places the title, the axis titles and the exponent captions. The title is centred over the
    ''' plot area 4 pixels from the top, and the y title is turned −90 degrees at x 4, centred on
    ''' the plot's middle row. The exponent captions sit inside the plot corners on a filled
    ''' background, ytext top-left and xtext bottom-right.
    ''' </summary>
    Private Sub DrawLabels()
        Dim horzCenter, VertCenter As Double
        horzCenter = (picW - RightMargin + LeftMargin) / 2
        VertCenter = (picH - BottomMargin + TopMargin) / 2
        DrawText(GraphTitle, horzCenter, 4, TextColor, 0, -1, 0, 10, False)
        ' The x axis label sits with its bottom 4 pixels above the bottom of the image, regardless
        ' of BottomMargin.
        DrawText(XAxisLabel, horzCenter, picH - 4, TextColor, 0, 1, 0, 10, False)
        DrawText(YAxisLabel, 4, VertCenter, TextColor, 0, -1, -90, 10, False)
        DrawText(ytext, Me.LeftMargin + 3, Me.TopMargin + 3, Me.TextColor, -1, -1, 0, 9, False, True)
        DrawText(xtext, picW - Me.RightMargin - 1, picH - Me.BottomMargin - 2, Me.TextColor, 1, 1, 0, 9, False, True)
    End Sub
    ''' <summary>
    ''' Draws a bordered legend box at the right of the image, centred vertically on the plot area,
    ''' and widens RightMargin to make room for it. With no rows it returns at once and leaves the
    ''' margin unchanged.
    ''' </summary>
    Private Sub DrawLegend()
        Dim i, h As Integer
        Dim x0, y0, x1, y1, ys, LegSymbolWidth, LegTextWidth, LegTextHeight, LegendWidth, TotalHeight As Integer
        Dim bbb As Color

        If numLeg = 0 Then Exit Sub

        Dim LegendFont As New Font("Arial", LegendFontSize, FontStyle.Regular, GraphicsUnit.Point, 0)
        Dim TextFont As Font

        Dim strsize As SizeF
        'first, measure the size of the strings
        strsize = grph.MeasureString("Tqp", LegendFont)
        LegendFont.Dispose()
        LegTextHeight = CInt(Math.Max(Math.Round(strsize.Height), LegTextHeight))
        For i = 0 To numLeg - 1
            TextFont = New Font("Arial", LegendFontSize, FontStyle.Regular, GraphicsUnit.Point, 0)
            strsize = grph.MeasureString(legString(i), TextFont)
            TextFont.Dispose()
            ' A 20-pixel sample column is reserved if any row has a symbol or a line sample.
            If legSymbol(i) >= 0 Then LegSymbolWidth = Math.Max(LegSymbolWidth, 20)
            If legLine(i) Then LegSymbolWidth = Math.Max(LegSymbolWidth, 20)
            LegTextWidth = CInt(Math.Max(Math.Round(strsize.Width), LegTextWidth))
            ' Each row takes the text height plus 3 pixels.
            TotalHeight = TotalHeight + (LegTextHeight + 3)
        Next i
        'now we've got the height of the legend strings- we can make the legend width optimal this time around
        'find the best y position (draw legend box in the center)
        ys = picH - (TopMargin + BottomMargin)
        ' The box width is the widest text, plus 10 pixels of padding, plus the sample column. For
        ' 60-pixel text with a sample this gives 90, a RightMargin of 110 and a box from picW −
        ' 100 to picW − 10.
        LegendWidth = LegTextWidth + 10 + LegSymbolWidth
        TotalHeight = TotalHeight + 10
        ' Centres the box on the middle row of the plot area.
        y0 = CInt(TopMargin + ys / 2 - TotalHeight / 2)
        'dynamically update the right margin to fit best
        RightMargin = LegendWidth + 20
        x0 = picW - RightMargin + 10
        x1 = x0 + LegendWidth
        y1 = y0 + TotalHeight
        bbb = BorderColor

        Drawline(x0, y0, x0, y1, bbb)
        Drawline(x1, y0, x1, y1, bbb)
        Drawline(x0, y0, x1, y0, bbb)
        Drawline(x0, y1, x1, y1, bbb)
        For i = 0 To numLeg - 1
            ' Row centres start 14 pixels below the box top; the text is left-aligned after the
            ' sample column and centred vertically on its row.
            h = y0 + 14 + i * (LegTextHeight + 3)
            DrawText(legString(i), x0 + 5 + LegSymbolWidth, h, legColor(i), -1, CENTER, 0, LegendFontSize)
            ' The symbol sample sits at x0 + 13, within the x0 + 6 to x0 + 20 span of the line
            ' sample.
            If legSymbol(i) >= 0 Then DrawSymbol(x0 + 13, h, legColor(i), legSymbol(i))
            If legLine(i) Then Drawline(x0 + 6, h, x0 + 20, h, legColor(i))
        Next i
    End Sub
    ''' <summary>
    ''' Draws one marker centred on (i0, j0). POINT and DOT set bitmap pixels directly, so they
    ''' ignore any Graphics transform and need every pixel inside the image; the outline shapes go
    ''' through the Graphics object. Circles have diameters 6, 8 and 12, and squares and diamonds
    ''' reach 3 or 4 pixels from the centre.
    ''' </summary>
    Private Sub DrawSymbol(ByVal i0 As Integer, _
                           ByVal j0 As Integer, _
                           ByVal color As Color, _
                           ByVal type As Integer)

        Dim SymbolPen As New Pen(color)
        If type = POINT Then videobuffer.SetPixel(i0, j0, color)
        If type = DOT Then
            videobuffer.SetPixel(i0, j0, color)
            videobuffer.SetPixel(i0 + 1, j0, color)
            videobuffer.SetPixel(i0, j0 + 1, color)
            videobuffer.SetPixel(i0 - 1, j0, color)
            videobuffer.SetPixel(i0, j0 - 1, color)
        End If
        If type = CIRCLE Then grph.DrawEllipse(SymbolPen, i0 - 4, j0 - 4, 8, 8)
        If type = SMALLCIRCLE Then grph.DrawEllipse(SymbolPen, i0 - 3, j0 - 3, 6, 6)
        If type = LARGECIRCLE Then grph.DrawEllipse(SymbolPen, i0 - 6, j0 - 6, 12, 12)
        If type = CROSS Then
            grph.DrawLine(SymbolPen, i0 - 3, j0 - 3, i0 + 3, j0 + 3)
            grph.DrawLine(SymbolPen, i0 + 3, j0 - 3, i0 - 3, j0 + 3)
        End If
        If type = PLUS Then
            grph.DrawLine(SymbolPen, i0 - 4, j0, i0 + 4, j0)
            grph.DrawLine(SymbolPen, i0, j0 - 4, i0, j0 + 4)
        End If
        If type = SQUARE Then
            grph.DrawLine(SymbolPen, i0 - 4, j0 - 4, i0 + 4, j0 - 4)
            grph.DrawLine(SymbolPen, i0 + 4, j0 + 4, i0 + 4, j0 - 4)
            grph.DrawLine(SymbolPen, i0 + 4, j0 + 4, i0 - 4, j0 + 4)
            grph.DrawLine(SymbolPen, i0 - 4, j0 - 4, i0 - 4, j0 + 4)
        End If
        If type = SMALLSQUARE Then
            grph.DrawLine(SymbolPen, i0 - 3, j0 - 3, i0 + 3, j0 - 3)
            grph.DrawLine(SymbolPen, i0 + 3, j0 + 3, i0 + 3, j0 - 3)
            grph.DrawLine(SymbolPen, i0 + 3, j0 + 3, i0 - 3, j0 + 3)
            grph.DrawLine(SymbolPen, i0 - 3, j0 - 3, i0 - 3, j0 + 3)
        End If
        If type = DIAMOND Then
            grph.DrawLine(SymbolPen, i0 - 4, j0, i0, j0 - 4)
            grph.DrawLine(SymbolPen, i0, j0 - 4, i0 + 4, j0)
            grph.DrawLine(SymbolPen, i0 + 4, j0, i0, j0 + 4)
            grph.DrawLine(SymbolPen, i0, j0 + 4, i0 - 4, j0)
        End If
        SymbolPen.Dispose()
    End Sub
    ''' <summary>
    ''' Converts each queued symbol to pixels, records its position in Isym and Jsym whether or not
    ''' it is drawn, and draws those that fall inside the plot area.
    ''' </summary>
    Private Sub DrawSymbols()
        ' Resizing here drops earlier positions; the arrays get numSymbol + 1 slots, and the last
        ' one is not filled.
        ReDim Isym(0 To numSymbol)
        ReDim Jsym(0 To numSymbol)
        For k As Integer = 0 To numSymbol - 1
            Dim i, j, SymbolType As Integer
            Dim Y As Double
            Dim color As Color

            Y = Math.Round(ScaleXtoPixels(xSym(k)))
            ' Results of 65000 or more in magnitude, including the 1E+30 failure value, become
            ' pixel 0 so that CInt cannot overflow; 0 lies in the margin and fails IsInside
            ' whenever the margin is positive.
            If Math.Abs(Y) < 65000 Then i = CInt(Y) Else i = 0
            Y = Math.Round(ScaleYtoPixels(ySym(k)))
            If Math.Abs(Y) < 65000 Then j = CInt(Y) Else j = 0
            Isym(k) = i : Jsym(k) = j

            color = symColor(k)
            SymbolType = symType(k)

            If Me.IsInside(i, j) Then DrawSymbol(i, j, color, SymbolType)
        Next
    End Sub
    ''' <summary>
    ''' Joins consecutive points of one curve with straight segments clipped to the plot area. A
    ''' segment with both ends inside is drawn whole, and one with a single end inside is cut at the
    ''' border by FindIntersection. A segment with both ends outside is skipped even if it crosses
    ''' the plot.
    ''' </summary>
    Private Sub DrawXYGraph(ByVal GraphNum As Integer)
        Dim i As Integer
        Dim x0, y0, x1, y1, xc, yc As Double
        Dim IsIn0, IsIn1 As Boolean

        Try
            ' N below 2 draws nothing; any exception ends this curve silently and keeps the
            ' segments already drawn.
            Dim N As Integer : N = numPoints(GraphNum)
            x0 = ScaleXtoPixels(xPoint(0, GraphNum))
            y0 = ScaleYtoPixels(yPoint(0, GraphNum))
            IsIn0 = IsInside(x0, y0)

            For i = 1 To N - 1
                x1 = ScaleXtoPixels(xPoint(i, GraphNum))
                y1 = ScaleYtoPixels(yPoint(i, GraphNum))
                IsIn1 = IsInside(x1, y1)
                If IsIn0 And IsIn1 Then Drawline(x0, y0, x1, y1, graphColor(GraphNum))
                If IsIn0 And Not IsIn1 Then
                    FindIntersection(x0, y0, x1, y1, xc, yc)
                    Drawline(x0, y0, xc, yc, graphColor(GraphNum))
                End If
                If Not IsIn0 And IsIn1 Then
                    FindIntersection(x1, y1, x0, y0, xc, yc)
                    Drawline(x1, y1, xc, yc, graphColor(GraphNum))
                End If
                ' The end point becomes the start of the next segment, so each point is scaled
                ' only once.
                x0 = x1 : y0 = y1 : IsIn0 = IsIn1
            Next
        Catch

        End Try
    End Sub
    Private Sub FindIntersection(ByVal x0 As Double, _
                                 ByVal y0 As Double, _
                                 ByVal x1 As Double, ByVal y1 As Double, _
                                 ByRef xclip As Double, ByRef yclip As Double)

        '(x0,y0)-(x1,y1) is the line that is being tested to see if it intersects the
        'bounding rectangle on the screen.  (xclip,yclip) is returned as the intersection.
        Dim xminPix As Double = LeftMargin
        Dim xmaxPix As Double = picW - RightMargin
        Dim yminPix As Double = TopMargin
        Dim ymaxPix As Double = picH - BottomMargin

        ' (x0, y0) must be the point inside the plot area. The y edges are tested before the x
        ' edges, and the x edges are then tested against the y-clipped point, so when the outside
        ' point lies beyond a corner the nearer edge wins. When the segment runs parallel to an edge, only the edge coordinate is set.
        xclip = x1 : yclip = y1
        ' For example, inside (100, 100) to outside (200, 400) with ymaxPix 260 clips to y 260 at
        ' x 100 + 100 × 160/300 ≈ 153.3.
        If y1 > ymaxPix Then yclip = ymaxPix : If y1 - y0 <> 0 Then xclip = x0 + (x1 - x0) * (yclip - y0) / (y1 - y0)
        If y1 < yminPix Then yclip = yminPix : If y1 - y0 <> 0 Then xclip = x0 + (x1 - x0) * (yclip - y0) / (y1 - y0)
        If xclip > xmaxPix Then xclip = xmaxPix : If x1 - x0 <> 0 Then yclip = y0 + (y1 - y0) * (xclip - x0) / (x1 - x0)
        If xclip < xminPix Then xclip = xminPix : If x1 - x0 <> 0 Then yclip = y0 + (y1 - y0) * (xclip - x0) / (x1 - x0)
    End Sub
    ''' <summary>
    ''' An inclusive test against the pixel rectangle of the plot area, so points on the border
    ''' count as inside.
    ''' </summary>
    Public Function IsInside(ByVal x As Double, _
                             ByVal y As Double) As Boolean
        Dim xminPix As Double = LeftMargin
        Dim xmaxPix As Double = picW - RightMargin
        Dim yminPix As Double = TopMargin
        Dim ymaxPix As Double = picH - BottomMargin

        If x < xminPix Or x > xmaxPix Or y < yminPix Or y > ymaxPix Then
            IsInside = False
        Else
            IsInside = True
        End If
    End Function
    ''' <summary>
    ''' Copies the first Num points of X and Y into the next curve column and gives that curve a
    ''' colour; the caller's arrays are only read. Num above 100001, more than 501 curves, or arrays
    ''' shorter than Num raise an index exception, and Num 0 adds an empty curve.
    ''' </summary>
    Public Sub AddGraph(ByRef X() As Double, _
                       ByRef Y() As Double, _
                       ByVal Num As Integer, _
                       ByVal color As Color)
        numPoints(numGraph) = Num
        graphColor(numGraph) = color
        Dim i As Integer
        For i = 0 To numPoints(numGraph) - 1
            xPoint(i, numGraph) = X(i)
            yPoint(i, numGraph) = Y(i)
        Next i
        numGraph += 1
    End Sub
    ''' <summary>
    ''' Queues one symbol in data coordinates; DrawSymbols converts it at draw time, so later
    ''' changes to the bounds still apply to it.
    ''' </summary>
    Public Sub AddSymbol(ByVal X As Double, _
                         ByVal Y As Double, _
                         ByVal Symbol As Integer, _
                         ByVal color As Color)
        xSym(numSymbol) = X
        ySym(numSymbol) = Y
        symType(numSymbol) = Symbol
        symColor(numSymbol) = color
        numSymbol += 1
    End Sub
    ''' <summary>
    ''' Queues the leading points of X and Y as symbols of one type and colour; Num is a Double and
    ''' the loop bound is CInt(Num − 1).
    ''' </summary>
    Public Sub AddSymbols(ByRef X() As Double, _
                      ByRef Y() As Double, _
                      ByVal Num As Double, _
                      ByVal Symbol As Integer, _
                      ByVal Color As Color)
        Dim i As Integer
        For i = 0 To CInt(Num - 1)
            AddSymbol(X(i), Y(i), Symbol, Color)
        Next i
    End Sub
    ''' <summary>
    ''' Adds a legend row in the given colour, with an optional symbol sample and line sample; at
    ''' most 21 rows fit.
    ''' </summary>
    Public Sub AddLegend(ByVal Label As String, _
                         ByVal Color As Color, _
                         Optional ByVal Symbol As Integer = NONE, _
                         Optional ByVal DrawLine As Boolean = False)
        legString(numLeg) = Label
        legSymbol(numLeg) = Symbol
        legLine(numLeg) = DrawLine
        legColor(numLeg) = Color
        numLeg = numLeg + 1
    End Sub

    Public Sub AutoSetPlotArea() ' This function will set the bounds the plot area to tightly bound the symbols and plotted data
        ' The bounds start at ±1E+50 so that the first value replaces each one. With no curves or
        ' symbols they stay inverted and DrawPlot skips the body. Data with a single x or y value
        ' gives zero width, which DrawPlot also rejects and which ExpandPlotArea cannot widen.
        Xmin = 1.0E+50 : Ymin = 1.0E+50
        Xmax = -1.0E+50 : Ymax = -1.0E+50
        Dim i, j As Integer
        For j = 0 To numGraph - 1
            For i = 0 To numPoints(j) - 1
                Xmin = Math.Min(xPoint(i, j), Xmin)
                Xmax = Math.Max(xPoint(i, j), Xmax)
                Ymin = Math.Min(yPoint(i, j), Ymin)
                Ymax = Math.Max(yPoint(i, j), Ymax)
            Next
        Next
        For i = 0 To numSymbol - 1
            Xmin = Math.Min(xSym(i), Xmin)
            Xmax = Math.Max(xSym(i), Xmax)
            Ymin = Math.Min(ySym(i), Ymin)
            Ymax = Math.Max(ySym(i), Ymax)
        Next
    End Sub

    ''' <summary>
    ''' Widens each axis on both sides by FractionalScaling times its span, so 0.05 turns 0..10 into
    ''' −0.5..10.5. On a LOG axis this can push the minimum to zero or below, and DrawPlot then
    ''' skips the body.
    ''' </summary>
    Public Sub ExpandPlotArea(ByVal FractionalScaling As Double)
        Dim ExpWidth, ExpHeight As Double

        ExpWidth = Xmax - Xmin : ExpHeight = Ymax - Ymin
        Xmin = Xmin - FractionalScaling * ExpWidth
        Xmax = Xmax + FractionalScaling * ExpWidth
        Ymin = Ymin - FractionalScaling * ExpHeight
        Ymax = Ymax + FractionalScaling * ExpHeight
    End Sub
    ''' <summary>
    ''' Forgets queued curves, symbols and legend rows by zeroing the counts; array contents,
    ''' bounds, labels, colours and margins are left as they are.
    ''' </summary>
    Public Sub ResetGraph()
        numSymbol = 0
        numGraph = 0
        numLeg = 0
    End Sub
    ''' <summary>
    ''' Builds "name version" from the calling assembly's full name, which has the form Name,
    ''' Version=..., Culture=..., PublicKeyToken=.... The name is the text before the first comma,
    ''' and the version is the seven characters after the first equals sign.
    ''' </summary>
    Public Function GetVersionString() As String
        Dim LibNameString As String = System.Reflection.Assembly.GetCallingAssembly.FullName
        Dim LibNameStr As String = LibNameString.Remove(LibNameString.IndexOf(","))
        Dim LibVersionString As String = System.Reflection.Assembly.GetCallingAssembly.FullName
        Dim StartChar As Integer, EndChar As Integer
        StartChar = 0 : EndChar = LibVersionString.IndexOf("=")
        LibVersionString = LibVersionString.Remove(StartChar, EndChar + 1)
        LibVersionString = LibVersionString.Remove(7)
        Return (LibNameStr & " " & LibVersionString)
    End Function
    ''' <summary>
    ''' Because InitGraphics builds a new bitmap on every call, each DrawPlot redraws everything
    ''' from the queued data.
    ''' </summary>
    Public Sub DrawPlot(ByVal pic As PictureBox)
        'this function does it all: it draws the plot area, labels, etc into the supplied picturebox

        'first setup the graphics environment
        InitGraphics(pic)
        'draw the legend first because it updates the margins dynamically
        DrawLegend()
        'skip the plot if there is not enough horizontal or vertical space or the bounds are invalid
        If (picW - (LeftMargin + RightMargin)) >= 30 AndAlso _
           (picH - (TopMargin + BottomMargin)) >= 30 AndAlso _
           Not (Xmax <= Xmin) AndAlso _
           Not (Ymax <= Ymin) AndAlso _
           Not (XAxisType = LOG And Xmin <= 0) AndAlso _
           Not (YAxisType = LOG And Ymin <= 0) Then

            'now draw the x and y axis grid (minor and major)
            If XAxisType = LOG Then DrawLogXGrid() Else DrawLinearXGrid()
            If YAxisType = LOG Then DrawLogYGrid() Else DrawLinearYGrid()
            'draw the graph data!
            Dim i As Integer
            ' Curves are drawn in the order they were added, so later ones cover earlier ones
            ' where they cross.
            For i = 0 To numGraph - 1
                DrawXYGraph(i)
            Next
            DrawSymbols() 'show all of the symbols (on top of everything else)
            DrawLabels() 'titles and labels for x and y axes
            DrawBorder() 'draw a thin border around plot area
        End If
        ' Runs even when the checks above fail, so the control still shows the fresh bitmap with
        ' any legend on it.
        LoadImage()
    End Sub
End Class
