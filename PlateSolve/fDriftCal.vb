' Measures how the brightest star drifts across a folder of FITS frames and turns that drift into
' a camera angle, drift speed and image scale. cmdBrowse_Click reads each frame, and
' ExtractBrightest with AstrometryAutoAp finds the star's centroid, flux and RMS width. The
' results go into the per-frame arrays Flux, Xcen, Ycen, RMS, Time and Use, which are shared with
' GraphAll, and NumImages says how many entries count. GraphAll fits position against time with
' LinearRegression, can reject outliers, draws through GraphIt and fills the result labels. The
' display controls only call GraphAll once the form has been shown.
Imports ValleRa
Imports System.Math
Imports ValleRa.ImageLib

Public Class fDriftCal

    ''' <summary>
    ''' The open-file dialog stands in for a folder picker. With CheckFileExists and ValidateNames
    ''' off, the user can accept the placeholder name, and only the directory part of the chosen
    ''' path is returned. On cancel the placeholder has no directory part, so the result is empty
    ''' and cmdBrowse_Click stops.
    ''' </summary>
    Private Function SelectDirectory(ByVal StartDir As String) As String
        OpenFileDialog1.InitialDirectory = StartDir
        OpenFileDialog1.Filter = "FITS files|*.fit; *.fits; *.fts"
        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.Title = "Select any file within the desired folder"
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.ValidateNames = False
        OpenFileDialog1.ShowDialog()
        SelectDirectory = IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
    End Function

    ''' <summary>
    ''' Set by Button1_Click. The loading loop checks it before each file, so a stop request takes
    ''' effect between frames. Application.DoEvents lets the click get through.
    ''' </summary>
    Dim Kill As Boolean
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim FolderName As String
        Dim Files(10000) As String
        Dim NumFiles, i, MaxImages As Integer
        Dim Dir As String
        Dim Im As ImageType
        Dim OK, HaveRef As Boolean
        Dim dumY, dumX, Flux, RMS As Double
        Dim FlatX(10), FlatY(10) As Double
        Kill = False
        ' Cleared for each new folder and set by any frame whose time cannot be parsed. GraphAll
        ' then shows N/A for every time-based result.
        TimeNotValid = False
        Button1.Select()
        FolderName = SelectDirectory(Config.DriftCalDir)
        If FolderName = "" Then Exit Sub
        lblFileName.Text = FolderName
        Config.DriftCalDir = FolderName
        Put("Folder = " & FolderName)
        ' Files are taken in the order GetFiles returns them, and that order decides which frame
        ' is the time reference. Only the first 10001 matches fit in Files.
        For Each sFile As String In System.IO.Directory.GetFiles(FolderName)
            Dir = System.IO.Path.GetExtension(sFile)
            If UCase(Dir) = ".FITS" Or UCase(Dir) = ".FIT" Or _
                    UCase(Dir) = ".FTS" Then
                Files(NumFiles) = sFile
                NumFiles = NumFiles + 1
            End If
            Application.DoEvents()
        Next
        ' The frame count is capped by the user's maximum before the minimum check. A cap of 3 or
        ' less therefore always ends with the message.
        MaxImages = CInt(txtMax.Text)
        NumFiles = Min(NumFiles, MaxImages)
        Put("NumFITS = " & CStr(NumFiles))
        If NumFiles <= 3 Then
            MsgBox("There must be at least 4 valid FITS files within the folder.")
            Exit Sub
        End If

        ' Index i matches the file index. A frame that fails to read leaves its slot untouched, so
        ' its centroid stays at whatever it held before.
        For i = 0 To NumFiles - 1
            If Kill Then Exit For
            lblFileName.Text = StringLib.TrimDelimited(Files(i), "\", 90)
            Application.DoEvents()
            OK = ReadFITS(Files(i), Im, Nothing, True)
            Application.DoEvents()
            ' Only 2-D images are measured. A cube with more axes counts as a failed read.
            If Im.NAxis > 2 Then OK = False
            If OK Then
                ExtractBrightest(Im, dumX, dumY, Flux, RMS)
                Me.Flux(i) = Flux
                Xcen(i) = dumX
                Ycen(i) = dumY
                Me.RMS(i) = RMS
                Use(i) = True
                ' NumImages becomes the last successfully read index plus one. Every later loop
                ' over the arrays uses this count.
                Me.NumImages = i + 1
                ' A centroid closer than two RMS widths to any image edge marks the frame as
                ' unused. Example: RMS 3 and X 5 gives 5 - 6 < 0.
                If dumX - 2 * RMS < 0 Or dumX + 2 * RMS > Im.N1 - 1 Then
                    Use(i) = False
                End If
                If dumY - 2 * RMS < 0 Or dumY + 2 * RMS > Im.N2 - 1 Then
                    Use(i) = False
                End If
                lblNum.Text = CStr(i + 1) & "/" & CStr(NumFiles)
                lblFlux.Text = CStr(Round(Me.Flux(i)))
                lblRMS.Text = CStr(Round(Me.RMS(i), 2))
                lblCoords.Text = CStr(Round(Xcen(i), 2)) & "   " & CStr(Round(Ycen(i), 2))
                Put(StringLib.TrimDelimited(Files(i), "\", 60))
                Time(i) = ParseTime(Im.DateObsStr)
                ' ParseTime returns -10^100 on failure. The frame index then stands in as its
                ' time, so the plots still have an x value.
                If Time(i) = -1 * 10 ^ 100 Then
                    Time(i) = i
                    TimeNotValid = True
                Else
                    ' Times are relative to the first listed image with a readable time. A later file taken
                    ' earlier gets a negative time, and the default start time of 0 drops it.
                    If Not HaveRef Then RefTime = Time(i) : HaveRef = True
                    Time(i) = Time(i) - RefTime
                End If
                lblTime.Text = CStr(Round(Time(i), 3))
                Put("Time = " & CStr(Time(i)))
                Put("Extracted, Total Flux, Xcen, YCen, RMS: " & CStr(Round(Me.Flux(i))) & "  " & CStr(Round(Xcen(i), 2)) & "  " & _
                    CStr(Round(Ycen(i), 2)) & "  " & CStr(Round(Me.RMS(i), 2)))
                Application.DoEvents()
                ' Redraws at frames 5, 10, 15 and so on while loading continues, and once more
                ' after the loop.
                If i > 4 And i Mod 5 = 0 Then GraphAll()
            End If
        Next
        GraphAll()
    End Sub

    ''' <summary>
    ''' Finds a seed position by summing 5x5 pixel boxes on a grid spaced every 2 pixels. The grid
    ''' keeps box centres at least 6 pixels from the edges, so each box stays within the image. The
    ''' strict &gt; keeps the first box found when sums tie. The seed is then handed to
    ''' AstrometryAutoAp with a starting aperture radius of 6.
    ''' </summary>
    Private Sub ExtractBrightest(ByVal Im As ImageType, ByRef Xcen As Double, ByRef Ycen As Double, ByRef Flux As Double, ByRef RMS As Double)
        Dim NX, NY, Side As Integer
        Dim i, j As Integer
        Dim PixX, PixY As Integer
        Dim Xf As Double
        Dim xStart, xEnd, yStart, yEnd As Integer
        Dim FavFluxMax As Double = -10 ^ 30
        Dim FavX As Integer
        Dim FavY As Integer
        Dim Off As Integer
        Dim AutoApRad, BGRadStart0, BGRadStart1 As Double
        Dim Stats As MatchLib.StarStatsType

        NX = Im.N1
        NY = Im.N2
        Side = 6
        xStart = Side
        xEnd = NX - Side
        yStart = Side
        yEnd = NY - Side

        For i = xStart To xEnd Step 2
            For j = yStart To yEnd Step 2
                Xf = 0
                For Off = -2 To 2
                    For Off0 = -2 To 2
                        PixX = Off + i
                        PixY = Off0 + j
                        Xf = Xf + Im.Data(PixX, PixY)
                    Next
                Next
                If Xf > FavFluxMax Then
                    FavFluxMax = Xf
                    FavX = i
                    FavY = j
                End If
            Next
        Next

        AutoApRad = 6
        AstrometryAutoAp(FavX, FavY, AutoApRad, BGRadStart0, BGRadStart1, Im, Stats)
        Xcen = Stats.Xcen
        Ycen = Stats.Ycen
        Flux = Stats.Total
        RMS = Stats.RMS

        Put("Xcen, YCen, Flux, RMS = " & CStr(Round(Xcen, 2)) & "  " & CStr(Round(Ycen, 1)) & "  " & CStr(Round(Flux, 1)) & "  " & CStr(Round(RMS, 2)))
    End Sub

    ''' <summary>
    ''' Performs aperture photometry with the background annulus always 2.5 to 5 pixels beyond the
    ''' aperture. It then refines only if the first result has an RMS between 0.5 and 100 and an SNR
    ''' of at least 3. Each pass recentres on the last centroid and sets the aperture to 3.3 × RMS,
    ''' clamped to 2.5..150. Example: RMS 2 gives aperture 6.6 and annulus 9.1 to 11.6. Passes stop
    ''' when the RMS changes by 0.1 or less, after six passes, or when the SNR falls below 3. ApRad,
    ''' BGRad0 and BGRad1 return the last radii used.
    ''' </summary>
    Public Sub AstrometryAutoAp(ByVal X As Double, ByVal Y As Double, ByRef ApRad As Double, ByRef BGRad0 As Double, ByRef BGRad1 As Double, ByVal ImData As ImageType, ByRef Stats As MatchLib.StarStatsType)
        Dim i As Integer
        Dim RadChange As Double
        ' Incoming BGRad0 and BGRad1 values are overwritten here, so callers only receive them.
        BGRad0 = ApRad + 2.5
        BGRad1 = BGRad0 + 2.5
        Call MatchLib.AperturePhotometry(X, Y, ApRad, BGRad0, BGRad1, ImData, Stats)
        If Stats.RMS > 0.5 And Stats.RMS < 100 And Stats.SNR >= 3 Then
            RadChange = 1
            Do While RadChange > 0.1 And i < 6 And Stats.SNR >= 3
                X = Stats.Xcen
                Y = Stats.Ycen
                ApRad = Stats.RMS * 3.3
                If ApRad < 2.5 Then ApRad = 2.5
                If ApRad > 150 Then ApRad = 150
                BGRad0 = ApRad + 2.5
                BGRad1 = BGRad0 + 2.5
                RadChange = Stats.RMS
                Call MatchLib.AperturePhotometry(X, Y, ApRad, BGRad0, BGRad1, ImData, Stats)
                RadChange = Abs(Stats.RMS - RadChange)
                i = i + 1
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Ordinary least-squares fit Y = A0 + A1·X over the entries flagged in Use. The first pass
    ''' finds the means and the second sums the centred products. The num guard keeps the means from
    ''' dividing by zero. With no used points, or all used X equal, Denom is 0, and the Double
    ''' division gives Infinity or NaN rather than an exception.
    ''' </summary>
    Private Sub LinearRegression(ByVal X() As Double, ByVal Y() As Double, ByVal Use() As Boolean, _
                                ByVal NumPoints As Integer, ByRef A0 As Double, ByRef A1 As Double)
        Dim Xc, Yc, num As Double
        Dim Numer, Denom As Double
        Dim i As Integer
        For i = 0 To NumPoints - 1
            If Use(i) Then
                Xc = Xc + X(i)
                Yc = Yc + Y(i)
                num = num + 1
            End If
        Next
        If num = 0 Then num = 1
        Xc = Xc / num
        Yc = Yc / num
        For i = 0 To NumPoints - 1
            If Use(i) Then
                Denom = Denom + (X(i) - Xc) * (X(i) - Xc)
                Numer = Numer + (X(i) - Xc) * (Y(i) - Yc)
            End If
        Next
        A1 = Numer / Denom
        A0 = Yc - A1 * Xc
    End Sub

    ''' <summary>
    ''' Reads only the text after the first "T", so the date part does not affect the result. The
    ''' parsed value is in radians of a 24-hour circle: 12·t/π gives hours and ×3600 gives seconds,
    ''' so π/12 becomes 3600 s. A missing "T" or unparsable text returns the -10^100 sentinel.
    ''' </summary>
    Private Function ParseTime(ByVal S As String) As Double
        'Returns seconds.
        Dim Pos As Integer
        Dim t As Double
        Pos = InStr(S, "T")
        If Pos = 0 Then
            ParseTime = -10 ^ 100
        Else
            t = StringLib.StrToRARad(Microsoft.VisualBasic.Right(S, Len(S) - Pos))
            If t = -10 ^ 100 Then
                ParseTime = -10 ^ 100
            Else
                t = 12 * t / PI
                t = 3600 * t
                ParseTime = t
            End If
        End If
    End Function

    Private Sub Put(ByVal S As String)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Kill = True
    End Sub

    Dim plt As PlotLib
    ''' <summary>
    ''' The plot object is bound to picGraphX here and drawn empty. GraphIt and the resize handlers
    ''' assume it exists.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        plt = New PlotLib(Me.picGraphX)
        plt.ResetGraph()
        plt.RightMargin = 20
        plt.TopMargin = 20
        plt.DrawPlot(picGraphX)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Used points are drawn red and the others blue. When rbUsedPoints is checked, the axis limits
    ''' are narrowed to the used points only. The fit is always computed over NumImages, not Num.
    ''' </summary>
    Private Sub GraphIt(ByVal plt As PlotLib, ByVal X() As Double, ByVal Y() As Double, ByVal Use() As Boolean, ByVal Num As Integer)
        Dim FlatY(10) As Double
        Dim FlatX(10) As Double
        Dim A0, A1 As Double
        Dim clr As System.Drawing.Color
        LinearRegression(X, Y, Use, NumImages, A0, A1)
        plt.ResetGraph()
        plt.RightMargin = 20
        plt.TopMargin = 20
        For i = 0 To Num - 1
            If Use(i) Then
                clr = Color.Red
            Else
                clr = Color.FromArgb(50, 120, 255)
            End If
            plt.AddSymbol(X(i), Y(i), 7, clr)
        Next
        plt.AutoSetPlotArea()
        If rbUsedPoints.Checked = True Then
            plt.Xmax = -10 ^ 50
            plt.Xmin = 10 ^ 50
            plt.Ymax = -10 ^ 50
            plt.Ymin = 10 ^ 50
            For i = 0 To Num - 1
                If Use(i) Then
                    plt.Xmin = Min(plt.Xmin, X(i))
                    plt.Xmax = Max(plt.Xmax, X(i))
                    plt.Ymin = Min(plt.Ymin, Y(i))
                    plt.Ymax = Max(plt.Ymax, Y(i))
                End If
            Next
        End If
        If rbTX.Checked Then
            plt.XAxisLabel = "Time (sec)"
            plt.YAxisLabel = "X-Position (pixels)"
            plt.GraphTitle = "X Centroid vs. Time"
        End If
        If rbTY.Checked Then
            plt.XAxisLabel = "Time (sec)"
            plt.YAxisLabel = "Y-Position (pixels)"
            plt.GraphTitle = "Y Centroid vs. Time"
        End If
        If rbXY.Checked Then
            plt.XAxisLabel = "X-Position (pixels)"
            plt.YAxisLabel = "Y-Position (pixels)"
            plt.GraphTitle = "Y Centroid vs. X-Centroid"
        End If
        ' The fitted line is drawn across the plot's x range as it stands before the 5% expansion,
        ' so it ends slightly inside the final frame.
        FlatY(0) = A0 + A1 * plt.Xmin
        FlatY(1) = A0 + A1 * plt.Xmax
        FlatX(0) = plt.Xmin
        FlatX(1) = plt.Xmax
        plt.AddGraph(FlatX, FlatY, 2, System.Drawing.Color.Green)
        plt.ExpandPlotArea(0.05)
        plt.DrawPlot(picGraphX)
    End Sub

    Private Sub fDriftCal_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' IsShown stays False until the Shown event, so events raised while the form is being
        ' built do not resize or redraw.
        If IsShown Then
            ' The picture box fills the panel apart from fixed margins of 37 pixels in height and
            ' 16 in width.
            picGraphX.Height = Panel2.Height - 37
            picGraphX.Width = Panel2.Width - 16
            plt.DrawPlot(picGraphX)
        End If
    End Sub

    Dim IsShown As Boolean
    Private Sub fDriftCal_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        IsShown = True
        picGraphX.Height = Panel2.Height - 37
        picGraphX.Width = Panel2.Width - 16
        plt.DrawPlot(picGraphX)
    End Sub
    Dim TimeNotValid As Boolean
    ''' <summary>
    ''' Per-frame results indexed by file position, with room for 4001 frames. RefTime is the
    ''' absolute time in seconds of the first frame with a readable time.
    ''' </summary>
    Dim Flux(4000), Xcen(4000), Ycen(4000), RMS(4000), Time(4000), RefTime As Double
    Dim NumImages As Integer
    Dim Use(4000) As Boolean
    ''' <summary>
    ''' Rebuilds Use on every call from the time window and nonzero centroids, so earlier rejections
    ''' do not carry over. Blank or non-numeric start and stop boxes default to 0 and 100000
    ''' seconds.
    ''' </summary>
    Private Sub GraphAll()
        Dim A00, A11, A1, A0YR, SigDistX, SigDistY, Num As Double
        Dim SigRejX As Double
        Dim Resid(10000) As Double
        Dim SumR, SumResid, Angle, ImageScale, Vel As Double
        Dim StartTime, StopTime As Double
        Dim Dec As Double

        If Microsoft.VisualBasic.IsNumeric(txtStartTime.Text) Then StartTime = CDbl(txtStartTime.Text) Else StartTime = 0
        If Microsoft.VisualBasic.IsNumeric(txtStopTime.Text) Then StopTime = CDbl(txtStopTime.Text) Else StopTime = 100000

        For i = 0 To NumImages - 1
            If Time(i) < StartTime Or Time(i) > StopTime Then
                Use(i) = False
            Else
                Use(i) = True
            End If
            If Xcen(i) = 0 Or Ycen(i) = 0 Then Use(i) = False
        Next

        If rbTX.Checked Then GraphIt(plt, Time, Xcen, Use, NumImages)
        If rbTY.Checked Then GraphIt(plt, Time, Ycen, Use, NumImages)
        If rbXY.Checked Then GraphIt(plt, Xcen, Ycen, Use, NumImages)
        LinearRegression(Time, Xcen, Use, NumImages, A00, A1)
        LinearRegression(Time, Ycen, Use, NumImages, A0YR, A11)

        ' Sigma clipping: the residual RMS about each fit sets the limit. Example: a residual RMS
        ' of 0.4 with a sigma of 3 rejects any point off the line by more than 1.2. X is clipped
        ' and then Y, and this is done twice, with a refit between the rounds and another before
        ' the final redraw.
        If chkReject.Checked Then
            Num = 0
            SumResid = 0
            For i = 0 To NumImages - 1
                If Use(i) Then
                    ' Residuals are stored only for used entries. The rejection loop reads Resid
                    ' only where Use is still True, so stale values elsewhere are never compared.
                    Resid(i) = Xcen(i) - (A00 + A1 * Time(i))
                    SumResid = SumResid + Resid(i) ^ 2
                    Num = Num + 1
                End If
            Next
            If Num > 0 Then
                SumResid = Sqrt(SumResid / Num)
            Else
                SumResid = 10 ^ 30
            End If
            Put("X-SigDist = " & CStr(Round(SumResid, 5)))
            SigRejX = CDbl(txtRejectSigma.Text)
            For i = 0 To NumImages - 1
                If Use(i) = True Then
                    If Abs(Resid(i)) > SigRejX * SumResid Then
                        Use(i) = False
                    End If
                End If
            Next

            Num = 0
            SumResid = 0
            For i = 0 To NumImages - 1
                If Use(i) Then
                    Resid(i) = Ycen(i) - (A0YR + A11 * Time(i))
                    SumResid = SumResid + Resid(i) ^ 2
                    Num = Num + 1
                End If
            Next
            If Num > 0 Then
                SumResid = Sqrt(SumResid / Num)
            Else
                SumResid = 10 ^ 30
            End If
            Put("Y-SigDist = " & CStr(Round(SumResid, 5)))
            SigRejX = CDbl(txtRejectSigma.Text)
            For i = 0 To NumImages - 1
                If Use(i) = True Then
                    If Abs(Resid(i)) > SigRejX * SumResid Then
                        Use(i) = False
                    End If
                End If
            Next

            LinearRegression(Time, Xcen, Use, NumImages, A00, A1)
            LinearRegression(Time, Ycen, Use, NumImages, A0YR, A11)
            Num = 0
            SumResid = 0
            For i = 0 To NumImages - 1
                If Use(i) Then
                    Resid(i) = Xcen(i) - (A00 + A1 * Time(i))
                    SumResid = SumResid + Resid(i) ^ 2
                    Num = Num + 1
                End If
            Next
            If Num > 0 Then
                SumResid = Sqrt(SumResid / Num)
            Else
                SumResid = 10 ^ 30
            End If
            Put("X-SigDist = " & CStr(Round(SumResid, 5)))
            SigRejX = CDbl(txtRejectSigma.Text)
            For i = 0 To NumImages - 1
                If Use(i) = True Then
                    If Abs(Resid(i)) > SigRejX * SumResid Then
                        Use(i) = False
                    End If
                End If
            Next

            Num = 0
            SumResid = 0
            For i = 0 To NumImages - 1
                If Use(i) Then
                    Resid(i) = Ycen(i) - (A0YR + A11 * Time(i))
                    SumResid = SumResid + Resid(i) ^ 2
                    Num = Num + 1
                End If
            Next
            If Num > 0 Then
                SumResid = Sqrt(SumResid / Num)
            Else
                SumResid = 10 ^ 30
            End If
            Put("Y-SigDist = " & CStr(Round(SumResid, 5)))
            SigRejX = CDbl(txtRejectSigma.Text)
            For i = 0 To NumImages - 1
                If Use(i) = True Then
                    If Abs(Resid(i)) > SigRejX * SumResid Then
                        Use(i) = False
                    End If
                End If
            Next
            LinearRegression(Time, Xcen, Use, NumImages, A00, A1)
            LinearRegression(Time, Ycen, Use, NumImages, A0YR, A11)
            If rbTX.Checked Then GraphIt(plt, Time, Xcen, Use, NumImages)
            If rbTY.Checked Then GraphIt(plt, Time, Ycen, Use, NumImages)
            If rbXY.Checked Then GraphIt(plt, Xcen, Ycen, Use, NumImages)
        End If

        ' SumR is the mean RMS width over the used frames. It is later doubled and scaled into a
        ' diameter.
        Num = 0
        SumR = 0
        For i = 0 To NumImages - 1
            If Use(i) Then
                SumR = SumR + RMS(i)
                Num = Num + 1
            End If
        Next
        If Num > 0 Then SumR = SumR / Num

        Num = 0
        SigDistX = 0
        SigDistY = 0
        For i = 0 To NumImages - 1
            If Use(i) Then
                SigDistX = SigDistX + (Xcen(i) - (A00 + A1 * Time(i))) ^ 2
                SigDistY = SigDistY + (Ycen(i) - (A0YR + A11 * Time(i))) ^ 2
                Num = Num + 1
            End If
        Next
        If Num > 0 Then
            SigDistX = Sqrt(SigDistX / Num)
            SigDistY = Sqrt(SigDistY / Num)
        Else
            SigDistX = 10 ^ 30
            SigDistY = 10 ^ 30
        End If

        ' Turns the X and Y drift slopes into a direction in degrees, negated and shifted by 180,
        ' then wrapped into (-180, 180]. Example: vx=1, vy=0 gives 0, then -180, which wraps to
        ' 180. vx=0, vy=1 gives 90, then -270, which wraps to 90.
        Angle = Atan2(A11, A1) * (180 / PI)
        Angle = -(180 + Angle)
        If Angle <= -180 Then Angle = Angle + 360
        If Angle > 180 Then Angle = Angle - 360
        lblCameraAngle.Text = CStr(Round(Angle, 2))

        lblXvel.Text = CStr(Round(A1, 2))
        lblYvel.Text = CStr(Round(A11, 2))
        ' Vel is the total drift speed in pixels per second, from the two slopes.
        Vel = Sqrt(A1 ^ 2 + A11 ^ 2)
        lblVel.Text = CStr(Round(Vel, 2))
        Dec = StringLib.StrToDecRad(txtDec.Text)
        If Vel > 0 Then
            ' Scale = 15.0411·cos(Dec)/Vel, with Dec in radians from the text box. Example: Dec
            ' 60° and Vel 2 give 15.0411·0.5/2 = 3.760275. The X and Y scatter and the RMS
            ' diameter are multiplied by this value.
            ImageScale = 15.0411 * Cos(Dec) / Vel
            lblImageScale.Text = CStr(Round(ImageScale, 5))
            lblXSigma.Text = CStr(Round(SigDistX * ImageScale, 2))
            lblYSigma.Text = CStr(Round(SigDistY * ImageScale, 2))
            lblRMSDiam.Text = CStr(Round(SumR * ImageScale * 2, 2))
        Else
            lblImageScale.Text = "N/A"
        End If


        ' Frame-index times make every time-based figure meaningless, so they are blanked. The
        ' camera angle comes from the slope ratio only and is still shown.
        If TimeNotValid Then
            lblXSigma.Text = "N/A"
            lblYSigma.Text = "N/A"
            lblXvel.Text = "N/A"
            lblYvel.Text = "N/A"
            lblVel.Text = "N/A"
            lblImageScale.Text = "N/A"
            lblRMSDiam.Text = "N/A"
        End If
    End Sub

    Private Sub rbXY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbXY.CheckedChanged
        If IsShown Then
            GraphAll()
        End If
    End Sub

    Private Sub rbTY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTY.CheckedChanged
        If IsShown Then
            GraphAll()
        End If
    End Sub

    Private Sub rbTX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbTX.CheckedChanged
        If IsShown Then
            GraphAll()
        End If
    End Sub

    Private Sub cmdReplot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReplot.Click
        If IsShown Then
            GraphAll()
        End If
    End Sub

    Private Sub cmdReCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReCalc.Click
        If IsShown Then
            GraphAll()
        End If
    End Sub

    Private Sub rbAllPoints_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbAllPoints.CheckedChanged
        If IsShown Then
            GraphAll()
        End If
    End Sub

    Private Sub rbUsedPoints_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUsedPoints.CheckedChanged
        If IsShown Then
            GraphAll()
        End If
    End Sub

End Class
