' Draws the live photometry overlay on the main picture box and handles a group of menu and button
' actions on the main form. On each paint where the mouse is inside and photometry is enabled, the
' mouse position is mapped to image coordinates. Aperture or speckle photometry is then run into
' the form-level Stats and PrimaryStats records, the results are written to the photometry form's
' labels, and the aperture rings, orientation line and centroid cross are drawn. MouseEnter and
' MouseLeave set MouseIsInside, repaint, and balance Cursor.Hide and Cursor.Show through
' CursorHideIndex. The menu handlers either open another form, or change the current image or
' overlay flags and then call DrawImage.
Imports System.IO
Imports ValleRa

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every repaint of picMain and does nothing while no image is selected. Results go
    ''' into the shared Stats and PrimaryStats rather than locals, so later readers see the values
    ''' from the latest paint.
    ''' </summary>
    Private Sub picMain_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMain.Paint
        ' ePen is the dim green used for the background rings and for a weak aperture (SNR below
        ' 1). mPen is the bright green used for a detected star.
        Dim ePen As New Pen(Color.FromArgb(30, 130, 30))
        Dim mPen As New Pen(Color.FromArgb(120, 255, 120))
        Dim gPen As New Pen(Color.Green)
        Dim col, row, diam As Single
        Dim StartCol, StartRow, DeltaCol, DeltaRow As Single

        Dim ImageCol, ImageRow, ScreenCol, ScreenRow, pscale As Double
        Dim ApDiam, BGInner, BGOuter As Double
        Dim ObTotal, ObMag, RA, Dec As Double
        Dim ApDiamGeom As Double
        Dim aa, bb As Double
        Dim SpeckleSep, SpecklePA As Double
        Dim PixelsToArcsec, CameraAngle, CalPA As Double
        Dim PrimarySig, SecondSig As Double
        Dim CenterScreenX, CenterScreenY As Double
        Dim PstatsObject As PhotoStatsType
        Dim XcenTarg, YcenTarg As Double

        Dim Debug As Boolean
        If SpeckleActive = False Then Debug = False

        Dim XcenScreen, YcenScreen As Double
        Dim XcenObInt, YcenObInt As Integer
        Dim ip As Integer
        Dim Xform As TransformType
        Dim FWHM As Double
        Dim ObBest As Double


        If ImageNum < 0 Then Exit Sub
        col = MousePos.X
        row = MousePos.Y

        ' Image centre in pixels, e.g. (256, 256) for a 512 by 512 frame. In speckle mode it is
        ' the reference point for separation and angle, and the primary star is measured there.
        CenterScreenX = ImageData(ImageNum).N1 / 2
        CenterScreenY = ImageData(ImageNum).N2 / 2

        If MouseIsInside And chkPhotometry.Checked Then

            If IsNumeric(fPhotometry.txtApOb.Text) Then ApDiam = CDbl(fPhotometry.txtApOb.Text)
            If IsNumeric(fPhotometry.txtApBG0.Text) Then BGInner = CDbl(fPhotometry.txtApBG0.Text)
            If IsNumeric(fPhotometry.txtApBG1.Text) Then BGOuter = CDbl(fPhotometry.txtApBG1.Text)
            ' The text boxes hold diameters in image pixels. They are clamped so the aperture is 5
            ' to 300, the inner background is at least the aperture and at most 310, and the outer
            ' background is at least inner plus 4. Entries 20, 10 and 12 become 20, 20 and 24.
            ' Non-numeric entries leave 0, giving 5, 5 and 9.
            If BGInner > 310 Then BGInner = 310
            If BGOuter > 320 Then BGOuter = 320
            If ApDiam < 5 Then ApDiam = 5
            If ApDiam > 300 Then ApDiam = 300
            If BGInner < ApDiam Then BGInner = ApDiam
            If BGOuter < BGInner + 4 Then BGOuter = BGInner + 4

            ' The rounded values are stored in Config and read back, so the photometry and the
            ' drawn rings use exactly the saved settings.
            Config.ApDiam = Math.Round(ApDiam, 2)
            Config.BGDiam0 = Math.Round(BGInner, 2)
            Config.BGDiam1 = Math.Round(BGOuter, 2)
            ApDiam = Config.ApDiam
            BGInner = Config.BGDiam0
            BGOuter = Config.BGDiam1

            ' The photometry routines take radii, so each diameter is halved. aa and bb are the
            ' inner and outer background radii.
            ApDiamGeom = ApDiam / 2
            aa = BGInner / 2
            bb = BGOuter / 2

            ' Mapping the mouse point and the point one screen pixel to its right gives pscale, in
            ' image pixels per screen pixel. ScreenCol and ScreenRow hold image coordinates here
            ' despite their names.
            ScreenToImageCoords(col, row, ImageCol, ImageRow)
            ScreenToImageCoords(col + 1, row, ScreenCol, ScreenRow)
            pscale = ScreenCol - ImageCol

            ' Normal mode. With peak tracing on, the manual aperture is re-centred four more times
            ' on the previous centroid, so it walks toward the star's peak.
            If SpeckleActive = False Then
                If fPhotometry.chkAuto.Checked = False Then
                    AperturePhotometry(ImageCol, ImageRow, ApDiamGeom, aa, bb, ImageData(ImageNum), Stats, Debug)
                    If fPhotometry.chkPeakTracing.Checked Then
                        For ip = 0 To 3
                            AperturePhotometry(Stats.Xcen, Stats.Ycen, ApDiamGeom, aa, bb, ImageData(ImageNum), Stats, Debug)
                        Next
                    End If
                    fPhotometry.chkAuto.Text = "Automatic "
                Else
                    ' Automatic mode adds the aperture diameter in pixels to the checkbox caption.
                    AperturePhotometryAuto(ImageCol, ImageRow, ApDiamGeom, aa, bb, ImageData(ImageNum), Stats, Debug)
                    fPhotometry.chkAuto.Text = "Automatic  " & CStr(Math.Round(ApDiamGeom * 2, 1))
                End If
            End If

            ' Speckle mode measures the companion at the marked target if there is one, otherwise
            ' at the mouse. The primary is measured at the image centre into PrimaryStats.
            If SpeckleActive Then
                If HaveTarg Then
                    XcenTarg = TargPos.X
                    YcenTarg = TargPos.Y
                Else
                    XcenTarg = ImageCol
                    YcenTarg = ImageRow
                End If

                SimplePhotometry(XcenTarg, YcenTarg, ApDiamGeom, ImageData(ImageNum), Stats)

                If fPhotometry.chkPeakTracing.Checked Then
                    For ip = 0 To 3
                        SimplePhotometry(Stats.Xcen, Stats.Ycen, ApDiamGeom, ImageData(ImageNum), Stats)
                    Next
                End If

                SimplePhotometry(CenterScreenX, CenterScreenY, ApDiamGeom, ImageData(ImageNum), PrimaryStats)
            End If

            ' A separate variable-aperture measurement at the mouse position. PstatsObject feeds
            ' only the next group of labels; all later labels use Stats.
            VariableApPhotometry(ImageData(ImageNum), ImageCol, ImageRow, ApDiamGeom, PstatsObject)

            fPhotometry.lblMeanSR.Text = Math.Round(PstatsObject.BGMean, 2)
            fPhotometry.lblBGSigSR.Text = Math.Round(PstatsObject.BGSigma, 2)
            fPhotometry.lblSignal.Text = Math.Round(PstatsObject.Signal, 1)

            fPhotometry.lblMoffat.Text = Math.Round(PstatsObject.MoffatDiam, 2)
            fPhotometry.lblRMSPhoto.Text = Math.Round(PstatsObject.RMSDiam, 2)
            ' Axis ratio is shown as its excess over 1, e.g. AR 1.12 displays "12%".
            fPhotometry.lblARPhoto.Text = Math.Round((PstatsObject.AR - 1) * 100, 1) & "%"
            fPhotometry.lblThetaPhoto.Text = Math.Round(RadToDeg(PstatsObject.Theta), 1)
            fPhotometry.lblApRad.Text = Math.Round(PstatsObject.ApRad * 2, 1)
            fPhotometry.lblBGRad.Text = Math.Round(PstatsObject.BGRad * 2, 1)
            fPhotometry.lblMaxVal.Text = Math.Round(PstatsObject.MaxVal, 1)

            fPhotometry.lblX.Text = Math.Round(Stats.Xcen, 2)
            fPhotometry.lblY.Text = Math.Round(Stats.Ycen, 2)
            ' RA, Dec, arcsecond FWHM and magnitude default to "N/A". Only the plate-matched
            ' branch below replaces them.
            fPhotometry.lblRA.Text = "N/A"
            fPhotometry.lblDec.Text = "N/A"
            fPhotometry.lblFWHMAS.Text = "N/A"
            fPhotometry.lblBGMean.Text = Math.Round(Stats.BGAve, 2)
            fPhotometry.lblBGSD.Text = Math.Round(Stats.BGSig, 2)
            fPhotometry.lblObMax.Text = Math.Round(Stats.Max, 2)
            ObTotal = Stats.Total
            ' Instrumental magnitude is -2.5 log10 of the total, e.g. a total of 10000 gives -10.
            ' If the total is zero or negative, ObMag stays 0. ObBest then adds the image's
            ' magnitude offset.
            If ObTotal > 0 Then ObMag = -2.5 * Math.Log10(ObTotal)
            ObBest = Extracted(ImageNum).MagOffset + ObMag
            ' Precision shrinks as the total grows: 1234.567 shows as 1234.57, 54321.26 as
            ' 54321.3, and 123456.7 as 123457.
            If ObTotal < 10000 Then
                ObTotal = Math.Round(ObTotal, 2)
            ElseIf ObTotal < 100000 Then
                ObTotal = Math.Round(ObTotal, 1)
            Else
                ObTotal = Math.Round(ObTotal)
            End If
            fPhotometry.lblObTotal.Text = ObTotal

            fPhotometry.lblObSNR.Text = Math.Round(Stats.SNR, 1)
            fPhotometry.lblObMag.Text = "N/A"
            fPhotometry.lblAR.Text = Math.Round((Stats.AR - 1) * 100, 1) & "%"
            fPhotometry.lblAngle.Text = Math.Round(Stats.Theta * 180 / Math.PI, 1) & Chr(176)


            ' The pixel FWHM follows the selected radio button. The RMS option shows twice the RMS
            ' radius.
            If fPhotometry.rbRMS.Checked Then fPhotometry.lblFWHMPix.Text = Math.Round(Stats.RMS * 2, 2)
            If fPhotometry.rbGaussModel.Checked Then fPhotometry.lblFWHMPix.Text = Math.Round(Stats.FWHMGauss, 2)
            If fPhotometry.rbMoffat.Checked Then fPhotometry.lblFWHMPix.Text = Math.Round(Stats.FWHMmoff, 2)
            ' With a plate solution, the centroid is converted to J2000 RA and Dec and the FWHM to
            ' arcseconds.
            If Extracted(ImageNum).IsMatched Then
                Xform = Extracted(ImageNum).Xform
                TransformPlateToJ2000(Xform, Stats.Xcen, Stats.Ycen, RA, Dec)
                Dim RaStr As String = RARadtoStrHrMinSec(RA, 3, False)
                Dim DecStr As String = DecRadtoStrDegMinSec(Dec, 2, False)
                fPhotometry.lblRA.Text = RaStr
                fPhotometry.lblDec.Text = DecStr
                fPhotometry.lblObMag.Text = Math.Round(ObBest, 2)
                If fPhotometry.rbRMS.Checked Then FWHM = Stats.RMS * 2
                If fPhotometry.rbGaussModel.Checked Then FWHM = Stats.FWHMGauss
                If fPhotometry.rbMoffat.Checked Then FWHM = Stats.FWHMmoff
                ' Dividing by Xform.Scale and then multiplying by 180/pi and 3600 treats Scale as
                ' pixels per radian. With Scale 206264.8, a 3-pixel FWHM becomes 3 arcseconds.
                FWHM = FWHM / Xform.Scale * (180 / Math.PI) * 3600
                FWHM = Math.Round(FWHM, 2)
                fPhotometry.lblFWHMAS.Text = CStr(FWHM)
            End If

            ' Below SNR 1 the centroid-based labels are blanked. This happens after the RA and Dec
            ' above were already written from that centroid.
            If Stats.SNR < 1 Then
                fPhotometry.lblFWHMPix.Text = "N/A"
                fPhotometry.lblX.Text = "N/A"
                fPhotometry.lblY.Text = "N/A"
                fPhotometry.lblObMax.Text = "N/A"
            End If


            lblStatus.Text = Math.Round(Stats.FWHMmoff, 2)
            ' From here on gPen refers to ePen or mPen, so the Dispose calls after the block act
            ' on the same pen twice, which IDisposable permits.
            gPen.Dispose()

            If Stats.SNR < 1 Then
                gPen = ePen
            Else
                gPen = mPen
            End If

            ' The aperture circle is centred on the mouse, with its radius converted to screen
            ' pixels and a minimum of 3. A radius of 8 image pixels at pscale 0.5 gives 16, so the
            ' box is 32 by 32 at (col-16, row-16).
            diam = ApDiamGeom / pscale
            If diam < 3 Then diam = 3
            StartCol = col - diam
            StartRow = row - diam
            DeltaCol = 2 * diam
            DeltaRow = 2 * diam
            e.Graphics.DrawEllipse(gPen, StartCol, StartRow, DeltaCol, DeltaRow)

            ' Above SNR 3, a line through the mouse point along Theta spans the aperture to show
            ' the elongation angle. Here DeltaCol and DeltaRow are end points, not sizes.
            If Stats.SNR > 3 Then
                StartCol = col - diam * Math.Cos(Stats.Theta)
                DeltaCol = col + diam * Math.Cos(Stats.Theta)
                StartRow = row - diam * Math.Sin(Stats.Theta)
                DeltaRow = row + diam * Math.Sin(Stats.Theta)
                If SpeckleActive = False Then
                    e.Graphics.DrawLine(gPen, StartCol, StartRow, DeltaCol, DeltaRow)
                End If
            End If


            ' A 10-pixel X marks the measured centroid. Its offset from the mouse-centred circle
            ' shows where the star's centre actually lies.
            Dim pen As New Pen(Color.DarkMagenta)
            ImageToScreenCoords(Stats.Xcen, Stats.Ycen, XcenScreen, YcenScreen)
            XcenObInt = CInt(XcenScreen)
            YcenObInt = CInt(YcenScreen)
            e.Graphics.DrawLine(pen, XcenObInt - 5, YcenObInt - 5, XcenObInt + 5, YcenObInt + 5)
            e.Graphics.DrawLine(pen, XcenObInt + 5, YcenObInt - 5, XcenObInt - 5, YcenObInt + 5)
            pen.Dispose()

            ' The background annulus rings are drawn in the dim pen, with the same minimum of 3
            ' pixels, in normal mode only.
            If SpeckleActive = False Then
                diam = aa / pscale
                If diam < 3 Then diam = 3
                StartCol = col - diam
                StartRow = row - diam
                DeltaCol = 2 * diam
                DeltaRow = 2 * diam
                e.Graphics.DrawEllipse(ePen, StartCol, StartRow, DeltaCol, DeltaRow)
                diam = bb / pscale
                If diam < 3 Then diam = 3
                StartCol = col - diam
                StartRow = row - diam
                DeltaCol = 2 * diam
                DeltaRow = 2 * diam
                e.Graphics.DrawEllipse(ePen, StartCol, StartRow, DeltaCol, DeltaRow)
            End If

            If SpeckleActive Then
                fPhotometry.lblX.Text = Math.Round(Stats.Xcen, 2)
                fPhotometry.lblY.Text = Math.Round(Stats.Ycen, 2)
                fPhotometry.lblFWHMPix.Text = Math.Round(Stats.RMS * 2, 2)
                ' Separation is in image pixels from the image centre, measured to the companion
                ' centroid or to the marked target when one exists. The angle is atan2 from +X,
                ' converted to 90 minus degrees. A companion straight to the right gives 90; one
                ' straight down in row order gives 0.
                SpeckleSep = Math.Sqrt((Stats.Xcen - CenterScreenX) ^ 2 + (Stats.Ycen - CenterScreenY) ^ 2)
                SpecklePA = Math.Atan2(Stats.Ycen - CenterScreenY, Stats.Xcen - CenterScreenX)
                If HaveTarg Then
                    SpeckleSep = Math.Sqrt((TargPos.X - CenterScreenX) ^ 2 + (TargPos.Y - CenterScreenY) ^ 2)
                    SpecklePA = Math.Atan2(TargPos.Y - CenterScreenY, TargPos.X - CenterScreenX)
                End If

                SpecklePA = 90 - RadToDeg(SpecklePA)
                DeSpin0To360(SpecklePA)
                fPhotometry.lblSpeckleSep.Text = Math.Round(SpeckleSep, 3)
                fPhotometry.lblSpeckleAngle.Text = Math.Round(SpecklePA, 3)
                ' Non-numeric calibration entries count as 0. Calibrated values are shown only for
                ' a positive scale: 12.5 pixels at 0.2 arcsec per pixel gives 2.5. The camera
                ' angle is subtracted from the position angle.
                If IsNumeric(fPhotometry.txtASPerPix.Text) Then PixelsToArcsec = CDbl(fPhotometry.txtASPerPix.Text) Else PixelsToArcsec = 0
                If IsNumeric(fPhotometry.txtCamAngle.Text) Then CameraAngle = CDbl(fPhotometry.txtCamAngle.Text) Else CameraAngle = 0
                If PixelsToArcsec > 0 Then
                    fPhotometry.lblCalSep.Text = Math.Round(SpeckleSep * PixelsToArcsec, 4)
                    CalPA = SpecklePA - CameraAngle
                    DeSpin0To360(CalPA)
                    fPhotometry.lblCalAngle.Text = Math.Round(CalPA, 3)
                End If
                ' In speckle mode the magnitude label shows the flux ratio companion over primary,
                ' e.g. 500 over 2000 gives 0.25. It shows 0 when the primary total is not
                ' positive.
                PrimarySig = PrimaryStats.Total
                SecondSig = Stats.Total
                Dim DeltaMag As Double
                If PrimarySig > 0 Then
                    DeltaMag = SecondSig / PrimarySig
                Else
                    DeltaMag = 0
                End If
                fPhotometry.lblObMag.Text = Math.Round(DeltaMag, 4)
            End If

        End If

        ePen.Dispose()
        mPen.Dispose()
        gPen.Dispose()

        ' Each qualifying paint hides the cursor once more and counts it, so MouseLeave can issue
        ' the same number of Show calls.
        If MouseIsInside And chkPhotometry.Checked And ImageNum > -1 Then
            Cursor.Hide()
            CursorHideIndex += 1
        End If

    End Sub

    ''' <summary>
    ''' Repaints with the overlay enabled. When an image is loaded and photometry is on, it makes
    ''' sure at least one Hide is recorded so the overlay replaces the pointer.
    ''' </summary>
    Private Sub picMain_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMain.MouseEnter
        MouseIsInside = True
        picMain.Refresh()
        If ImageNum < 0 Or NumImages < 1 Then Exit Sub
        If chkPhotometry.Checked = False Then Exit Sub
        Do While CursorHideIndex <= 0
            Cursor.Hide()
            CursorHideIndex += 1
        Loop
    End Sub

    ''' <summary>
    ''' The repaint now skips the overlay because MouseIsInside is False. Show is called once per
    ''' recorded Hide, bringing CursorHideIndex back to 0.
    ''' </summary>
    Private Sub picMain_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMain.MouseLeave
        MouseIsInside = False
        picMain.Refresh()
        Do While CursorHideIndex > 0
            Cursor.Show()
            CursorHideIndex -= 1
        Loop
    End Sub

    ''' <summary>
    ''' Works only with a valid current image. The current image is kept as the undo image before it
    ''' is replaced with the filtered result, and then the display is redrawn.
    ''' </summary>
    Private Sub HotPixelFilterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HotPixelFilterToolStripMenuItem.Click
        If NumImages <= 0 Then Exit Sub
        If ImageNum <= -1 Then Exit Sub
        If ImageNum >= NumImages Then Exit Sub
        Application.UseWaitCursor = True
        UndoImage = ImageData(ImageNum)
        HaveUndo = True
        ImageData(ImageNum) = ImageLib.HotPixelFilterSD(ImageData(ImageNum), 3)
        Application.UseWaitCursor = False
        DrawImage()
    End Sub

    ''' <summary>
    ''' Writes process and system memory figures to the output through Put, with system totals
    ''' converted from bytes to MB by dividing by 1048576. A Win32Exception on MinWorkingSet is
    ''' swallowed so the remaining lines still print.
    ''' </summary>
    Private Sub MemoryUsageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MemoryUsageToolStripMenuItem.Click
        Dim pc As Process
        pc = Process.GetCurrentProcess

        Put("")
        ' Mono has no working-set limits on Linux and throws here.
        Try
            Put("Min Working Set " & CStr(CDbl(pc.MinWorkingSet)))
        Catch ex As System.ComponentModel.Win32Exception
        End Try
        Put("Non-paged Memory Size " & CStr(CDbl(pc.NonpagedSystemMemorySize64)))
        Put("Paged Memory Size " & CStr(CDbl(pc.PagedMemorySize64)))
        Put("Paged System Memory Size " & CStr(CDbl(pc.PagedSystemMemorySize64)))
        Put("Peak Paged Memory Size " & CStr(CDbl(pc.PeakPagedMemorySize64)))
        Put("Peak Virtual Memory Size " & CStr(CDbl(pc.PeakVirtualMemorySize64)))
        Put("Peak Working Set " & CStr(CDbl(pc.PeakWorkingSet64)))
        Put("Virtual Memory Size " & CStr(CDbl(pc.VirtualMemorySize64)))
        Put("Working Set " & CStr(CDbl(pc.WorkingSet64)))
        Put("Private Memory Size " & CStr(CDbl(pc.PrivateMemorySize64)))

        Put("")
        Put("TotalPhysicalMemory = " & CStr(GenLib.TotalPhysicalMemory / 1048576) & " MB")
        Put("AvailablePhysicalMemory = " & CStr(GenLib.AvailablePhysicalMemory / 1048576) & " MB")
        Put("AvailableVirtualMemory = " & CStr(My.Computer.Info.AvailableVirtualMemory / 1048576) & " MB")
        Put("TotalVirtualMemory = " & CStr(My.Computer.Info.TotalVirtualMemory / 1048576) & " MB")
        Put("")
        pc.Dispose()
    End Sub


    Private Sub TableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TableToolStripMenuItem.Click
        fTable.Show()
    End Sub

    ''' <summary>
    ''' Needs a current image. Shows the plate-match form first, then initialises it and fills in
    ''' its starting values, in that order.
    ''' </summary>
    Private Sub PlateMatchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ImageNum <= -1 Then Exit Sub
        fPlateMatch.Show()
        fPlateMatch.InitForm()
        fPlateMatch.PutStartingValues()
    End Sub

    ''' <summary>
    ''' Same steps as the menu entry, triggered by a mouse click on the button.
    ''' </summary>
    Private Sub cmdPlateMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlateMatch.MouseClick
        If ImageNum <= -1 Then Exit Sub
        fPlateMatch.Show()
        fPlateMatch.InitForm()
        fPlateMatch.PutStartingValues()
    End Sub

    Private Sub PlateSolveDirectoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlateSolveDirectoryToolStripMenuItem.Click
        fPlateSolveDirectory.Show()
    End Sub


    ''' <summary>
    ''' Clears all three overlay checkboxes, then redraws so the symbols disappear.
    ''' </summary>
    Private Sub cmdNoSymbols_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNoSymbols.Click
        chkMatched.Checked = False
        chkExtracted.Checked = False
        chkCatalog.Checked = False
        DrawImage()
    End Sub

    ''' <summary>
    ''' Finds the catalog star whose plate position is nearest the image point where the mouse was
    ''' pressed, using squared distance in a linear scan. An empty catalog exits with IClickNearest
    ''' at -1 and no redraw.
    ''' </summary>
    Private Sub NearestCatalogStarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NearestCatalogStarToolStripMenuItem.Click
        Dim Col1, Row1 As Double
        Col1 = ImagePosDown.X
        Row1 = ImagePosDown.Y
        Dim mindist, dcol, drow, dist, mag, ColS, RowS As Double
        Dim IndexOfClosest As Integer = -1
        IClickNearest = -1

        mindist = 10 ^ 30
        For i = 0 To NumCatPlate - 1
            dcol = CatPlate(i).X
            drow = CatPlate(i).Y
            dist = (Col1 - dcol) ^ 2 + (Row1 - drow) ^ 2
            If dist < mindist Then
                mindist = dist
                IndexOfClosest = i
            End If
        Next

        If IndexOfClosest = -1 Then Exit Sub
        dcol = CatPlate(IndexOfClosest).X
        drow = CatPlate(IndexOfClosest).Y
        ' The stored magnitude is divided by 1000, so a record value of 12345 gives 12.345.
        mag = UCAC4.ReadUC4RecordBySeqNum(CatPlateSeqNum(IndexOfClosest)).Mag / 1000
        ImageToScreenCoords(dcol, drow, ColS, RowS)
        ' The star is selected only if it lies within 9 screen pixels of the click; otherwise
        ' IClickNearest stays -1.
        dist = Math.Sqrt((MousePosDown.X - ColS) ^ 2 + (MousePosDown.Y - RowS) ^ 2)
        If dist < 9 Then IClickNearest = IndexOfClosest
        ' The redraw labels the chosen catalog star with its number and magnitude.
        DrawImage()
    End Sub

    Public Sub TransferParameters()
    End Sub

    Private Sub ConfigureDirectoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureDirectoryToolStripMenuItem.Click

        fCatDir.Show()
    End Sub

    Private Sub CombineImagesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CombineImagesToolStripMenuItem.Click
        fCombine.Show()
    End Sub

    Private Sub AlignAndCombineImagesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlignAndCombineImagesToolStripMenuItem.Click
        fAlignAndCombine.Show()
    End Sub

    ''' <summary>
    ''' Needs a current image. Writes it as FITS to the chosen file, and a cancelled dialog writes
    ''' nothing.
    ''' </summary>
    Private Sub SaveImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveImageToolStripMenuItem.Click
        If ImageNum < 0 Then Exit Sub
        SaveFileDialog1.Title = "Save FITS file"

        SaveFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        SaveFileDialog1.Filter += "|All files|*.*"
        ' The Index value is one-based, not zero-based
        SaveFileDialog1.FilterIndex = 1
        Dim FileName As String
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FileName = SaveFileDialog1.FileName
            ImageLib.WriteFITS(ImageData(ImageNum), FileName, True)

        End If


    End Sub

    ''' <summary>
    ''' Opens the dark-subtraction form, where the processing takes place.
    ''' </summary>
    Private Sub DarkSubtractToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DarkSubtractToolStripMenuItem.Click
        fDarkSubtract.Show()
    End Sub

    Private Sub FlatFieldImagesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlatFieldImagesToolStripMenuItem.Click
        fFlat.Show()
    End Sub
End Class
