' Renders into a PictureBox through two layers: a raw byte array that the pixel, rectangle, line,
' flood-fill and anti-aliased routines write directly, and a GDI+ Graphics for pens and text.
' LoadBaseImage copies the byte array into a 32-bit bitmap, shows it, and only then creates grph.
' Byte-level drawing therefore has to come before any GDI+ drawing on the same frame, and later
' byte writes stay invisible until the next LoadBaseImage. ScreenMin and ScreenMax set a clipping
' rectangle shared by line clipping, Bresenham lines, FloodFill and FillOutsideCircle, while the
' Region grid marks drawn pixels that FloodFill treats as walls.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Public Class GraphicsLib

    ''' <summary>
    ''' Inclusive bounds of the graph region in pixels; Init sets them to the full picture and
    ''' SetGraphRegion narrows them.
    ''' </summary>
    Public ScreenMin As MathLib.Vect2
    Public ScreenMax As MathLib.Vect2
    Private PB As PictureBox
    Private DrawCounter As Integer

    Public picW As Integer        'width of display rectangle
    Public picH As Integer        'height
    ''' <summary>
    ''' Pixel data for the bitmap, 4 bytes per pixel in blue, green, red order with the fourth byte
    ''' left alone; pixel (i,j) starts at 4*(j*picW+i) because a 32-bit row holds exactly picW*4
    ''' bytes.
    ''' </summary>
    Public ByteArray() As Byte
    Public NumBytes As Integer
    Private videobuffer As Bitmap
    Private SaveBMP As Bitmap
    Public grph As Graphics
    Private HaveBuffer As Boolean
    ''' <summary>
    ''' Per-pixel flags set by AddKeepOut and tested by IsKeepOut; like Region it has 100 spare
    ''' cells in each dimension beyond the picture.
    ''' </summary>
    Public KeepOut(,) As Boolean
    ''' <summary>
    ''' Nonzero marks a pixel as a wall or as already filled for FloodFill; drawing routines set it
    ''' to 1 when AddToRegion is True.
    ''' </summary>
    Public Region(,) As Integer
    ''' <summary>
    ''' Deepest FloodFill recursion reached since Init, while Level holds the current depth.
    ''' </summary>
    Public MaxLevel As Integer
    Public Level As Integer
    ''' <summary>
    ''' Weight of the fill color when FloodFill blends it with the existing pixel: 1 gives the fill
    ''' color and 0 leaves the pixel unchanged.
    ''' </summary>
    Public FloodFillAlfa As Double
    Public Rff As Byte
    Public Gff As Byte
    Public Bff As Byte
    Public HaveSavedImage As Boolean

