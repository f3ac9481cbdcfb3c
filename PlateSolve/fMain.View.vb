' Runs the image view of the main form: panning with a held mouse button, zooming by wheel,
' buttons and context menu, contrast changes, a status-bar readout of pixel value and sky
' position, and opening the helper forms. ImageNum picks the current entry in ImageData and
' Extracted, and a negative value means no image is loaded. Display holds the view centre (Icen,
' Jcen) and an integer Zoom kept between -8 and 7. Each view change ends in DrawImage. MouseCalls
' and WheelCalls are re-entry guards, because DoEvents can dispatch further mouse events while a
' handler is still running.
Imports ValleRa.Constants
Imports ValleRa.MathLib

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region " Variables "

    'Here we need to dimension variables that are used in this module (fMain), but
    'only the variables. Code to be put in the modules mAstrometry, mFile, etc.

#End Region

#Region " Form Management Routines "

    ''' <summary>
    ''' Turns cursor motion into either a pan or a status update. Grabbed and ImagePosDown come from
    ''' outside this handler.
    ''' </summary>
    Private Sub picMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseMove

        Dim ImagePos As Vect2
        Dim deltaX, deltaY As Double

        Dim DecimalPlaces As Integer = 3
        Dim RA, Dec As Double
        Dim RAStr, DecStr As String

        If ImageNum >= 0 Then

            ' A nested call that arrives through the DoEvents calls below does nothing at all. The
            ' counter is released at the end of this block.
            If MouseCalls <= 0 Then
                MouseCalls = MouseCalls + 1

                MousePos.X = e.X
                MousePos.Y = e.Y

                'Pan the screen if Left mouse button is held down
                ScreenToImageCoords(MousePos.X, MousePos.Y, ImagePos.X, ImagePos.Y)
                If Grabbed Then
                    deltaX = ImagePos.X - ImagePosDown.X
                    deltaY = ImagePos.Y - ImagePosDown.Y
                    If deltaX <> 0 Or deltaY <> 0 Then
                        ' Moving the centre by the cursor's offset from the grabbed pixel keeps
                        ' that pixel under the cursor while the button is held.
                        Display.Icen = Display.Icen - deltaX
                        Display.Jcen = Display.Jcen - deltaY
                        DrawImage()
                        System.Windows.Forms.Application.DoEvents()
                    End If
                End If

                'Display cursor Position and Value
                If ValleRa.ImageLib.IsInside(ImageData(ImageNum), ImagePos) Then
                    ' CInt rounds the fractional image position to the nearest whole pixel index.
                    Dim I As Integer = CInt(ImagePos.X)
                    Dim J As Integer = CInt(ImagePos.Y)
                    Dim Value As Double = ImageData(ImageNum).Data(I, J)
                    statusLocation.Text = CStr(I) & "," & CStr(J)

                    ' Each smaller threshold overrides the one before, so the number of decimals
                    ' grows as the value shrinks. A value of 0.05 gets 5 places and a value of
                    ' 123.4 gets 2.
                    DecimalPlaces = 2
                    If Math.Abs(Value) < 10 Then DecimalPlaces = 3
                    If Math.Abs(Value) < 1 Then DecimalPlaces = 4
                    If Math.Abs(Value) < 0.1 Then DecimalPlaces = 5
                    If Math.Abs(Value) < 0.01 Then DecimalPlaces = 6
                    statusValue.Text = CStr(Math.Round(Value, DecimalPlaces))

                    ' For three-plane images the single value is replaced by R,G,B from DataMP.
                    ' The decimals are still chosen from the Data value.
                    If ImageData(ImageNum).N3 = 3 Then
                        Dim Rv As Double = ImageData(ImageNum).DataMP(I, J, 0)
                        Dim Gv As Double = ImageData(ImageNum).DataMP(I, J, 1)
                        Dim Bv As Double = ImageData(ImageNum).DataMP(I, J, 2)
                        statusValue.Text = CStr(Math.Round(Rv, DecimalPlaces)) & "," & CStr(Math.Round(Gv, DecimalPlaces)) & "," & CStr(Math.Round(Bv, DecimalPlaces))
                    End If

                    ' Sky coordinates are shown only once a plate solution exists. Otherwise the
                    ' RA and Dec labels keep whatever they showed before.
                    If Extracted(ImageNum).IsMatched Then
                        ValleRa.MatchLib.TransformPlateToJ2000(Extracted(ImageNum).Xform, ImagePos.X, ImagePos.Y, RA, Dec)

                        RAStr = ValleRa.StringLib.RARadtoStrHrMinSec(RA, 3, False)
                        DecStr = ValleRa.StringLib.DecRadtoStrDegMinSec(Dec, 2, False)

                        statusRA.Text = "RA " & RAStr
                        statusDec.Text = "Dec " & DecStr
                    End If

                    System.Windows.Forms.Application.DoEvents()
                Else
                    ' Only the location is cleared outside the image. The value and coordinate
                    ' labels keep their last text.
                    statusLocation.Text = ""
                End If

                picMain.Refresh()
                MouseCalls = MouseCalls - 1

            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws four arms, each running from 4 to 12 pixels out from the centre. The gap leaves the
    ''' marked point itself uncovered.
    ''' </summary>
    Public Sub DrawCross(ByVal X As Double, ByVal Y As Double, ByVal C As System.Drawing.Color)
        'Draw cross on image
        grph.DrawLine(X + 4.0, Y, X + 12.0, Y, C, False, 1)
        grph.DrawLine(X - 4.0, Y, X - 12.0, Y, C, False, 1)
        grph.DrawLine(X, Y + 4.0, X, Y + 12.0, C, False, 1)
        grph.DrawLine(X, Y - 4.0, X, Y - 12.0, C, False, 1)
    End Sub

    ''' <summary>
    ''' A right-button release opens the context menu at the cursor. Any other button release ends a
    ''' pan.
    ''' </summary>
    Private Sub picMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ContextMenuStrip1.Show(picMain, e.Location)
        Else
            Grabbed = False
        End If
    End Sub

    ''' <summary>
    ''' Zooms one step per wheel event, anchored so the image point under the cursor stays put on
    ''' screen.
    ''' </summary>
    Private Sub fMain_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Dim deltaX, deltaY As Double
        Dim ImagePos As Vect2, LocalPos As Vect2
        Dim LastFactor, Factor, ZoomFactor As Double
        Dim LastDisplayPixel As Boolean

        Dim ZoomStr As String = ""


        System.Windows.Forms.Application.DoEvents()
        ' The zoom is skipped while another wheel, mouse-move or redraw is in progress, so wheel
        ' events that arrive during that time are dropped.
        If (WheelCalls <= 0 And MouseCalls <= 0 And RedrawCounter <= 0) Then

            WheelCalls += 1

            'Locate cursor on screen
            LocalPos.X = e.X - picMain.Left
            ' The event is raised on the form, so e is form-relative. Subtracting picMain's offset
            ' gives picture-box coordinates.
            LocalPos.Y = e.Y - picMain.Top

            'Locate cursor on image
            ScreenToImageCoords(LocalPos.X, LocalPos.Y, ImagePos.X, ImagePos.Y)

            'Determime zoom Factor
            GetZoom(Display.Zoom, ZoomFactor, ZoomStr, LastDisplayPixel)
            ' GetZoom may report the factor in inverted form (LastDisplayPixel). Both branches
            ' bring it to one common scale so the old and new factors can be compared.
            If LastDisplayPixel Then
                LastFactor = 1.0 / ZoomFactor
            Else
                LastFactor = ZoomFactor
            End If

            'compute center delta
            deltaX = ImagePos.X - Display.Icen
            deltaY = ImagePos.Y - Display.Jcen

            ' Only the sign of Delta matters. One notch and a fast spin both move the zoom by a
            ' single step.
            If e.Delta > 0 Then
                Display.Zoom += 1
                If Display.Zoom > 7 Then Display.Zoom = 7
            Else
                Display.Zoom -= 1
                If Display.Zoom < -8 Then Display.Zoom = -8
            End If

            'Determime zoom Factor
            GetZoom(Display.Zoom, ZoomFactor, ZoomStr, LastDisplayPixel)
            If LastDisplayPixel Then
                Factor = 1.0 / ZoomFactor
            Else
                Factor = ZoomFactor
            End If

            'Set new center location
            Display.Icen += deltaX * (1.0 - LastFactor / Factor)
            Display.Jcen += deltaY * (1.0 - LastFactor / Factor)

            DrawImage()

            WheelCalls -= 1

        End If

    End Sub

    ''' <summary>
    ''' Appends a line to the test form's list box.
    ''' </summary>
    Public Sub Put(ByVal S As String)
        fTest.ListBox1.Items.Add(S)
    End Sub

    Private Sub TestToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestToolStripMenuItem.Click
        fTest.Show()
    End Sub

    Private Sub FITSHeaderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FITSHeaderToolStripMenuItem.Click
        fFITSHeader.Show()
    End Sub

    ''' <summary>
    ''' Zooms in by two steps and recentres on the pixel at MousePosDown. Nothing happens if that
    ''' point lies outside the image. The three handlers that follow are the same except for the
    ''' step (+4, -2, -4).
    ''' </summary>
    Private Sub ZoomToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomToolStripMenuItem.Click
        Dim I, J As Double
        If ImageNum < 0 Then Exit Sub
        ScreenToImageCoords(MousePosDown.X, MousePosDown.Y, I, J)
        If ValleRa.ImageLib.IsInside(ImageData(ImageNum), I, J) Then
            Display.Zoom += 2
            If Display.Zoom > 7 Then Display.Zoom = 7
            Display.Icen = I
            Display.Jcen = J
            DrawImage()
        End If
    End Sub

    Private Sub ZoomToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripMenuItem1.Click
        Dim I, J As Double
        If ImageNum < 0 Then Exit Sub
        ScreenToImageCoords(MousePosDown.X, MousePosDown.Y, I, J)
        If ValleRa.ImageLib.IsInside(ImageData(ImageNum), I, J) Then
            Display.Zoom += 4
            If Display.Zoom > 7 Then Display.Zoom = 7
            Display.Icen = I
            Display.Jcen = J
            DrawImage()
        End If
    End Sub

    Private Sub ZoomToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripMenuItem2.Click
        Dim I, J As Double
        If ImageNum < 0 Then Exit Sub
        ScreenToImageCoords(MousePosDown.X, MousePosDown.Y, I, J)
        If ValleRa.ImageLib.IsInside(ImageData(ImageNum), I, J) Then
            Display.Zoom -= 2
            If Display.Zoom < -8 Then Display.Zoom = -8
            Display.Icen = I
            Display.Jcen = J
            DrawImage()
        End If
    End Sub

    Private Sub ZoomToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomToolStripMenuItem3.Click
        Dim I, J As Double
        If ImageNum < 0 Then Exit Sub
        ScreenToImageCoords(MousePosDown.X, MousePosDown.Y, I, J)
        If ValleRa.ImageLib.IsInside(ImageData(ImageNum), I, J) Then
            Display.Zoom -= 4
            If Display.Zoom < -8 Then Display.Zoom = -8
            Display.Icen = I
            Display.Jcen = J
            DrawImage()
        End If
    End Sub

    ''' <summary>
    ''' Recentres on the clicked pixel without changing the zoom.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        Dim I, J As Double
        If ImageNum < 0 Then Exit Sub
        ScreenToImageCoords(MousePosDown.X, MousePosDown.Y, I, J)
        If ValleRa.ImageLib.IsInside(ImageData(ImageNum), I, J) Then
            Display.Icen = I
            Display.Jcen = J
            DrawImage()
        End If
    End Sub

    Private Sub cmdFitImage_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdFitImage.MouseClick
        ' Hands focus back to the picture box instead of leaving it on the clicked control. The
        ' same call opens most of the handlers below.
        picMain.Select()

        If ImageNum >= 0 Then
            Dim Width As Double = ImageData(ImageNum).N1
            Dim Height As Double = ImageData(ImageNum).N2

            Display.Icen = Width / 2.0
            Display.Jcen = Height / 2.0

            Dim scrW As Double = grph.picW
            Dim scrH As Double = grph.picH

            ' The smaller of the two ratios is used so that the whole image fits in both
            ' directions.
            Dim ImageFactorW As Double = scrW / CDbl(Width)
            Dim ImageFactorH As Double = scrH / CDbl(Height)
            Dim ImageFactor As Double

            If ImageFactorW < ImageFactorH Then
                ImageFactor = ImageFactorW
            Else
                ImageFactor = ImageFactorH
            End If

            Dim iZoom As Integer
            ' Worked example for a 4000x3000 image on an 800x600 view: the ratio is 0.2, which
            ' inverts to 5, giving iZoom 6 and Zoom -5. For a 200x100 image the ratios are 4 and
            ' 6, so the smaller is 4 and Zoom becomes 3. The caps hold Zoom at -8 or above and at
            ' 5 or below.
            If ImageFactor < 1 Then
                ImageFactor = 1.0 / ImageFactor
                iZoom = CInt(Int(ImageFactor) + 1.0)
                If iZoom > 9 Then iZoom = 9
                Display.Zoom = 1 - iZoom
            Else
                iZoom = CInt(Int(ImageFactor))
                If iZoom > 6 Then iZoom = 6
                Display.Zoom = iZoom - 1
            End If

            DrawImage()
        End If
    End Sub

    ''' <summary>
    ''' Steps the zoom down by one within the same limits the wheel uses. The centre is left
    ''' unchanged.
    ''' </summary>
    Private Sub cmdZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZoomOut.Click
        picMain.Select()
        If ImageNum >= 0 Then
            Display.Zoom -= 1
            If Display.Zoom < -8 Then Display.Zoom = -8
            DrawImage()
        End If
    End Sub

    Private Sub cmdZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZoomIn.Click
        picMain.Select()
        If ImageNum >= 0 Then
            Display.Zoom += 1
            If Display.Zoom > 7 Then Display.Zoom = 7
            DrawImage()
        End If
    End Sub

    Private Sub cmdAutoScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoScale.Click
        picMain.Select()
        AutoScaleImage()
        DrawImage()
        If HistogramActive Then fHistogram.ReDrawHistogram()
    End Sub

    ''' <summary>
    ''' Does nothing when no image is loaded. Callers redraw the image afterwards themselves.
    ''' </summary>
    Sub AutoScaleImage()

        If ImageNum > -1 Then
            ValleRa.ImageLib.SetAutoLevels(ImageData(ImageNum), 1.0, 20.0)

        End If
    End Sub

    ''' <summary>
    ''' Keeps BL fixed and stretches the BL-to-WL span by 1.7. For example, BL 100 and WL 200 become
    ''' WL 270. DrawImage runs even when no image is loaded.
    ''' </summary>
    Private Sub cmdDimmer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDimmer.Click
        picMain.Select()
        If ImageNum > -1 Then
            Dim L As Double
            L = ImageData(ImageNum).WL - ImageData(ImageNum).BL
            L = L * 1.7
            ImageData(ImageNum).WL = ImageData(ImageNum).BL + L
        End If
        DrawImage()
        If HistogramActive Then fHistogram.ReDrawHistogram()
    End Sub

    ''' <summary>
    ''' This is the inverse of cmdDimmer. With BL 100 and WL 200, WL drops to about 158.8.
    ''' </summary>
    Private Sub cmdBrighter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrighter.Click
        picMain.Select()
        If ImageNum > -1 Then
            Dim L As Double
            L = ImageData(ImageNum).WL - ImageData(ImageNum).BL
            L = L / 1.7
            ImageData(ImageNum).WL = ImageData(ImageNum).BL + L
        End If
        DrawImage()
        If HistogramActive Then fHistogram.ReDrawHistogram()

    End Sub

    ''' <summary>
    ''' End stops the program at once, without the normal form closing, so the configuration is
    ''' written first.
    ''' </summary>
    Private Sub EndToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndToolStripMenuItem.Click
        WriteConfig()
        End
    End Sub

    Private Sub ParametersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParametersToolStripMenuItem.Click
        fParms.Show()
    End Sub

    ''' <summary>
    ''' Extraction runs lazily: a NumPlate of 0 triggers it, and the count it finds is shown in
    ''' lblStatus. If no stars are found, the next click runs extraction again. The handler is wired
    ''' to MouseClick despite its name.
    ''' </summary>
    Private Sub chkExtracted_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExtracted.MouseClick

        picMain.Select()
        If ImageNum > -1 Then
            If Extracted(ImageNum).NumPlate = 0 Then
                System.Windows.Forms.Application.UseWaitCursor = True
                ValleRa.MatchLib.ExtractStars(ImageData(ImageNum), Extracted(ImageNum))
                lblStatus.Text = CStr(Extracted(ImageNum).NumPlate)
                System.Windows.Forms.Application.UseWaitCursor = False
            End If
            DrawImage()
        End If
    End Sub

    Private Sub SetCalibrationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        fSetCalibration.Show()
    End Sub

    Private Sub cmdLevels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLevels.MouseClick
        picMain.Select()
        fHistogram.Show()
    End Sub

    ''' <summary>
    ''' Only redraws; the click itself changes no state here.
    ''' </summary>
    Private Sub checkMatched_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkMatched.MouseClick
        picMain.Select()
        DrawImage()
    End Sub

    Private Sub ChkCatalog_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkCatalog.MouseClick
        picMain.Select()
        DrawImage()
    End Sub

    Private Sub cmdFitsHeader_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdFitsHeader.MouseClick
        picMain.Select()
        fFITSHeader.Show()
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.MouseClick
        picMain.Select()
        OpenCommand()
    End Sub

    Private Sub FocusRunImageAnalysisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FocusRunImageAnalysisToolStripMenuItem.Click
        ' Both analysis forms are closed before fFocusRun is shown again. The form is then visible
        ' while AnalyzeFocusRun runs.
        fFocusRun.Close()
        fAberrationAnalysis.Close()
        fFocusRun.Show()
        fFocusRun.AnalyzeFocusRun()

    End Sub

#End Region

End Class
