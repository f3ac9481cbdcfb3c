Imports ValleRa

''' <summary>
''' Shows fMain.ImageData(fMain.ImageNum) in picMain. (Icen, Jcen) is the image point at the centre
''' of picMain. Zoom 0 and up shows Zoom + 1 screen pixels per image pixel; below 0 one screen
''' pixel spans 1 - Zoom image pixels.
''' </summary>
Module mDisplay

    Public Structure DisplayType
        Dim Zoom As Integer
        Dim Icen As Double
        Dim Jcen As Double
    End Structure

    Public Display As DisplayType
    Public RedrawCounter As Integer

    ''' <summary>
    ''' Zoom 2 gives ZoomFactor 3 and "300%". Zoom -2 gives ZoomFactor 3 with DisplayPixel True and
    ''' "33.3%", since 100/3 is rounded to one decimal.
    ''' </summary>
    Public Sub GetZoom(ByVal Zoom As Integer, ByRef ZoomFactor As Double, ByRef ZoomStr As String, ByRef DisplayPixel As Boolean)
        ' DisplayPixel means ZoomFactor counts image pixels per screen pixel.
        If Zoom >= 0 Then
            ZoomFactor = Zoom + 1
            DisplayPixel = False
            ZoomStr = CStr(100 * ZoomFactor) & "%"
        Else
            ZoomFactor = 1 - Zoom
            DisplayPixel = True
            ZoomStr = CStr(Math.Round(100 / ZoomFactor, 1)) & "%"
        End If
    End Sub

    ' Screen pixels per image pixel
    Private Function ScreenScale() As Double
        Dim ZoomFactor As Double, ZoomStr As String = "", DisplayPixel As Boolean
        GetZoom(Display.Zoom, ZoomFactor, ZoomStr, DisplayPixel)
        ' When zoomed out, the scale is the reciprocal. Example: Zoom -1 gives 0.5 screen pixels
        ' per image pixel.
        If DisplayPixel Then Return 1.0 / ZoomFactor
        Return ZoomFactor
    End Function

    Public Sub ScreenToImageCoords(ByVal X As Double, ByVal Y As Double, ByRef I As Double, ByRef J As Double)
        Dim S As Double = ScreenScale()
        ' The picture centre maps to (Icen, Jcen). Example: picW 800, Icen 500, S 2 and X 600 give
        ' I = 500 + 100/2 = 550. ImageToScreenCoords is the exact inverse.
        I = Display.Icen + (X - fMain.grph.picW / 2.0) / S
        J = Display.Jcen + (Y - fMain.grph.picH / 2.0) / S
    End Sub

    Public Sub ImageToScreenCoords(ByVal I As Double, ByVal J As Double, ByRef X As Double, ByRef Y As Double)
        Dim S As Double = ScreenScale()
        X = fMain.grph.picW / 2.0 + (I - Display.Icen) * S
        Y = fMain.grph.picH / 2.0 + (J - Display.Jcen) * S
    End Sub

    Public Sub DrawImage()
        Dim F As fMain = fMain
        ' Under Mono an owned window can close after the main window; nothing is drawn then.
        If F.grph Is Nothing OrElse F.picMain.Width <= 0 Or F.picMain.Height <= 0 Then Exit Sub
        ' RedrawCounter goes up only after the early exit above, and both later exits take it back
        ' down.
        RedrawCounter += 1
        ' DrawPixels writes 4 * picW * picH bytes, so the buffer must match the current picture
        ' size before any drawing.
        If F.grph.picW <> F.picMain.Width Or F.grph.picH <> F.picMain.Height Then F.grph.Init()

        Dim ZoomFactor As Double, ZoomStr As String = "", DisplayPixel As Boolean
        GetZoom(Display.Zoom, ZoomFactor, ZoomStr, DisplayPixel)

        ' With no image, every byte of ByteArray is zeroed and the zoom label is cleared. This
        ' path returns early, so it has its own decrement.
        If F.ImageNum < 0 OrElse F.ImageData(F.ImageNum).Data Is Nothing Then
            Array.Clear(F.grph.ByteArray, 0, F.grph.NumBytes)
            F.grph.LoadBaseImage()
            F.statusMag.Text = ""
            F.picMain.Invalidate()
            RedrawCounter -= 1
            Exit Sub
        End If

        ' DrawPixels fills ByteArray and LoadBaseImage takes it up. Overlays are drawn only after
        ' that, and Invalidate then asks picMain to repaint.
        DrawPixels(F.ImageData(F.ImageNum))
        F.grph.LoadBaseImage()
        F.statusMag.Text = ZoomStr
        DrawOverlays(F)
        F.picMain.Invalidate()
        RedrawCounter -= 1
    End Sub

    ''' <summary>
    ''' Maps each screen pixel to its image pixel and stretches it linearly from BL (black) to WL
    ''' (white). Three-plane images are drawn in colour from DataMP.
    ''' </summary>
    Private Sub DrawPixels(ByRef Im As ImageLib.ImageType)
        Dim G As GraphicsLib = fMain.grph
        Dim W As Integer = G.picW, H As Integer = G.picH
        Dim Span As Double = Im.WL - Im.BL
        ' This guards against division by zero when WL equals BL. Example: BL 100 and WL 1100 give
        ' K 0.255, so a value of 600 maps to 128.
        If Span = 0 Then Span = 1
        Dim K As Double = 255.0 / Span
        Dim IsRGB As Boolean = Im.N3 = 3 And Im.DataMP IsNot Nothing
        Dim Col(W - 1) As Integer
        Dim I, J, X, Y, Loc As Integer
        Dim Ii, Jj As Double
        ' The image column depends only on X and the row only on Y, so each is computed once per
        ' column or row. Rounding picks the nearest image pixel.
        For X = 0 To W - 1
            ScreenToImageCoords(X, 0, Ii, Jj)
            Col(X) = CInt(Math.Round(Ii))
        Next
        For Y = 0 To H - 1
            ScreenToImageCoords(0, Y, Ii, Jj)
            J = CInt(Math.Round(Jj))
            ' Each screen pixel takes 4 bytes, row by row. Only the first three are written: plane
            ' 2 goes to the first byte and plane 0 to the third.
            Loc = 4 * Y * W
            For X = 0 To W - 1
                I = Col(X)
                If I >= 0 And I < Im.N1 And J >= 0 And J < Im.N2 Then
                    If IsRGB Then
                        G.ByteArray(Loc) = Level(Im.DataMP(I, J, 2), Im.BL, K)
                        G.ByteArray(Loc + 1) = Level(Im.DataMP(I, J, 1), Im.BL, K)
                        G.ByteArray(Loc + 2) = Level(Im.DataMP(I, J, 0), Im.BL, K)
                    Else
                        Dim V As Byte = Level(Im.Data(I, J), Im.BL, K)
                        G.ByteArray(Loc) = V
                        G.ByteArray(Loc + 1) = V
                        G.ByteArray(Loc + 2) = V
                    End If
                Else
                    ' Screen pixels outside the image are filled with grey level 40.
                    G.ByteArray(Loc) = 40
                    G.ByteArray(Loc + 1) = 40
                    G.ByteArray(Loc + 2) = 40
                End If
                Loc += 4
            Next
        Next
    End Sub

    Private Function Level(ByVal V As Double, ByVal BL As Double, ByVal K As Double) As Byte
        Dim L As Double = (V - BL) * K
        ' Clamping first keeps CByte within 0..255, and CByte then rounds the value.
        If L < 0 Then Return 0
        If L > 255 Then Return 255
        Return CByte(L)
    End Function

    Private Sub DrawOverlays(ByVal F As fMain)
        Dim G As GraphicsLib = F.grph
        ' DrawImage has already checked that ImageNum is not negative before this is called.
        Dim PL As MatchLib.PlateListType = F.Extracted(F.ImageNum)
        Dim X, Y, R As Double
        Dim S As Double = ScreenScale()

        If F.chkExtracted.Checked Or F.chkMatched.Checked Then
            For N = 0 To PL.NumPlate - 1
                ImageToScreenCoords(PL.Plate(N).Xcen, PL.Plate(N).Ycen, X, Y)
                ' The circle radius is twice the star RMS in screen pixels, never below 4.
                ' Example: RMS 1.5 gives 3, raised to 4, at Zoom 0, and 6 at Zoom 1.
                R = Math.Max(4.0, 2.0 * PL.Plate(N).RMS * S)
                If F.chkExtracted.Checked Then
                    G.DrawCircle(X, Y, R, Color.Yellow)
                    If F.chkSeqNum.Checked Then G.DrawText(CStr(N), X + R, Y + R, Color.Yellow)
                End If
                ' The green ring, 3 px outside the yellow one, needs a matched plate and a
                ' positive SeqNum.
                If F.chkMatched.Checked And PL.IsMatched And PL.Plate(N).SeqNum > 0 Then
                    G.DrawCircle(X, Y, R + 3, Color.LimeGreen)
                End If
            Next
        End If

        ' NumCatPlate is reset on every redraw. It stays 0 unless the plate is matched and catalog
        ' display is on.
        F.NumCatPlate = 0
        If PL.IsMatched Then
            If F.chkCatalog.Checked Then DrawCatalog(F, PL.Xform)
            If F.chkOrientation.Checked Then DrawOrientation(F, PL.Xform)
        End If

        ' The reference and target crosses are drawn last, so they sit above the other marks.
        If F.HaveRef Then
            ImageToScreenCoords(F.RefPos.X, F.RefPos.Y, X, Y)
            F.DrawCross(X, Y, Color.Cyan)
        End If
        If F.HaveTarg Then
            ImageToScreenCoords(F.TargPos.X, F.TargPos.Y, X, Y)
            F.DrawCross(X, Y, Color.Red)
        End If
    End Sub

    ''' <summary>
    ''' Fills CatPlate, CatPlateSeqNum and NumCatPlate with the brightest UCAC4 stars that fall on
    ''' the solved image, and marks them; the star chosen by Nearest Catalog Star gets its magnitude.
    ''' </summary>
    Private Sub DrawCatalog(ByVal F As fMain, ByVal Xform As MatchLib.TransformType)
        Dim Im As ImageLib.ImageType = F.ImageData(F.ImageNum)
        Dim RACen, DecCen, RA, Dec, I, J, X, Y As Double
        Dim Cat(20000) As UCAC4.UC4Type, NumCat As Integer
        MatchLib.TransformPlateToJ2000(Xform, Im.N1 / 2.0, Im.N2 / 2.0, RACen, DecCen)
        ' The search radius is half the image diagonal divided by Xform.Scale. Example: a 3000 x
        ' 4000 image gives 2500 / Scale.
        Dim Radius As Double = Math.Sqrt(CDbl(Im.N1) ^ 2 + CDbl(Im.N2) ^ 2) / 2.0 / Xform.Scale
        UCAC4.MakeUC4Catalog(RACen, DecCen, Radius, 99999, Cat, NumCat, 20000)
        ' Stars are sorted by Mag before the loop, and filling stops once CatPlate is full. So the
        ' stars kept are the first ones in that order.
        UCAC4.SortUC4byMag(Cat, NumCat)
        For N = 0 To NumCat - 1
            If F.NumCatPlate > UBound(F.CatPlate) Then Exit For
            UCAC4.UC4ToRad(Cat(N), MatchLib.Epoch, RA, Dec)
            ' Stars that the projection cannot place are skipped, and so are stars that land off
            ' the image.
            If Not MatchLib.TransformJ2000ToPlate(Xform, RA, Dec, I, J) Then Continue For
            If I < 0 Or J < 0 Or I >= Im.N1 Or J >= Im.N2 Then Continue For
            F.CatPlate(F.NumCatPlate).X = I
            F.CatPlate(F.NumCatPlate).Y = J
            F.CatPlateSeqNum(F.NumCatPlate) = Cat(N).SeqNum
            ImageToScreenCoords(I, J, X, Y)
            F.grph.DrawCircle(X, Y, 6, Color.Orange)
            If F.chkSeqNum.Checked Then F.grph.DrawText(CStr(Cat(N).SeqNum), X + 7, Y + 7, Color.Orange)
            ' IClickNearest is compared with the CatPlate index before it is incremented. The
            ' label shows SeqNum and Mag divided by 1000.
            If F.NumCatPlate = F.IClickNearest Then
                F.grph.DrawCircle(X, Y, 10, Color.Red, 2)
                F.grph.DrawText(Cat(N).SeqNum & "  " & Cat(N).Mag / 1000.0, X + 12, Y - 12, Color.Red)
            End If
            F.NumCatPlate += 1
        Next
    End Sub

    ''' <summary>
    ''' Arrows from the image centre towards north and east, from the plate solution.
    ''' </summary>
    Private Sub DrawOrientation(ByVal F As fMain, ByVal Xform As MatchLib.TransformType)
        Dim Im As ImageLib.ImageType = F.ImageData(F.ImageNum)
        Dim RACen, DecCen, I, J, X0, Y0, X1, Y1 As Double
        ' The arrows are 20% of the smaller picture side long. Example: 800 x 600 gives 120 px.
        Dim Arm As Double = 0.2 * Math.Min(F.grph.picW, F.grph.picH)
        MatchLib.TransformPlateToJ2000(Xform, Im.N1 / 2.0, Im.N2 / 2.0, RACen, DecCen)
        ImageToScreenCoords(Im.N1 / 2.0, Im.N2 / 2.0, X0, Y0)
        Dim Step1 As Double = 50.0 / Xform.Scale
        ' Math.Cos takes radians, so DecCen is in radians here. Dividing the RA step by cos(Dec)
        ' makes the east step span the same sky angle as the north step.
        For Each D In {New With {.RA = 0.0, .Dec = Step1, .Name = "N"}, New With {.RA = Step1 / Math.Cos(DecCen), .Dec = 0.0, .Name = "E"}}
            MatchLib.TransformJ2000ToPlate(Xform, RACen + D.RA, DecCen + D.Dec, I, J)
            ImageToScreenCoords(I, J, X1, Y1)
            ' Only the direction comes from the solution. The length is rescaled to Arm, and a
            ' zero length is skipped to avoid dividing by zero.
            Dim L As Double = Math.Sqrt((X1 - X0) ^ 2 + (Y1 - Y0) ^ 2)
            If L = 0 Then Continue For
            X1 = X0 + (X1 - X0) * Arm / L
            Y1 = Y0 + (Y1 - Y0) * Arm / L
            F.grph.DrawLine(X0, Y0, X1, Y1, Color.Magenta, False, 2)
            F.grph.DrawText(D.Name, X1, Y1, Color.Magenta, 0, 0, 0, 10)
        Next
    End Sub

End Module