#Region "Subs / Functions From PixieLib to maintain backward compatability"
    ''' <summary>
    ''' Binds to the PictureBox and sizes every buffer from it immediately.
    ''' </summary>
    Public Sub New(ByVal pic As PictureBox)
        PB = pic
        Call Init()
    End Sub

    ''' <summary>
    ''' Must be called again when the PictureBox is resized, since all buffers are sized from its
    ''' current Width and Height; the ReDims also clear Region and KeepOut.
    ''' </summary>
    Public Sub Init()
        picW = PB.Width : picH = PB.Height 'width of display rectangle
        If HaveBuffer Then
            videobuffer.Dispose() : ReDim ByteArray(0) 'release old stuff
        End If
        videobuffer = New Bitmap(picW, picH, Imaging.PixelFormat.Format32bppRgb)
        ' Four bytes per pixel to match the 32-bit format, e.g. a 200 by 100 picture gives 80,000
        ' bytes.
        NumBytes = videobuffer.Width * videobuffer.Height * 4
        ReDim ByteArray(NumBytes - 1)
        ReDim Region(picW + 100, picH + 100)
        ReDim KeepOut(picW + 100, picH + 100)
        HaveBuffer = True
        HaveSavedImage = False
        'set default flood fill color
        Rff = 150 : Gff = 150 : Bff = 150
        FloodFillAlfa = 0.5 'half transparent
        MaxLevel = 0
        ScreenMin.X = 0.0# : ScreenMin.Y = 0.0#
        ScreenMax.X = picW : ScreenMax.Y = picH
    End Sub

    ''' <summary>
    ''' Color is a packed integer split into the fill bytes by MathLib.GetColor.
    ''' </summary>
    Public Sub SetFloodFillColor(ByVal Alfa As Double, ByVal Color As Integer)
        FloodFillAlfa = Alfa
        Call MathLib.GetColor(Color, Rff, Gff, Bff)
    End Sub

    ''' <summary>
    ''' Changes the region used for clipping and fills, without checking it against the picture
    ''' size.
    ''' </summary>
    Public Sub SetGraphRegion(ByVal Imin As Double, ByVal Jmin As Double, ByVal Imax As Double, ByVal Jmax As Double)
        ScreenMin.X = Imin : ScreenMin.Y = Jmin
        ScreenMax.X = Imax : ScreenMax.Y = Jmax
    End Sub

    ''' <summary>
    ''' Publishes the byte array by copying it in one block into the locked bitmap, which then
    ''' becomes the PictureBox image. grph is recreated on that bitmap, so GDI+ drawing lands on top
    ''' of the byte content; grph stays Nothing until the first call.
    ''' </summary>
    Public Sub LoadBaseImage()
        Dim ptr As IntPtr
        Dim bmd As BitmapData

        Dim imageRect As New Rectangle(0, 0, videobuffer.Width, videobuffer.Height)
        bmd = videobuffer.LockBits(imageRect, Imaging.ImageLockMode.ReadWrite, videobuffer.PixelFormat)

        'Copy the data from the byte array into BitmapData.Scan0
        ptr = bmd.Scan0
        ' A single straight copy works because the 32-bit bitmap has no row padding, so its layout
        ' equals ByteArray's.
        Marshal.Copy(ByteArray, 0, ptr, NumBytes)

        'Unlock the bits.
        videobuffer.UnlockBits(bmd)
        PB.Image = videobuffer

        grph = Graphics.FromImage(PB.Image)
    End Sub

    Public Sub ForceRedraw()
        PB.Image = videobuffer
    End Sub

    ''' <summary>
    ''' Fills the inclusive rectangle from (I0,J0) to (I1,J1), optionally marking it in Region as a
    ''' FloodFill wall; the Loc test only keeps writes inside the byte array.
    ''' </summary>
    Public Sub DrawBaseRect(ByVal I0 As Integer, ByVal J0 As Integer, ByVal I1 As Integer, ByVal J1 As Integer, ByVal R As Byte, ByVal G As Byte, ByVal B As Byte, Optional ByVal AddToRegion As Boolean = False)
        Dim i As Integer, j As Integer, Loc As Integer
        For i = I0 To I1
            For j = J0 To J1
                Loc = 4 * (j * picW + i)
                If Loc >= 0 And Loc < NumBytes Then
                    If AddToRegion Then Region(i, j) = 1
                    ByteArray(Loc) = B : ByteArray(Loc + 1) = G : ByteArray(Loc + 2) = R
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same fill as the byte overload, with the packed color unpacked first by MathLib.GetColor.
    ''' </summary>
    Public Sub DrawBaseRect(ByVal I0 As Integer, ByVal J0 As Integer, ByVal I1 As Integer, ByVal J1 As Integer, ByVal Color As Integer, Optional ByVal AddToRegion As Boolean = False)
        Dim i As Integer, j As Integer, Loc As Integer
        Dim R As Byte, G As Byte, B As Byte
        Call MathLib.GetColor(Color, R, G, B)
        For i = I0 To I1
            For j = J0 To J1
                Loc = 4 * (j * picW + i)
                If Loc >= 0 And Loc < NumBytes Then
                    If AddToRegion Then Region(i, j) = 1
                    ByteArray(Loc) = B : ByteArray(Loc + 1) = G : ByteArray(Loc + 2) = R
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Paints everything in the graph region that lies outside the circle, column by column. For a
    ''' column that crosses the circle, the chord half-height D gives the rows to leave alone.
    ''' Example: center (50,50), radius 10, column 56 gives LSQ 36 and D 8, so rows ScreenMin.Y to
    ''' 42 and 58 to ScreenMax.Y are painted, chord ends included. Columns that miss the circle are
    ''' painted from top to bottom.
    ''' </summary>
    Public Sub FillOutsideCircle(ByVal Icen As Double, ByVal Jcen As Double, ByVal Radius As Double, ByVal R As Byte, ByVal G As Byte, ByVal B As Byte, Optional ByVal AddToRegion As Boolean = False)
        Dim i As Integer, j As Integer, j0 As Integer, j1 As Integer, Loc As Integer
        Dim RSQ As Double = Radius ^ 2
        For i = ScreenMin.X To ScreenMax.X
            Dim LSQ As Double = (i - Icen) ^ 2
            If LSQ < RSQ Then
                Dim D As Double = Math.Sqrt(RSQ - LSQ)
                ' Assigning the Double results to Integer rounds them to the nearest row.
                j0 = Jcen - D : j1 = Jcen + D

                For j = ScreenMin.Y To j0
                    Loc = 4 * (j * picW + i)
                    If Loc >= 0 And Loc < NumBytes Then
                        If AddToRegion Then Region(i, j) = 1
                        ByteArray(Loc) = B : ByteArray(Loc + 1) = G : ByteArray(Loc + 2) = R
                    End If
                Next
                For j = j1 To ScreenMax.Y
                    Loc = 4 * (j * picW + i)
                    If Loc >= 0 And Loc < NumBytes Then
                        If AddToRegion Then Region(i, j) = 1
                        ByteArray(Loc) = B : ByteArray(Loc + 1) = G : ByteArray(Loc + 2) = R
                    End If
                Next
            Else
                For j = ScreenMin.Y To ScreenMax.Y
                    Loc = 4 * (j * picW + i)
                    If Loc >= 0 And Loc < NumBytes Then
                        If AddToRegion Then Region(i, j) = 1
                        ByteArray(Loc) = B : ByteArray(Loc + 1) = G : ByteArray(Loc + 2) = R
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes one opaque pixel, ignoring coordinates outside the picture rather than failing.
    ''' </summary>
    Public Sub DrawBasePixel(ByVal I0 As Integer, ByVal J0 As Integer, ByVal R As Byte, ByVal G As Byte, ByVal B As Byte, Optional ByVal AddToRegion As Boolean = False)
        If (I0 >= 0 And J0 >= 0 And I0 <= picW - 1 And J0 <= picH - 1) Then
            Dim loc As Integer
            loc = 4 * (J0 * picW + I0)
            If (loc >= 0 And loc < NumBytes) Then
                If AddToRegion Then Region(I0, J0) = 1
                ByteArray(loc) = B
                ByteArray(loc + 1) = G
                ByteArray(loc + 2) = R
            End If
        End If
    End Sub

    Public Sub DrawBasePixel(ByVal I0 As Integer, ByVal J0 As Integer, ByVal C As ImageLib.RGBType, Optional ByVal AddToRegion As Boolean = False)
        If (I0 >= 0 And J0 >= 0 And I0 <= picW - 1 And J0 <= picH - 1) Then
            Dim loc As Integer
            loc = 4 * (J0 * picW + I0)
            If (loc >= 0 And loc < NumBytes) Then
                If AddToRegion Then Region(I0, J0) = 1
                ByteArray(loc) = C.B
                ByteArray(loc + 1) = C.G
                ByteArray(loc + 2) = C.R
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blends a color over the existing pixel with weight Alfa, e.g. Alfa 0.25, new blue 200, old
    ''' blue 40 gives 0.25*200 + 0.75*40 = 80. Off-picture coordinates are ignored.
    ''' </summary>
    Public Sub DrawBasePixelAlfa(ByVal I0 As Integer, ByVal J0 As Integer, ByVal Alfa As Double, ByVal R As Byte, ByVal G As Byte, ByVal B As Byte)
        Dim loc As Integer
        Dim Rold As Double, Gold As Double, Bold As Double
        Dim am1 As Double = 1.0 - Alfa
        If (I0 >= 0 And J0 >= 0 And I0 <= picW - 1 And J0 <= picH - 1) Then

            loc = 4 * (J0 * picW + I0)
            If (loc >= 0 And loc < NumBytes) Then
                Bold = ByteArray(loc)
                Gold = ByteArray(loc + 1)
                Rold = ByteArray(loc + 2)

                ByteArray(loc) = CByte(B * Alfa + Bold * am1)
                ByteArray(loc + 1) = CByte(G * Alfa + Gold * am1)
                ByteArray(loc + 2) = CByte(R * Alfa + Rold * am1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads one pixel from the byte array, so it sees only byte-level drawing, not GDI+ strokes;
    ''' for off-picture coordinates R, G and B keep the values passed in.
    ''' </summary>
    Public Sub GetBasePixel(ByVal I0 As Integer, ByVal J0 As Integer, ByRef R As Byte, ByRef G As Byte, ByRef B As Byte)
        If (I0 >= 0 And J0 >= 0 And I0 <= picW - 1 And J0 <= picH - 1) Then
            Dim loc As Integer
            loc = 4 * (J0 * picW + I0)
            If (loc >= 0 And loc < NumBytes) Then
                B = ByteArray(loc)
                G = ByteArray(loc + 1)
                R = ByteArray(loc + 2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws with GDI+ on grph, so it does nothing before LoadBaseImage. With Clip set, the
    ''' endpoints are first clipped to the graph region, and nothing is drawn if the line lies
    ''' wholly outside it.
    ''' </summary>
    Public Sub DrawLine(ByVal I0 As Double, ByVal J0 As Double, ByVal I1 As Double, ByVal J1 As Double, ByVal color As Color, Optional ByVal Clip As Boolean = False, Optional ByVal Width As Integer = 1)
        If Not IsNothing(grph) Then
            Dim MyPen As Pen = New Pen(color, Width)
            If Clip Then
                If ClipLine(I0, J0, I1, J1) Then grph.DrawLine(MyPen, CSng(I0), CSng(J0), CSng(I1), CSng(J1))
            Else
                grph.DrawLine(MyPen, CSng(I0), CSng(J0), CSng(I1), CSng(J1))
            End If
            MyPen.Dispose()

        End If
    End Sub

    Public Sub DrawLine(ByVal S0 As MathLib.Vect2, ByVal S1 As MathLib.Vect2, ByVal color As Color, Optional ByVal Clip As Boolean = False, Optional ByVal Width As Integer = 1)
        If Not IsNothing(grph) Then
            Dim MyPen As Pen = New Pen(color, Width)
            If Clip Then
                If ClipLine(S0.X, S0.Y, S1.X, S1.Y) Then grph.DrawLine(MyPen, CSng(S0.X), CSng(S0.Y), CSng(S1.X), CSng(S1.Y))
            Else
                grph.DrawLine(MyPen, CSng(S0.X), CSng(S0.Y), CSng(S1.X), CSng(S1.Y))
            End If
            MyPen.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Draws the outline through its bounding square with GDI+; grph must exist, so LoadBaseImage
    ''' has to have run.
    ''' </summary>
    Public Sub DrawCircle(ByVal X As Double, ByVal Y As Double, ByVal R As Double, ByVal color As Color, Optional ByVal Width As Integer = 1)
        Dim MyPen As Pen = New Pen(color, Width)
        grph.DrawEllipse(MyPen, CSng(X - R), CSng(Y - R), CSng(2 * R), CSng(2 * R))
    End Sub

    Public Sub DrawCircle(ByVal Center As MathLib.Vect2, ByVal R As Double, ByVal color As Color, Optional ByVal Width As Integer = 1)
        Dim MyPen As Pen = New Pen(color, Width)
        grph.DrawEllipse(MyPen, CSng(Center.X - R), CSng(Center.Y - R), CSng(2 * R), CSng(2 * R))
    End Sub

    Private Sub FindIntersection(ByVal X0 As Double, ByVal Y0 As Double, ByRef X1 As Double, ByRef Y1 As Double)
        Dim x As Double = X1
        Dim y As Double = Y1
        If Y1 > ScreenMax.Y Then
            y = ScreenMax.Y
            If (Y1 - Y0) Then x = X0 + (X1 - X0) * (y - Y0) / (Y1 - Y0)
        End If

        If Y1 < ScreenMin.Y Then
            y = ScreenMin.Y
            If (Y1 - Y0) Then x = X0 + (X1 - X0) * (y - Y0) / (Y1 - Y0)
        End If

        If X1 > ScreenMax.X Then
            x = ScreenMax.X
            If (X1 - X0) Then y = Y0 + (Y1 - Y0) * (x - X0) / (X1 - X0)
        End If

        If X1 < ScreenMin.X Then
            x = ScreenMin.X
            If (X1 - X0) Then y = Y0 + (Y1 - Y0) * (x - X0) / (X1 - X0)
        End If
        X1 = x : Y1 = y
    End Sub

    ''' <summary>
    ''' Tests against the graph region widened by half a pixel on each side, so a point that rounds
    ''' onto the edge pixel still counts; the Vect2 overload uses the exact bounds.
    ''' </summary>
    Public Function IsInside(ByVal X As Double, ByVal Y As Double) As Boolean
        IsInside = True
        If X < ScreenMin.X - 0.5 Or X > ScreenMax.X + 0.5 Or Y < ScreenMin.Y - 0.5 Or Y > ScreenMax.Y + 0.5 Then
            IsInside = False
        End If
    End Function

    Public Function IsInside(ByVal ScreenPos As MathLib.Vect2) As Boolean
        Dim x As Double = ScreenPos.X, y As Double = ScreenPos.Y
        IsInside = True
        If x < ScreenMin.X Or x > ScreenMax.X Or y < ScreenMin.Y Or y > ScreenMax.Y Then
            IsInside = False
        End If
    End Function

    ''' <summary>
    ''' Clips the segment to the graph region one edge at a time (left, right, top, bottom), moving
    ''' an outside endpoint onto the edge along the line. Returns False when both endpoints fall
    ''' outside the same edge. The slope comes from the original endpoints, which stays valid
    ''' because each clip moves along the same line, and the division is only reached when the
    ''' endpoints straddle an edge, so its divisor is nonzero. Example with Xmin 0: (-10,5) to
    ''' (10,15) has dx 20 and dy 10, so X0 becomes 0 and Y0 = 15 + 0.5*(0-10) = 10.
    ''' </summary>
    Public Function ClipLine(ByRef X0 As Double, ByRef Y0 As Double, ByRef X1 As Double, ByRef Y1 As Double) As Boolean
        Dim dx As Double = X1 - X0
        Dim dy As Double = Y1 - Y0
        Dim Xmin As Double = ScreenMin.X
        Dim Xmax As Double = ScreenMax.X
        Dim Ymin As Double = ScreenMin.Y
        Dim Ymax As Double = ScreenMax.Y
        Dim X0OK As Boolean, X1OK As Boolean

        'clip line to screen region
        If dx = 0 And dy = 0 Then
            ' A zero-length segment is a point, kept only when it lies inside the region.
            If X0 >= Xmin And X0 <= Xmax And Y0 >= Ymin And Y0 <= Ymax Then
                ClipLine = True
                Exit Function
            Else
                ClipLine = False
                Exit Function
            End If
        Else
            'first clip line to xmin
            X0OK = X0 >= Xmin
            X1OK = X1 >= Xmin
            If Not X0OK And Not X1OK Then
                ClipLine = False
                Exit Function
            End If
            If X0OK And Not X1OK Then
                X1 = Xmin
                Y1 = Y0 + dy / dx * (X1 - X0)
            End If
            If X1OK And Not X0OK Then
                X0 = Xmin
                Y0 = Y1 + dy / dx * (X0 - X1)
            End If

            'clip line to xmax
            X0OK = X0 <= Xmax
            X1OK = X1 <= Xmax
            If Not X0OK And Not X1OK Then
                ClipLine = False
                Exit Function
            End If
            If X0OK And Not X1OK Then
                X1 = Xmax
                Y1 = Y0 + dy / dx * (X1 - X0)
            End If
            If X1OK And Not X0OK Then
                X0 = Xmax
                Y0 = Y1 + dy / dx * (X0 - X1)
            End If

            'clip line to ymin
            X0OK = Y0 >= Ymin
            ' The flags named for x now hold the y comparisons for each endpoint.
            X1OK = Y1 >= Ymin
            If Not X0OK And Not X1OK Then
                ClipLine = False
                Exit Function
            End If
            If X0OK And Not X1OK Then
                Y1 = Ymin
                X1 = X0 + dx / dy * (Y1 - Y0)
            End If
            If X1OK And Not X0OK Then
                Y0 = Ymin
                X0 = X1 + dx / dy * (Y0 - Y1)
            End If

            'clip line to ymax
            X0OK = Y0 <= Ymax
            X1OK = Y1 <= Ymax
            If Not X0OK And Not X1OK Then
                ClipLine = False
                Exit Function
            End If
            If X0OK And Not X1OK Then
                Y1 = Ymax
                X1 = X0 + dx / dy * (Y1 - Y0)
            End If
            If X1OK And Not X0OK Then
                Y0 = Ymax
                X0 = X1 + dx / dy * (Y0 - Y1)
            End If
            'line fits in Screen region
            ClipLine = True
        End If
    End Function

    ''' <summary>
    ''' Copies the coordinates out, clips them, and writes the clipped values back into both
    ''' arguments.
    ''' </summary>
    Public Function ClipLine(ByRef Screen0 As MathLib.Vect2, ByRef Screen1 As MathLib.Vect2) As Boolean
        Dim x0 As Double = Screen0.X
        Dim y0 As Double = Screen0.Y
        Dim x1 As Double = Screen1.X
        Dim y1 As Double = Screen1.Y
        ClipLine = ClipLine(x0, y0, x1, y1)
        Screen0.X = x0
        Screen0.Y = y0
        Screen1.X = x1
        Screen1.Y = y1
    End Function

    ''' <summary>
    ''' Draws S with GDI+, rotated by Angle degrees about (X,Y). Hjustify and Vjustify of -1 anchor
    ''' the text's left or top edge at the point, 0 centers it, and 1 anchors the right or bottom
    ''' edge. With Clip set, the label is skipped entirely when its box runs off the picture or any
    ''' bitmap pixel in the box already has exactly color Col. The return value is X plus the
    ''' measured width.
    ''' </summary>
    Public Function DrawText(ByVal S As String, ByVal X As Double, ByVal Y As Double, ByVal Col As Color, Optional ByVal Hjustify As Integer = -1, Optional ByVal Vjustify As Integer = -1, Optional ByVal Angle As Double = 0.0#, Optional ByVal Size As Single = 8, Optional ByVal Clip As Boolean = False, Optional ByVal Italic As Boolean = False)
        Dim i As Integer, j As Integer
        Dim Rot As Matrix = New Matrix()
        DrawText = Nothing
        grph.ResetTransform()
        Rot.RotateAt(CSng(Angle), New PointF(CSng(X), CSng(Y)))
        grph.Transform = Rot
        Dim SolidBrush As SolidBrush = New SolidBrush(Col)
        Dim i0 As Integer, j0 As Integer
        Dim Font1 As Font
        Dim w As Integer, h As Integer
        Dim sizeF1 As SizeF
        Dim StringTooLong As Boolean
        Dim OffScreen As Boolean
        Dim x0 As Integer, y0 As Integer, x1 As Integer, y1 As Integer
        Dim CurrentColor As Color

        ' X and Y are rounded to whole pixels here, and justification below shifts this corner.
        i0 = X : j0 = Y
        Font1 = New Font("Arial", Size, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        If Italic Then
            Font1 = New Font("Arial", Size, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
        End If
        ' Measured on grph, so LoadBaseImage must have run.
        sizeF1 = grph.MeasureString(S, Font1)
        w = CInt(sizeF1.Width)
        h = CInt(sizeF1.Height)
        Dim Pen As Pen = New Pen(Color.Red)

        ' Example: a label 40 pixels wide drawn at X 100 starts at 80 with Hjustify 0 and at 60
        ' with Hjustify 1.
        If Hjustify = 0 Then
            i0 = i0 - w / 2
        End If
        If Hjustify = 1 Then
            i0 = i0 - w
        End If
        If Vjustify = 0 Then
            j0 = j0 - h / 2
        End If
        If Vjustify = 1 Then
            j0 = j0 - h
        End If


        x0 = i0 : x1 = i0 + w : y0 = j0 : y1 = j0 + h
        ' For vertical labels, the test box becomes a narrow strip at the left edge (x 1 to 16)
        ' for -90 degrees or the right edge (picW-16 to picW-2) for 90, spanning the text width
        ' around j0.
        If Angle = -90.0# Then
            x0 = 1 : x1 = 16 : y0 = j0 - w / 2 : y1 = j0 + w / 2
        End If
        If Angle = 90.0# Then
            x0 = picW - 16 : x1 = picW - 2 : y0 = j0 - w / 2 : y1 = j0 + w / 2
        End If


        'See if any pixels are set to Col in the region of the label
        If Clip Then
            ' The scan reads the bitmap, so it sees what the last LoadBaseImage published plus any
            ' GDI+ drawing since, not later byte writes. Exit For leaves only the inner loop, so
            ' OffScreen is tested again to stop the outer one.
            For i = x0 To x1
                For j = y0 To y1
                    If i < 0 Or i > picW - 1 Or j < 0 Or j > picH - 1 Then
                        OffScreen = True
                        Exit For
                    End If
                    CurrentColor = videobuffer.GetPixel(i, j)
                    If CurrentColor.ToArgb = Col.ToArgb Then
                        StringTooLong = True
                    End If
                Next
                If OffScreen Then Exit For
            Next
        End If

        If Not OffScreen Then
            If Not StringTooLong Then
                grph.DrawString(S, Font1, SolidBrush, i0, j0)
            End If
        End If

        ' Resetting the transform keeps the rotation from affecting later GDI+ calls.
        grph.ResetTransform()

        SolidBrush.Dispose()
        Font1.Dispose()

        Return X + w
    End Function

    ''' <summary>
    ''' Reads from the bitmap, not the byte array; the Double coordinates are rounded to Integer.
    ''' </summary>
    Public Function GetPix(ByVal i As Double, ByVal j As Double) As Color
        Dim c As Color
        c = videobuffer.GetPixel(i, j)
        Return c
    End Function

    ''' <summary>
    ''' Size in pixels of the primary display.
    ''' </summary>
    Public Shared Function ScreenResolution() As MathLib.Vect2
        ScreenResolution.X = Screen.PrimaryScreen.Bounds.Width
        ScreenResolution.Y = Screen.PrimaryScreen.Bounds.Height
    End Function

    ''' <summary>
    ''' Clips the segment to the graph region, rounds the endpoints, and steps between them with
    ''' Bresenham's integer error term; pixels still outside the region after rounding are skipped.
    ''' Example (0,0) to (4,2): dx 4, dy 2 and starting error 2 give pixels (0,0), (1,0), (2,1),
    ''' (3,1), (4,2).
    ''' </summary>
    Public Sub DrawBaseLine(ByVal S0 As MathLib.Vect2, ByVal S1 As MathLib.Vect2, ByVal Color As Integer, Optional ByVal AddToRegion As Boolean = False)
        Dim R As Byte, G As Byte, B As Byte
        Dim x0, y0, x1, y1 As Double
        x0 = S0.X : y0 = S0.Y : x1 = S1.X : y1 = S1.Y
        Call MathLib.GetColor(Color, R, G, B)
        If ClipLine(x0, y0, x1, y1) Then
            Dim ix0, iy0, ix1, iy1 As Integer
            ix0 = x0 : iy0 = y0 : ix1 = x1 : iy1 = y1
            'Bresenham's line drawing algorithm
            Dim Err As Double, ErrO As Double, dx As Double, dy As Double, sx, sy As Integer
            dx = Math.Abs(ix1 - ix0)
            dy = Math.Abs(iy1 - iy0)
            If ix0 < ix1 Then sx = 1 Else sx = -1
            If iy0 < iy1 Then sy = 1 Else sy = -1
            Err = dx - dy

            Do
                If ix0 >= ScreenMin.X And iy0 >= ScreenMin.Y And ix0 <= ScreenMax.X And iy0 <= ScreenMax.Y Then
                    Call DrawBasePixel(ix0, iy0, R, G, B, False)
                    If AddToRegion Then Region(ix0, iy0) = 1
                End If
                ' The end test comes after plotting, so the last endpoint is drawn and a
                ' single-point line draws one pixel.
                If (ix0 = ix1) And (iy0 = iy1) Then Exit Do
                ' Doubling the error lets both axis decisions use whole numbers: x advances when
                ' 2*Err > -dy and y when 2*Err < dx, and both can advance on a diagonal step.
                ErrO = 2 * Err
                If ErrO > -dy Then
                    Err = Err - dy
                    ix0 = ix0 + sx
                End If
                If ErrO < dx Then
                    Err = Err + dx
                    iy0 = iy0 + sy
                End If
            Loop
        End If
    End Sub

    Public Sub DrawBaseLine(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal Color As Integer, Optional ByVal AddToRegion As Boolean = False)
        Dim S0, S1 As MathLib.Vect2
        S0.X = X0 : S0.Y = Y0 : S1.X = X1 : S1.Y = Y1
        DrawBaseLine(S0, S1, Color, AddToRegion)
    End Sub

    ''' <summary>
    ''' The bytes are packed with MathLib.MakeColorFromRGB and unpacked again inside the Vect2
    ''' overload.
    ''' </summary>
    Public Sub DrawBaseLine(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal R As Byte, ByVal G As Byte, ByVal B As Byte, Optional ByVal AddToRegion As Boolean = False)
        Dim S0, S1 As MathLib.Vect2
        S0.X = X0 : S0.Y = Y0 : S1.X = X1 : S1.Y = Y1
        DrawBaseLine(S0, S1, MathLib.MakeColorFromRGB(R, G, B), AddToRegion)
    End Sub

    ''' <summary>
    ''' Recursive column fill. It fills the vertical run through (i,j) in column i, blending the
    ''' fill color and marking Region, until it meets a marked pixel or the region edge. It then
    ''' recurses into unmarked pixels of the neighbouring columns along that run. Boundaries must
    ''' already be marked in Region, e.g. by drawing with AddToRegion. Recursion stops at 10,000
    ''' levels, so a very large area can be left partly unfilled.
    ''' </summary>
    Public Sub FloodFill(ByVal i As Integer, ByVal j As Integer)
        Dim y0 As Long, y1 As Long, y As Long, Done As Boolean, Loc As Integer
        Dim L0, L1, R0, R1 As Integer
        L0 = ScreenMin.X : R0 = ScreenMax.X
        L1 = ScreenMin.Y : R1 = ScreenMax.Y
        Level = Level + 1
        If Level > MaxLevel Then MaxLevel = Level
        ' AndAlso keeps Region from being indexed when (i,j) is outside the region.
        If Not (i < L0 Or i > R0 Or j < L1 Or j > R1) AndAlso Level <= 10000 AndAlso Region(i, j) = 0 Then

            y = j : Done = False
            Do While Not Done And y >= L1
                If Region(i, y) Then Done = True
                If Not Done Then
                    Region(i, y) = 1
                    Loc = 4 * (y * picW + i)
                    If Loc >= 0 And Loc < NumBytes Then
                        ByteArray(Loc) = CByte(FloodFillAlfa * Bff + (1 - FloodFillAlfa) * ByteArray(Loc))
                        ByteArray(Loc + 1) = CByte(FloodFillAlfa * Gff + (1 - FloodFillAlfa) * ByteArray(Loc + 1))
                        ByteArray(Loc + 2) = CByte(FloodFillAlfa * Rff + (1 - FloodFillAlfa) * ByteArray(Loc + 2))
                    End If
                End If
                ' y steps on even after Done is set, so after a hit on a wall y0 is the wall row
                ' itself, while after running off the top y0 is L1. Example: with walls at rows 2
                ' and 9 and j 5, rows 3 to 8 are filled, y0 is 2 and y1 is 9.
                y = y - 1
            Loop
            y0 = y + 1
            ' The downward run starts one below j, since row j was already filled on the way up.
            y = j + 1 : Done = False
            Do While Not Done And y <= R1
                If Region(i, y) Then Done = True
                If Not Done Then
                    Region(i, y) = 1
                    Loc = 4 * (y * picW + i)
                    If Loc >= 0 And Loc < NumBytes Then
                        ByteArray(Loc) = CByte(FloodFillAlfa * Bff + (1 - FloodFillAlfa) * ByteArray(Loc))
                        ByteArray(Loc + 1) = CByte(FloodFillAlfa * Gff + (1 - FloodFillAlfa) * ByteArray(Loc + 1))
                        ByteArray(Loc + 2) = CByte(FloodFillAlfa * Rff + (1 - FloodFillAlfa) * ByteArray(Loc + 2))
                    End If
                End If
                y = y + 1
            Loop
            y1 = y - 1

            ' The neighbour scan covers rows y0+1 to y1-1, which is rows 3 to 8 in the example
            ' above; only unmarked neighbours start a new call.
            If i > L0 Then
                For y = y0 + 1 To y1 - 1
                    If Region(i - 1, y) = 0 Then
                        Call FloodFill(i - 1, y)
                    End If
                Next
            End If
            If i < R0 Then
                For y = y0 + 1 To y1 - 1
                    If Region(i + 1, y) = 0 Then
                        Call FloodFill(i + 1, y)
                    End If
                Next
            End If
        End If
        ' Level is restored on every path, including refused calls, so it tracks the live
        ' recursion depth.
        Level = Level - 1
    End Sub

    ''' <summary>
    ''' Measures S in font F on grph and rounds to whole pixels; LoadBaseImage must have run.
    ''' </summary>
    Public Sub GetTextSize(ByVal S As String, ByVal F As Font, ByRef Width As Double, ByRef Height As Double)
        Dim sizeF1 As SizeF = grph.MeasureString(S, F)
        Width = Math.Round(sizeF1.Width)
        Height = Math.Round(sizeF1.Height)
    End Sub

    ''' <summary>
    ''' Marks the inclusive rectangle after rounding its corners, with the lower corner clamped to 0
    ''' and the upper to picW and picH; the spare cells in KeepOut keep that upper edge in range.
    ''' </summary>
    Public Sub AddKeepOut(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double)
        Dim i0 As Integer, j0 As Integer, i1 As Integer, j1 As Integer, i As Integer, j As Integer
        X0 = Math.Round(X0) : Y0 = Math.Round(Y0) : X1 = Math.Round(X1) : Y1 = Math.Round(Y1)
        i0 = Math.Max(0.0#, X0) : i1 = Math.Min(X1, picW)
        j0 = Math.Max(0.0#, Y0) : j1 = Math.Min(Y1, picH)
        For i = i0 To i1
            For j = j0 To j1
                KeepOut(i, j) = True
            Next
        Next
    End Sub

    ''' <summary>
    ''' Uses the same rounding and clamping as AddKeepOut, and returns True as soon as any marked
    ''' cell lies in the rectangle.
    ''' </summary>
    Public Function IsKeepOut(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double) As Boolean
        Dim i0 As Integer, j0 As Integer, i1 As Integer, j1 As Integer, i As Integer, j As Integer
        X0 = Math.Round(X0) : Y0 = Math.Round(Y0) : X1 = Math.Round(X1) : Y1 = Math.Round(Y1)
        i0 = Math.Max(0.0#, X0) : i1 = Math.Min(X1, picW)
        j0 = Math.Max(0.0#, Y0) : j1 = Math.Min(Y1, picH)
        IsKeepOut = False
        For i = i0 To i1
            For j = j0 To j1
                If KeepOut(i, j) Then
                    IsKeepOut = True
                    Exit Function
                End If
            Next
        Next
    End Function

    ''' <summary>
    ''' Blends a soft ring whose width is set by Sigma. Each pixel in the circle's box, grown by 2.5
    ''' pixels and clamped to the picture, gets alpha exp(-d^2/(2*Sigma^2)), where d is its signed
    ''' distance from the outline. Example with Sigma 1: alpha is 1 on the outline, about 0.61 one
    ''' pixel off it, and about 0.14 two pixels off.
    ''' </summary>
    Public Sub DrawCircleAntiAlias(ByVal X0 As Double, ByVal Y0 As Double, ByVal Radius As Double, ByVal Sigma As Double, ByVal R As Byte, ByVal G As Byte, ByVal B As Byte)
        Dim i0, i1, j0, j1, i, j As Long
        Dim d, A As Double

        i0 = Math.Max(0.0#, Math.Round(X0 - (Radius + 2.5)))
        j0 = Math.Max(0.0#, Math.Round(Y0 - (Radius + 2.5)))
        i1 = Math.Min(picW - 1, Math.Round(X0 + 2.5 + Radius))
        j1 = Math.Min(picH - 1, Math.Round(Y0 + 2.5 + Radius))

        For i = i0 To i1
            For j = j0 To j1
                d = Math.Sqrt((i - X0) ^ 2 + (j - Y0) ^ 2) - Radius

                'use gaussian distribution
                A = 2.71828 ^ (-(d ^ 2) / (2 * Sigma ^ 2))
                Call DrawBasePixelAlfa(i, j, A, R, G, B)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Blends a soft segment. It walks the longer axis from 4*Sigma before the start to 4*Sigma
    ''' past the end, and at each step visits a 4*Sigma band across it around the line's position
    ''' there. Each pixel's alpha is a gaussian of its distance to the segment, so the ends come out
    ''' rounded. A zero-length segment draws nothing.
    ''' </summary>
    Public Sub DrawLineAntiAlias(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal Sigma As Double, ByVal R As Byte, ByVal G As Byte, ByVal B As Byte)
        Dim i0, i1, j0, j1, i, j As Double
        Dim di As Double, dj As Double, Dist As Double, Alfa As Double
        Dim DeltaX As Double = X1 - X0, DeltaY As Double = Y1 - Y0
        If DeltaX = 0 And DeltaY = 0 Then Exit Sub
        ' The divisor used below is nonzero on either branch: here |DeltaX| exceeds |DeltaY|, and
        ' otherwise |DeltaY| is at least |DeltaX| with the two not both zero.
        If (Math.Abs(DeltaX) > Math.Abs(DeltaY)) Then
            'horizontal line
            i0 = X0 : i1 = X1
            If i0 > i1 Then i0 = X1 : i1 = X0
            i0 = Math.Round(i0 - 4.0# * Sigma) : i1 = Math.Round(i1 + 4.0# * Sigma)
            If i0 < 0 Then i0 = 0
            If i1 > picW - 1 Then i1 = picW - 1
            For i = i0 To i1
                ' Row of the infinite line at column i; pixels beyond the segment ends get larger
                ' distances from DistanceToLine and so fade out.
                dj = Y0 + (CDbl(i) - X0) * DeltaY / DeltaX
                j0 = Math.Round(dj - 4.0# * Sigma) : j1 = Math.Round(dj + 4.0# * Sigma)
                If j0 < 0 Then j0 = 0
                If j1 > picH - 1 Then j1 = picH - 1
                For j = j0 To j1
                    Dist = DistanceToLine(X0, Y0, X1, Y1, i, j)
                    'use gaussian distribution
                    Alfa = 2.71828 ^ (-(Dist ^ 2) / (2 * Sigma ^ 2))
                    Call DrawBasePixelAlfa(CInt(i), CInt(j), Alfa, R, G, B)
                Next
            Next
        Else
            'vertical line
            j0 = Y0 : j1 = Y1
            If j0 > j1 Then j0 = Y1 : j1 = Y0
            j0 = Math.Round(j0 - 4.0# * Sigma) : j1 = Math.Round(j1 + 4.0# * Sigma)
            If j0 < 0 Then j0 = 0
            If j1 > picH - 1 Then j1 = picH - 1
            For j = j0 To j1
                di = X0 + (CDbl(j) - Y0) * DeltaX / DeltaY
                i0 = Math.Round(di - 4.0# * Sigma)
                i1 = Math.Round(di + 4.0# * Sigma)
                If i0 < 0 Then i0 = 0
                If i1 > picW - 1 Then i1 = picW - 1
                For i = i0 To i1
                    Dist = DistanceToLine(X0, Y0, X1, Y1, i, j)
                    'use gaussian distribution
                    Alfa = 2.71828 ^ (-(Dist ^ 2) / (2 * Sigma ^ 2))
                    Call DrawBasePixelAlfa(CInt(i), CInt(j), Alfa, R, G, B)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Distance from (X,Y) to the segment, not the infinite line: the projection fraction is
    ''' clamped to 0..1, so points past an end measure to that end. Example: segment (0,0) to (10,0)
    ''' and point (15,3) give fraction 1.5, clamped to 1, so the distance is measured from (10,0)
    ''' and is about 5.83. A zero-length segment returns 0.
    ''' </summary>
    Public Function DistanceToLine(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal X As Double, ByVal Y As Double) As Double
        Dim DDx, DDy, Dsq As Double, PrjFrac, dX, dY As Double
        DDx = X1 - X0 : DDy = Y1 - Y0
        Dsq = (DDx ^ 2 + DDy ^ 2)
        DistanceToLine = 0.0#
        If Dsq > 0.0# Then
            'projection fraction of line to point
            PrjFrac = DDx * (X - X0) + DDy * (Y - Y0)
            PrjFrac = PrjFrac / Dsq
            If PrjFrac < 0.0# Then PrjFrac = 0.0#
            If PrjFrac > 1.0# Then PrjFrac = 1.0#
            'projected point
            dX = X0 + PrjFrac * DDx : dY = Y0 + PrjFrac * DDy
            'distance from projected point to point
            DistanceToLine = Math.Sqrt(((dX - X) ^ 2 + (dY - Y) ^ 2))
        End If
    End Function

    ''' <summary>
    ''' Draws the shaft, then two barbs from the tip back to points three quarters along the shaft,
    ''' pushed sideways by the perpendicular (-dy,dx) scaled by Frac/3.5. Example: (0,0) to (100,0)
    ''' puts the barb ends at (75, 7.14) and (75, -7.14). R, G and B are converted to Byte when
    ''' passed on.
    ''' </summary>
    Public Sub DrawArrow(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double, ByVal Sigma As Double, ByVal R As Double, ByVal G As Double, ByVal B As Double)
        Dim dx As Double, dy As Double, px As Double, py As Double
        Dim Frac As Double = 0.25
        dx = X1 - X0 : dy = Y1 - Y0
        px = -dy : py = dx
        Call DrawLineAntiAlias(X0, Y0, X1, Y1, Sigma, R, G, B)
        Dim xa, ya As Double
        xa = X0 + (1.0# - Frac) * dx + Frac * px / 3.5
        ya = Y0 + (1.0# - Frac) * dy + Frac * py / 3.5
        Call DrawLineAntiAlias(X1, Y1, xa, ya, Sigma, R, G, B)
        xa = X0 + (1.0# - Frac) * dx - Frac * px / 3.5
        ya = Y0 + (1.0# - Frac) * dy - Frac * py / 3.5
        Call DrawLineAntiAlias(X1, Y1, xa, ya, Sigma, R, G, B)
    End Sub

#End Region


End Class
