' Shows the histogram of the current image held by fMain and lets the user set that image's black
' and white display levels with two markers drawn on a slider strip under the plot. PlotHistogram
' draws the bins through PlotLib over the window HistDispMin..HistDispMax and copies that window
' and the image's BL and WL into the shared Slider structure. DrawSlider then paints the markers
' from Slider. Mouse drags turn a pixel position back into a value, write BL and WL into the image
' record and redraw the main image. Context-menu items zoom or recentre the window around the last
' press in the plot, and Cancel restores the values saved when the form was built.
Imports System.ComponentModel
Imports System.Drawing
Imports ValleRa
Imports ValleRa.ImageLib
Imports System.Math

Public Class fHistogram
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Xmin..Xmax is the pixel span of the slider track, mapped linearly onto the value range
    ''' Vmin..Vmax. Y is the track's row in the slider picture box. V1 and V2 are the values of the
    ''' lower (black) and upper (white) markers.
    ''' </summary>
    Public Structure SliderType
        Dim Y As Int32
        Dim Xmin As Int32
        Dim Xmax As Int32
        Dim Vmin As Double
        Dim Vmax As Double
        Dim V1 As Double
        Dim V2 As Double
    End Structure
    ''' <summary>
    ''' Shared by every handler. PlotHistogram sets Vmin, Vmax, V1 and V2; New and Resize set Xmin
    ''' and Xmax; mouse drags change V1 or V2; the menu items change Vmin and Vmax.
    ''' </summary>
    Private Slider As SliderType

    ''' <summary>
    ''' Back buffer that DrawSlider hands to the slider picture box. HaveBuffer tells DrawSlider
    ''' that an earlier buffer exists and must be disposed.
    ''' </summary>
    Private bmp As Bitmap
    Private grph As Graphics
    Private HaveBuffer As Boolean
    ''' <summary>
    ''' Stays False until Shown fires, so Resize events raised while New sets the size do not
    ''' replot.
    ''' </summary>
    Private IsLoaded As Boolean
    ''' <summary>
    ''' Re-entrancy counter for MouseMove. The Application.DoEvents call there can dispatch another
    ''' MouseMove, and the counter makes that nested call return at once.
    ''' </summary>
    Private MouseCalls As Integer
    ''' <summary>
    ''' Position of the last press in the histogram plot, used as the centre by the zoom and centre
    ''' menu items.
    ''' </summary>
    Private MouseDownX As Double
    Private MouseDownY As Double
    ''' <summary>
    ''' Levels and display window captured in New, so Cancel can put them back.
    ''' </summary>
    Private SaveBL As Double
    Private SaveWL As Double
    Private SaveHMin As Double
    Private SaveHMax As Double
    ''' <summary>
    ''' 0 means no marker is held, 1 the lower marker, 2 the upper marker. Set on MouseDown and
    ''' cleared on MouseUp.
    ''' </summary>
    Private GrabSlider As Integer
    Private plt As PlotLib
    ''' <summary>
    ''' Shared, so the stay-on-top choice carries over to later instances of the form.
    ''' </summary>
    Public Shared OnTop As Boolean

    ''' <summary>
    ''' Runs for every close, including OK and Cancel. It saves the window geometry to Config and
    ''' clears the main form's flag that a histogram is open.
    ''' </summary>
    Private Sub fHistogram_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Config.HistogramLeft = Me.Left
        Config.HistogramTop = Me.Top
        Config.HistogramWidth = Me.Width
        Config.HistogramHeight = Me.Height
        fMain.HistogramActive = False
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' With no image loaded, construction stops here. plt stays Nothing, which Resize checks,
        ' and HistogramActive is not set.
        If fMain.ImageNum < 0 Then Exit Sub
        lblReadout.Text = ""

        ' Add any initialization after the InitializeComponent() call.
        Owner = fMain
        TopLevel = True
        MinimizeBox = False
        MaximizeBox = False
        Me.plt = New PlotLib(Me.picHistogram)
        Me.Width = Config.HistogramWidth
        Me.Height = Config.HistogramHeight
        Me.Top = Config.HistogramTop
        Me.Left = Config.HistogramLeft
        ' Only the right and bottom edges are checked against the primary screen's working area.
        ' If either runs past it, fixed default geometry is used.
        Dim screenX As Double = Screen.PrimaryScreen.WorkingArea.Width
        Dim screenY As Double = Screen.PrimaryScreen.WorkingArea.Height
        '' If form is off the screen set to default values
        If (Me.Left + Me.Width > (screenX)) Or (Me.Top + Me.Height > (screenY)) Then
            Me.Top = 15
            Me.Left = 15
            Me.Width = 460
            Me.Height = 300
        End If
        If OnTop = True Then
            Me.chkOnTop.Checked = True
        Else
            Me.chkOnTop.Checked = False
        End If
        If chkOnTop.Checked = True Then Me.TopMost = True Else Me.TopMost = False

        ' Config.HistogramScaling values 0, 1 and 2 select linear, square-root and log scaling.
        ' PlotHistogram writes the value back from whichever button is checked.
        If Config.HistogramScaling = 0 Then Me.rbLinear.Checked = True
        If Config.HistogramScaling = 1 Then Me.rbSQRT.Checked = True
        If Config.HistogramScaling = 2 Then Me.rbLog.Checked = True
        ' Starting values only. PlotHistogram overwrites the four values and the lines after it
        ' overwrite Xmin and Xmax.
        Slider.V1 = 0.1
        Slider.V2 = 0.9
        Slider.Vmax = 1
        Slider.Vmin = 0.0
        Slider.Y = 11
        Slider.Xmin = 50
        Slider.Xmax = 400

        Dim BL As Double = fMain.ImageData(fMain.ImageNum).BL
        Dim WL As Double = fMain.ImageData(fMain.ImageNum).WL
        ' When the display window is empty (min equals max), it becomes BL..WL widened by a
        ' quarter of the span on each side. For example, BL=100 and WL=300 give dV=200 and a
        ' window of 50..350. If WL is not above BL, dV=10 keeps the window non-empty.
        Dim dV As Double = WL - BL
        If dV <= 0.0 Then dV = 10.0
        If fMain.ImageData(fMain.ImageNum).HistDispMin = fMain.ImageData(fMain.ImageNum).HistDispMax Then
            fMain.ImageData(fMain.ImageNum).HistDispMin = BL - 0.25 * dV
            fMain.ImageData(fMain.ImageNum).HistDispMax = WL + 0.25 * dV
        End If
        SaveHMin = fMain.ImageData(fMain.ImageNum).HistDispMin
        SaveHMax = fMain.ImageData(fMain.ImageNum).HistDispMax
        SaveBL = BL
        SaveWL = WL
        Application.DoEvents()
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))

        ' Must follow PlotHistogram, which sets the plot margins read here. The track starts at
        ' the plot's left margin, and its right end is the form width less the right margin and 16
        ' pixels.
        Slider.Xmax = Me.Width - plt.RightMargin - 16
        Slider.Xmin = plt.LeftMargin
        DrawSlider(picSlider, Slider)
        fMain.HistogramActive = True
    End Sub

    ''' <summary>
    ''' Keeps the two buttons a fixed distance from the right edge. After the form is shown, it also
    ''' replots and rebuilds the slider track for the new width.
    ''' </summary>
    Private Sub fHistogram_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        cmdCancel.Left = Me.Width - 70
        cmdOK.Left = Me.Width - 120

        If IsLoaded AndAlso plt IsNot Nothing Then
            If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
            Slider.Xmax = Me.Width - plt.RightMargin - 16
            Slider.Xmin = plt.LeftMargin
            DrawSlider(picSlider, Slider)
        End If
    End Sub

    ''' <summary>
    ''' Resets the plot and draws the image's bins with the chosen scaling. It also loads
    ''' Slider.Vmin/Vmax from the display window and V1/V2 from BL/WL, but does not repaint the
    ''' slider; callers follow it with DrawSlider. It logs its sizes through fMain.Put and stores
    ''' the chosen scaling in Config.
    ''' </summary>
    Private Sub PlotHistogram(ByRef Im As ImageType)
        'Slider is moved and histogram is redrawn based on Im.BL and Im.WL.
        'Histogram is redrawn between HistDispMin and HistDispMax
        plt.ResetGraph()

        plt.LeftMargin = 60
        plt.TopMargin = 14
        plt.BottomMargin = 24
        plt.RightMargin = 20

        'Max. number of horizontal pixels on the display = PicW - (LM + RM)
        Dim HorPix As Int32 = plt.picW - (plt.RightMargin + plt.LeftMargin)
        Dim NBs As Int32 = Im.NBins
        Dim Htot As Int32
        Dim Hmin, Hmax
        Hmax = Im.HistogramMax
        Hmin = Im.HistogramMin
        Dim PVperBin As Double
        Dim HDMin As Double = Im.HistDispMin
        Dim HDMax As Double = Im.HistDispMax
        Dim dH As Double = HDMax - HDMin
        Dim HistTotal As Double = Im.HistogramTotal

        'Number of bins to display = total population divided by 1000.
        Htot = CInt(HistTotal / 1000)
        'Fix Htot if too large
        If Htot > HorPix Then Htot = HorPix

        'set slider values to current BL & WL
        Slider.Vmin = HDMin
        Slider.Vmax = HDMax
        ' Left at 0 when there are no bins, which avoids dividing by zero.
        If NBs > 0 Then PVperBin = (Hmax - Hmin) / NBs
        fMain.Put("")
        fMain.Put("Graph X range in pixels = " & HorPix)
        fMain.Put("Nbins = " & Nbs & "  PVPerBin = " & Math.Round(PVperBin, 3))
        fMain.Put("HistDispMin, HistDispMax, dPV = " & Math.Round(HDMin, 3) & "  " & Math.Round(HDMax, 3) & "  " & Math.Round(dH, 3))
        fMain.Put("Total = " & HistTotal & " Number of bins to display = " & Htot)

        ' VB array bounds are inclusive, so each array holds Nbs+1 slots. The loops fill indices
        ' 0..Nbs-1 and AddGraph is told Nbs points.
        Dim x1(Nbs) As Double
        Dim y1(Nbs) As Double

        ' The plotted x range is the display window, not the full histogram range.
        plt.Xmin = HDMin
        plt.Xmax = HDMax

        'the slider range is the Display Levels
        Slider.V1 = Im.BL
        Slider.V2 = Im.WL

        Dim HisMax As Double

        If rbLinear.Checked = True Then
            Config.HistogramScaling = 0
            ' Each x is the lower edge of its bin. With HistogramMin=0, HistogramMax=1000 and 100
            ' bins, bin 5 sits at 50. HisMax starts at 0 and tracks the tallest scaled bin.
            For i As Int32 = 0 To Nbs - 1
                x1(i) = Im.HistogramMin + i * (Im.HistogramMax - Im.HistogramMin) / Nbs
                y1(i) = CDbl(Im.Histogram(i))
                HisMax = Max(HisMax, y1(i))
            Next
            plt.YAxisLabel = "Occurance Density"
        End If

        If rbSQRT.Checked = True Then
            Config.HistogramScaling = 1
            For i As Int32 = 0 To Nbs - 1
                x1(i) = Im.HistogramMin + i * (Im.HistogramMax - Im.HistogramMin) / Nbs
                y1(i) = Math.Sqrt(CDbl(Im.Histogram(i)))
                HisMax = Max(HisMax, y1(i))
            Next
            plt.YAxisLabel = "Sqrt ( Occurance Density )"
        End If

        If rbLog.Checked = True Then
            Config.HistogramScaling = 2
            For i As Int32 = 0 To Nbs - 1
                x1(i) = Im.HistogramMin + i * (Im.HistogramMax - Im.HistogramMin) / Nbs
                ' The +0.1 keeps empty bins finite: Log10(0.1) = -1, which the next line clamps to
                ' 0.
                y1(i) = Log10(Im.Histogram(i) + 0.1)
                If y1(i) < 0 Then y1(i) = 0
                HisMax = Max(HisMax, y1(i))
            Next
            plt.YAxisLabel = "Log10 ( Occurance Density )"
        End If

        plt.AddGraph(x1, y1, Nbs, Color.FromArgb(200, 200, 200))
        ' Pads the y range by 3% of the tallest bin below zero and above the peak.
        plt.Ymin = -0.03 * HisMax
        plt.Ymax = 1.03 * HisMax

        plt.DrawPlot(picHistogram)
    End Sub

    ''' <summary>
    ''' Works on its own copy of the structure passed in. It builds a fresh bitmap each call, shows
    ''' the two level values as text, and paints the track and both markers.
    ''' </summary>
    Private Sub DrawSlider(ByVal PB As PictureBox, ByVal Slider As SliderType)
        'This draws the slider under the histogram and updates PB with bmp
        'Move lines to slider positions
        Dim Pw, Ph As Int32
        Pw = PB.Width
        Ph = PB.Height
        If HaveBuffer Then bmp.Dispose()
        bmp = New Bitmap(PB.Width, PB.Height)
        grph = Graphics.FromImage(bmp)
        HaveBuffer = True
        Dim X1, X2, Y1, X2a, Y2a, DP, Xmin, Xmax As Int32
        Dim VMin, V1, V2, W As Double
        Dim BelowFrame, ExceededFrame As Boolean
        Dim PP As Pen = New Pen(Color.Black)

        Xmin = Slider.Xmin
        Xmax = Slider.Xmax
        Vmin = Slider.Vmin
        Dim VMax As Double = Slider.Vmax
        V1 = Slider.V1
        V2 = Slider.V2
        Y1 = Slider.Y
        W = Abs(VMax - Vmin)
        If W <= 0 Then W = 1

        ' Decimals shown shrink as the window widens. For example, W=50 gives 3 places and W=5000
        ' gives 1.
        DP = 5
        If W > 1 Then DP = 4
        If W > 10 Then DP = 3
        If W > 100 Then DP = 2
        If W > 1000 Then DP = 1
        lblBL.Text = CStr(Math.Round(V1, DP))
        lblWL.Text = CStr(Math.Round(V2, DP))
        ' Linear value-to-pixel map. For example, Xmin=60, Xmax=400, Vmin=0, W=1000 and V1=250
        ' give X1 = 60 + 340×0.25 = 145.
        X1 = CInt(Xmin + (Xmax - Xmin) * (V1 - Vmin) / W)
        X2 = CInt(Xmin + (Xmax - Xmin) * (V2 - Vmin) / W)

        ' A lower marker left of the track or an upper marker right of it is pinned to that end
        ' and drawn in red.
        If X1 < Xmin Then BelowFrame = True Else BelowFrame = False
        If X2 > Xmax Then ExceededFrame = True Else ExceededFrame = False

        If BelowFrame Then X1 = Xmin
        If ExceededFrame Then X2 = Xmax

        PP.Color = Color.FromArgb(0, 0, 130)
        ' The track is a dark line with a light line one pixel below it.
        grph.DrawLine(PP, Xmin, Y1, Xmax, Y1)
        PP.Color = Color.FromArgb(220, 235, 255)
        grph.DrawLine(PP, Xmin, Y1 + 1, Xmax, Y1 + 1)

        PP.Color = Color.FromArgb(70, 70, 70)
        If BelowFrame Then PP.Color = Color.FromArgb(200, 30, 30)

        'for Lower slider
        For i As Int32 = -4 To 4
            X2a = X1 + i
            Y2a = Y1 - 8 + Abs(i)
            grph.DrawLine(PP, X2a, Y1 + 8, X2a, Y2a)
        Next


        PP.Color = Color.FromArgb(230, 230, 230)
        If ExceededFrame Then PP.Color = Color.FromArgb(200, 30, 30)
        'for Upper slider
        For i As Int32 = -4 To 4
            X2a = X2 + i
            Y2a = Y1 - 8 + Abs(i)
            grph.DrawLine(PP, X2a, Y1 + 8, X2a, Y2a)
        Next

        PP.Dispose()
        grph.Dispose()
        ' The picture box keeps showing this bitmap until the next call disposes it.
        PB.Image = bmp

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Recomputes both marker positions with the same mapping and pinning as DrawSlider, then picks
    ''' the marker whose centre is within 4 pixels of the press. When both markers are in reach, the
    ''' lower one is taken unless the upper one sits more than 10 pixels from the right end. So two
    ''' markers pinned together at Xmax can still be pulled apart leftward.
    ''' </summary>
    Private Sub picSlider_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSlider.MouseDown
        Dim X1, X2 As Int32
        Dim Vmin, Vmax, V1, V2, dV As Double

        ' Clicking the mouse checks for first on slider, then for last on slider
        ' Will not allow the sliders to pass each other
        Dim X As Int32 = e.X
        Dim Xmin As Int32 = Slider.Xmin
        Dim Xmax As Int32 = Slider.Xmax
        Vmin = Slider.Vmin
        Vmax = Slider.Vmax
        V1 = Slider.V1
        V2 = Slider.V2
        dV = Abs(Vmax - Vmin)
        If dV <= 0.0 Then dV = 1.0

        X1 = CInt(Xmin + (Xmax - Xmin) * (V1 - Vmin) / dV)
        X2 = CInt(Xmin + (Xmax - Xmin) * (V2 - Vmin) / dV)
        If X1 < Xmin Then X1 = Xmin
        If X2 > Xmax Then X2 = Xmax
        GrabSlider = 0
        If X > (X1 - 5) And X < (X1 + 5) Then GrabSlider = 1

        If X > (X2 - 5) And X < (X2 + 5) Then
            If GrabSlider <> 1 Then
                GrabSlider = 2
            End If
            If GrabSlider = 1 And X2 < (Xmax - 10) Then GrabSlider = 2
        End If

    End Sub

    ''' <summary>
    ''' Inverts the DrawSlider mapping to turn the pointer x into a value for the held marker. It
    ''' clamps that value to Vmin..Vmax and stops it crossing the other marker. It then writes BL
    ''' and WL into the image record and redraws the main image on every move. For example, Xmin=60,
    ''' Xmax=400, Vmin=0, Vmax=1000 and x=230 give 500.
    ''' </summary>
    Private Sub picSlider_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSlider.MouseMove
        Dim UpdateSlider As Boolean
        Application.DoEvents()

        If MouseCalls > 0 Then Exit Sub
        MouseCalls += 1

        'grab slider
        UpdateSlider = False
        With Slider
            If GrabSlider = 1 Then
                'Do the low end slider
                .V1 = .Vmin + (.Vmax - .Vmin) * (e.X - .Xmin) / (.Xmax - .Xmin)

                If .V1 > .Vmax Then .V1 = .Vmax
                If .V1 < .Vmin Then .V1 = .Vmin
                If .V1 > .V2 Then .V1 = .V2

                DrawSlider(picSlider, Slider)
                UpdateSlider = True
            End If

            If GrabSlider = 2 Then
                'Do the hi end slider
                .V2 = .Vmin + (.Vmax - .Vmin) * (e.X - .Xmin) / (.Xmax - .Xmin)
                If .V2 > .Vmax Then .V2 = .Vmax
                If .V2 < .Vmin Then .V2 = .Vmin
                If .V2 < .V1 Then .V2 = .V1
                DrawSlider(picSlider, Slider)
                UpdateSlider = True
            End If

            If UpdateSlider = True Then
                If fMain.ImageNum > -1 Then
                    fMain.ImageData(fMain.ImageNum).BL = .V1
                    fMain.ImageData(fMain.ImageNum).WL = .V2
                End If

                mDisplay.DrawImage()
            End If
        End With
        MouseCalls -= 1
    End Sub

    Private Sub picSlider_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picSlider.MouseUp
        GrabSlider = 0
    End Sub

    ''' <summary>
    ''' Shows the context menu at the pointer on a right-button release. The menu items use the
    ''' MouseDownX recorded by this same click.
    ''' </summary>
    Private Sub picHistogram_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picHistogram.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ContextMenuStrip1.Show(picHistogram, e.Location)
        End If

    End Sub

    ''' <summary>
    ''' Zooms in 2×, centred on the value under the press. For example, a window of 0..1000 with a
    ''' press at 400 becomes 150..650. The window is written to the image record, and PlotHistogram
    ''' reloads Slider from it.
    ''' </summary>
    Private Sub ZoomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripMenuItem.Click
        Dim VC, dV As Double
        With Slider
            VC = .Vmin + (.Vmax - .Vmin) * (MouseDownX - .Xmin) / (.Xmax - .Xmin)     'center
            dV = .Vmax - .Vmin
            dV = dV / 2.0
            .Vmin = VC - dV / 2.0
            .Vmax = VC + dV / 2.0
            fMain.ImageData(fMain.ImageNum).HistDispMin = .Vmin
            fMain.ImageData(fMain.ImageNum).HistDispMax = .Vmax
            DrawSlider(picSlider, Slider)
        End With
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
    End Sub

    ''' <summary>
    ''' Zooms in 4× about the pressed value. For example, 0..1000 with a press at 400 becomes
    ''' 275..525.
    ''' </summary>
    Private Sub ZoomToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripMenuItem1.Click
        Dim VC, dV As Double
        With Slider
            VC = .Vmin + (.Vmax - .Vmin) * (MouseDownX - .Xmin) / (.Xmax - .Xmin)     'center
            dV = .Vmax - .Vmin
            dV = dV / 4.0
            .Vmin = VC - dV / 2.0
            .Vmax = VC + dV / 2.0
            fMain.ImageData(fMain.ImageNum).HistDispMin = .Vmin
            fMain.ImageData(fMain.ImageNum).HistDispMax = .Vmax
            DrawSlider(picSlider, Slider)
        End With
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
    End Sub

    ''' <summary>
    ''' Zooms out 2× about the pressed value. For example, 0..1000 with a press at 400 becomes
    ''' -600..1400.
    ''' </summary>
    Private Sub ZoomToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripMenuItem2.Click
        Dim VC, dV As Double
        With Slider
            VC = .Vmin + (.Vmax - .Vmin) * (MouseDownX - .Xmin) / (.Xmax - .Xmin)
            dV = .Vmax - .Vmin
            dV = dV * 2
            .Vmin = VC - dV / 2.0
            .Vmax = VC + dV / 2.0
            fMain.ImageData(fMain.ImageNum).HistDispMin = .Vmin
            fMain.ImageData(fMain.ImageNum).HistDispMax = .Vmax
            DrawSlider(picSlider, Slider)
        End With
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
    End Sub

    ''' <summary>
    ''' Zooms out 4× about the pressed value, so the window width is multiplied by four.
    ''' </summary>
    Private Sub ZoomToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripMenuItem3.Click
        Dim VC, dV As Double
        With Slider
            VC = .Vmin + (.Vmax - .Vmin) * (MouseDownX - .Xmin) / (.Xmax - .Xmin)
            dV = .Vmax - .Vmin
            dV = dV * 2.0 * 2.0
            .Vmin = VC - dV / 2.0
            .Vmax = VC + dV / 2.0
            fMain.ImageData(fMain.ImageNum).HistDispMin = .Vmin
            fMain.ImageData(fMain.ImageNum).HistDispMax = .Vmax
            DrawSlider(picSlider, Slider)
        End With
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
    End Sub

    ''' <summary>
    ''' Zooms out 8× about the pressed value, so the window width is multiplied by eight.
    ''' </summary>
    Private Sub ZoomToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripMenuItem4.Click
        Dim VC, dV As Double
        With Slider
            VC = .Vmin + (.Vmax - .Vmin) * (MouseDownX - .Xmin) / (.Xmax - .Xmin)
            dV = .Vmax - .Vmin
            dV = dV * 2.0 * 2.0 * 2.0
            .Vmin = VC - dV / 2.0
            .Vmax = VC + dV / 2.0
            fMain.ImageData(fMain.ImageNum).HistDispMin = .Vmin
            fMain.ImageData(fMain.ImageNum).HistDispMax = .Vmax
            DrawSlider(picSlider, Slider)
        End With
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
    End Sub

    ''' <summary>
    ''' Shifts the window, keeping its width, so that its midpoint becomes the pressed value. For
    ''' example, 0..1000 with a press at 700 becomes 200..1200.
    ''' </summary>
    Private Sub CenterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CenterToolStripMenuItem.Click
        Dim VC, Vc2 As Double
        With Slider
            VC = .Vmin + (.Vmax - .Vmin) * (MouseDownX - .Xmin) / (.Xmax - .Xmin)
            Vc2 = (.Vmax + .Vmin) / 2.0
            .Vmin = .Vmin + (VC - Vc2)
            .Vmax = .Vmax + (VC - Vc2)
            fMain.ImageData(fMain.ImageNum).HistDispMin = .Vmin
            fMain.ImageData(fMain.ImageNum).HistDispMax = .Vmax
            DrawSlider(picSlider, Slider)
        End With
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
    End Sub


    Private Sub picHistogram_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picHistogram.MouseDown
        MouseDownX = e.X
        MouseDownY = e.Y
    End Sub

    ''' <summary>
    ''' Shows the value under the pointer, using the slider's pixel-to-value mapping to 3 decimals.
    ''' </summary>
    Private Sub picHistogram_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picHistogram.MouseMove
        Dim V As Double
        With Slider
            V = .Vmin + (.Vmax - .Vmin) * (e.X - .Xmin) / (.Xmax - .Xmin)
            Me.lblReadout.Text = CStr(Math.Round(V, 3))
        End With
    End Sub

    ''' <summary>
    ''' Saves geometry, puts back the levels and window captured in New, redraws the main image, and
    ''' closes. FormClosing then saves the geometry again.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Config.HistogramHeight = Me.Height
        Config.HistogramLeft = Me.Left
        Config.HistogramTop = Me.Top
        Config.HistogramWidth = Me.Width
        fMain.ImageData(fMain.ImageNum).BL = SaveBL
        fMain.ImageData(fMain.ImageNum).WL = SaveWL
        fMain.ImageData(fMain.ImageNum).HistDispMin = SaveHMin
        fMain.ImageData(fMain.ImageNum).HistDispMax = SaveHMax
        mDisplay.DrawImage()
        Me.Close()
    End Sub

    Private Sub chkOnTop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOnTop.CheckedChanged
        If chkOnTop.Checked = True Then Me.TopMost = True Else Me.TopMost = False
        OnTop = chkOnTop.Checked
    End Sub


    ''' <summary>
    ''' Lets the main form pick new levels, then reads them back and sets the window to BL..WL
    ''' widened by a quarter on each side, as New does.
    ''' </summary>
    Private Sub cmdAutoScale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAutoScale.Click
        fMain.picMain.Select()
        fMain.AutoScaleImage()
        mDisplay.DrawImage()
        Dim BL As Double = fMain.ImageData(fMain.ImageNum).BL
        Dim WL As Double = fMain.ImageData(fMain.ImageNum).WL
        Dim dV As Double = WL - BL
        If dV <= 0.0 Then dV = 10.0
        fMain.ImageData(fMain.ImageNum).HistDispMin = BL - 0.25 * dV
        fMain.ImageData(fMain.ImageNum).HistDispMax = WL + 0.25 * dV
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
        DrawSlider(picSlider, Slider)
    End Sub

    ''' <summary>
    ''' Sets an uneven window: a quarter of the span below BL and a full span above WL. For example,
    ''' BL=100 and WL=300 give 50..500.
    ''' </summary>
    Private Sub cmdZoomFull_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZoomFull.Click
        fMain.picMain.Select()
        Dim BL As Double = fMain.ImageData(fMain.ImageNum).BL
        Dim WL As Double = fMain.ImageData(fMain.ImageNum).WL
        Dim dV As Double = WL - BL
        If dV <= 0.0 Then dV = 10.0
        fMain.ImageData(fMain.ImageNum).HistDispMin = BL - 0.25 * dV
        fMain.ImageData(fMain.ImageNum).HistDispMax = WL + dV
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
        DrawSlider(picSlider, Slider)
    End Sub

    ''' <summary>
    ''' Sets the window to the full histogram range.
    ''' </summary>
    Private Sub cmdZoomAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZoomAll.Click

        fMain.picMain.Select()
        Dim BL As Double = fMain.ImageData(fMain.ImageNum).BL
        Dim WL As Double = fMain.ImageData(fMain.ImageNum).WL
        Dim dV As Double = WL - BL
        fMain.ImageData(fMain.ImageNum).HistDispMin = fMain.ImageData(fMain.ImageNum).HistogramMin
        fMain.ImageData(fMain.ImageNum).HistDispMax = fMain.ImageData(fMain.ImageNum).HistogramMax
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
        DrawSlider(picSlider, Slider)
    End Sub

    ''' <summary>
    ''' PlotHistogram reads which scaling button is checked, so a replot is all a scaling change
    ''' needs.
    ''' </summary>
    Private Sub rbLinear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLinear.Click
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
        DrawSlider(picSlider, Slider)
    End Sub

    Private Sub rbSQRT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbSQRT.Click
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
        DrawSlider(picSlider, Slider)
    End Sub

    Private Sub rbLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbLog.Click
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
        DrawSlider(picSlider, Slider)
    End Sub

    ''' <summary>
    ''' Lets code outside this form refresh the plot and slider after the image's levels or
    ''' histogram change.
    ''' </summary>
    Public Sub ReDrawHistogram()
        If fMain.ImageNum > -1 Then PlotHistogram(fMain.ImageData(fMain.ImageNum))
        DrawSlider(picSlider, Slider)
    End Sub

    ''' <summary>
    ''' From here on, Resize events replot.
    ''' </summary>
    Private Sub fHistogram_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        IsLoaded = True
    End Sub
End Class
