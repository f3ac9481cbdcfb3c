' Handles the main form's FITS cube work: it loads a cube into ImageData(0), steps through its
' planes, and averages the planes' power spectra into an image. It also measures relative
' astrometry between a reference point and a target point, adjusts the photometry aperture, and
' opens the other tool forms. PlaneNum picks the plane, and DrawCubeImage copies that plane into
' ImageData(0) before drawing. SpeckleReductionToolStripMenuItem_Click fills PSM and
' PowerSpectrum, which DisplayPS then reads, so DisplayPS needs that step first. The two reference
' and target handlers set RefPos, TargPos, HaveRef and HaveTarg, and DisplayOffsets reads all four
' together with the plate match of the current image.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VBMath
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Drawing.Color
Imports System.Threading.Thread
Imports ValleRa

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the chosen file as the only image set (ImageNum 0, NumImages 1) and rejects it if it
    ''' cannot be read or has too few planes. It then resets the view to plane 0 at the image
    ''' midpoint with zoom 0, clears the overlay check boxes, reinitialises the plate-match form,
    ''' shows the cube controls, draws plane 0 with fresh levels and logs header fields through Put.
    ''' </summary>
    Private Sub OpenFITSCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFITSCubeToolStripMenuItem.Click

        ' The histogram window is closed before ImageData(0) is replaced by the new cube.
        fHistogram.Close()

        lblStatus.ForeColor = Color.Black

        OpenFileDialog1.Title = "Select the FITS Cube to open"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|All files|*.*"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then  ' Test result.
            Application.UseWaitCursor = True
            Dim FName As String = OpenFileDialog1.FileName ' Sets fName to the appropriate value
            ImageNum = 0
            ' Clears the matched flag so DisplayOffsets and the other matched-only paths stop
            ' using the transform left from the previous file.
            Extracted(ImageNum).IsMatched = False

            NumImages = 1
            Dim Opened As Boolean = ReadFITS(FName, ImageData(0), Nothing, True, 0)
            ImageData(0).FullFileName = FName
            Application.UseWaitCursor = False
            If Not Opened Then
                MsgBox("Could not open FITS Cube")
                Exit Sub
            End If
            ' N3 is the plane count; a file with fewer than 4 planes stops here after it has
            ' already been read into ImageData(0).
            If ImageData(0).N3 < 4 Then
                MsgBox("Number of planes is less than 4.")
                Exit Sub
            End If

            lblStatus.Text = ImageData(0).N1 & " X " & ImageData(0).N2 & " X " & ImageData(0).N3
            PlaneNum = 0
            lblImageNumber.Text = PlaneNum
            cmdLevels.Enabled = True

            'Set the initial display parameters
            Extracted(0).NumPlate = 0
            ' Centres the view on the image midpoint; for example N1 = 512 and N2 = 256 give Icen
            ' 256 and Jcen 128.
            Display.Icen = ImageData(ImageNum).N1 / 2
            Display.Jcen = ImageData(ImageNum).N2 / 2
            Display.Zoom = 0

            'clear various objects and controls
            chkExtracted.Checked = False
            chkMatched.Checked = False
            chkCatalog.Checked = False
            Panel1.Width = 0

            FullFileName(0) = FName
            PutFileName()

            'Initialize the plate solve form
            fPlateMatch.InitForm()
            fPlateMatch.PutStartingValues()

            ' Shows the previous/next buttons, the plane label and the lucky-imaging controls now
            ' that a cube is loaded.
            EnableCube(True)
            statusRA.Text = ""

            ' True makes plane 0 get its own histogram and auto levels; later plane steps pass
            ' False and keep these levels.
            DrawCubeImage(True)


            Put("FileName = " & ImageData(ImageNum).FileNameTCS)
            Put("RA, Dec = " & ImageData(ImageNum).RAStr & "  " & ImageData(ImageNum).DecStr)
            Put("RArad, Decrad = " & ImageData(ImageNum).RARad & "  " & ImageData(ImageNum).DecRad)
            Put("Date = " & ImageData(ImageNum).DateObsStr)
            Put("UT, JD, JulianEpoch = " & ImageData(ImageNum).UT & "  " & ImageData(ImageNum).JD & "  " & ImageData(ImageNum).JulianEpoch)
            Put("Exposure, Gain = " & ImageData(ImageNum).Exposure & "  " & ImageData(ImageNum).EGain)
            Put("SubRect = " & ImageData(ImageNum).SubRectStr)
            Put("RotAngle = " & ImageData(ImageNum).RotAngleTCS)
            Put("Target_TCS = " & ImageData(ImageNum).TargetTCSStr)
            Put("RAOffset, DecOffset = " & ImageData(ImageNum).RAOffsetTCSStr & "  " & ImageData(ImageNum).DecOffsetTCSStr)
            Put("ZD = " & ImageData(ImageNum).ZD)
            Put("FilterName = " & ImageData(ImageNum).FilterName)


        End If
    End Sub

    ''' <summary>
    ''' Steps back 1 plane, 10 with Shift, or 100 with Alt, and stops at plane 0. Alt is tested
    ''' last, so it wins when both keys are held. For example, PlaneNum 5 with Shift gives -5, which
    ''' is clamped to 0. The plane is redrawn without new levels, so contrast stays fixed while
    ''' browsing.
    ''' </summary>
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        Dim inc As Integer

        inc = 1
        If My.Computer.Keyboard.ShiftKeyDown Then inc = 10
        If My.Computer.Keyboard.AltKeyDown Then inc = 100

        PlaneNum -= inc
        If PlaneNum < 0 Then PlaneNum = 0
        lblImageNumber.Text = PlaneNum

        ' Lets the plane label repaint before the slower image draw.
        Application.DoEvents()
        DrawCubeImage(False)
    End Sub

    ''' <summary>
    ''' Mirrors cmdPrevious but clamps at the last plane N3 - 1; for example N3 = 100, PlaneNum 95
    ''' with Alt gives 195, which is clamped to 99.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim inc As Integer

        inc = 1
        If My.Computer.Keyboard.ShiftKeyDown Then inc = 10
        If My.Computer.Keyboard.AltKeyDown Then inc = 100

        PlaneNum += inc
        If PlaneNum >= ImageData(0).N3 Then PlaneNum = ImageData(0).N3 - 1
        lblImageNumber.Text = PlaneNum

        Application.DoEvents()
        DrawCubeImage(False)
    End Sub

    ''' <summary>
    ''' Averages the power spectra of up to the first 2000 planes. Each plane is placed into a
    ''' square of side 2^PSM, where GetM is given the larger of N1 and N2. The mean goes to the
    ''' global PowerSpectrum with its DC term zeroed, and DisplayPS(True) then shows it.
    ''' </summary>
    Private Sub SpeckleReductionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Re(1, 1) As Double
        Dim Im(1, 1) As Double
        Dim PS(1, 1) As Double

        ' Needs at least 3 planes in ImageData(0).
        If ImageData(0).N3 < 3 Then MsgBox("Please load an image cube") : Exit Sub

        Dim Np1, Np2, Npower As Integer

        Np1 = ImageData(0).N1
        Np2 = ImageData(0).N2

        Npower = Math.Max(Np1, Np2)
        PSM = GetM(Npower)
        ' The FFT side becomes 2^PSM. VB array bounds are inclusive, so the ReDim below gives
        ' Npower + 1 entries per side, while the loops only use indices 0 to Npower - 1.
        Npower = 2 ^ PSM

        ReDim PS(Npower, Npower), Re(Npower, Npower), PowerSpectrum(Npower, Npower)

        'Get data from each plane

        Dim Pix As Double
        Dim Started As Boolean

        ' Caps the work at 2000 planes; for example, a 5000-plane cube is averaged over its first
        ' 2000 only.
        For Ct As Integer = 0 To Math.Min(ImageData(0).N3, 2000) - 1

            ' When Started is True, the plane is copied into ImageData(0).Data with its min and
            ' max tracked and redrawn with auto levels as a live preview.
            If Started Then
                ImageData(0).DataMax = -1.0E+30
                ImageData(0).DataMin = 1.0E+30
                For J As Integer = 0 To Npower - 1
                    For I As Integer = 0 To Npower - 1
                        Pix = ImageData(0).DataMP(I, J, Ct)
                        ImageData(0).Data(I, J) = Pix
                        ImageData(0).DataMax = Math.Max(Pix, ImageData(0).DataMax)
                        ImageData(0).DataMin = Math.Min(ImageData(0).DataMin, Pix)
                    Next
                Next
                GetHistogramAuto(ImageData(0))
                SetAutoLevels(ImageData(0), 1, 20)
                DrawImage()
            End If
            lblImageNumber.Text = Ct
            Application.DoEvents()

            'Copy pixels into Re and Im zero padding as necessary
            For J As Integer = 0 To Np2 - 1
                For I As Integer = 0 To Np1 - 1
                    Re(I, J) = ImageData(0).DataMP(I, J, Ct)
                Next
            Next

            'Do the FFT
            ComplexLib.PowerSpectrum(PSM, Re, Im)

            'Accumulate the result
            For J As Integer = 0 To Npower - 1
                For I As Integer = 0 To Npower - 1
                    PS(I, J) += Im(I, J)
                Next
            Next

        Next


        'Find average
        For J As Integer = 0 To Npower - 1
            For I As Integer = 0 To Npower - 1
                PS(I, J) /= Math.Min(ImageData(0).N3, 2000)
            Next
        Next

        'Transfer to global variable
        For J As Integer = 0 To Npower - 1
            For I As Integer = 0 To Npower - 1
                PowerSpectrum(I, J) = PS(I, J)
            Next
        Next


        'Set DC value to zero
        PowerSpectrum(0, 0) = 0.0

        'Display results
        DisplayPS(True)


    End Sub

    ''' <summary>
    ''' Turns PowerSpectrum into a display image. It divides by the PSF where one is loaded, takes
    ''' square roots and moves the origin with ReOrder. It then smooths the central row and column,
    ''' reports the mean outside radius Sigma in lblStatus, applies a Gaussian taper when Sigma &gt;
    ''' 0, and writes the Magnitude result into ImageData(0).Data. It relies on PSM and
    ''' PowerSpectrum set by the speckle routine.
    ''' </summary>
    Private Sub DisplayPS(ByVal SetLevels As Boolean)

        Dim F(,) As Vect2
        Dim R As Double
        Dim Npower, XCenter As Integer
        Dim Pix, Xtemp, Sigma, Theta, Apix As Double
        Dim PS(1, 1) As Double

        'Set Cutoff Radius
        Sigma = 0.0

        'Redimension arrays
        Npower = 2 ^ PSM
        ReDim PS(Npower, Npower), F(Npower, Npower)

        'Transfer to FFT array
        For J As Integer = 0 To Npower - 1
            For I As Integer = 0 To Npower - 1
                F(I, J).X = PowerSpectrum(I, J)
                F(I, J).Y = 0.0
            Next
        Next

        ' The division is done only where the PSF value is positive; other pixels keep the raw
        ' power.
        If HavePSF Then
            For J As Integer = 0 To Npower - 1
                For I As Integer = 0 To Npower - 1
                    If ImPSF.Data(I, J) > 0 Then
                        F(I, J).X = PowerSpectrum(I, J) / ImPSF.Data(I, J)
                    End If
                Next
            Next
        End If


        'Take sqrt
        For J As Integer = 0 To Npower - 1
            For I As Integer = 0 To Npower - 1
                F(I, J).X = Sqrt(F(I, J).X)
            Next
        Next

        'Change origin
        ReOrder(PSM, F)

        'Do average over Airy disk
        XCenter = Npower / 2
        ' Each pixel on the row through XCenter is replaced by the mean of the pixels directly
        ' above and below it. The next loop does the same for the column using left and right
        ' neighbours. The centre pixel itself is left unchanged. With Npower = 256, XCenter is
        ' 128.
        For I As Integer = 1 To XCenter - 1
            F(XCenter + I, XCenter).X = (F(XCenter + I, XCenter + 1).X + F(XCenter + I, XCenter - 1).X) / 2
            F(XCenter - I, XCenter).X = (F(XCenter - I, XCenter + 1).X + F(XCenter - I, XCenter - 1).X) / 2
        Next
        For J As Integer = 1 To XCenter - 1
            F(XCenter, XCenter + J).X = (F(XCenter - 1, XCenter + J).X + F(XCenter + 1, XCenter + J).X) / 2
            F(XCenter, XCenter - J).X = (F(XCenter - 1, XCenter - J).X + F(XCenter + 1, XCenter - J).X) / 2
        Next

        'Determine average
        Theta = 0.0
        Xtemp = 0.0
        ' Averages F over pixels farther than Sigma from the centre. With Sigma = 0, only the
        ' exact centre (R = 0) is excluded; for example Npower = 4 counts 15 of 16 pixels,
        ' skipping (2,2).
        For I As Integer = 0 To Npower - 1
            For J As Integer = 0 To Npower - 1
                R = (I - Npower / 2) ^ 2 + (J - Npower / 2) ^ 2
                If Sqrt(R) > Sigma Then
                    Theta += 1
                    Xtemp += F(I, J).X
                End If
            Next
        Next
        ' Guards the division when no pixel lies outside Sigma.
        If Theta > 0.0 Then
            Xtemp /= Theta
        Else
            Xtemp = 0.0
        End If
        lblStatus.Text = Math.Round(Xtemp, 4)

        ' The Gaussian factor exp(-R / (2 Sigma^2)) is applied only when Sigma > 0, so with Sigma
        ' = 0 no pixel changes here.
        For I As Integer = 0 To Npower - 1
            For J As Integer = 0 To Npower - 1
                R = (I - Npower / 2) ^ 2 + (J - Npower / 2) ^ 2
                Apix = Math.Exp(-R / (2 * Sigma ^ 2))
                If Sigma > 0.0 Then F(I, J).X *= Apix
            Next
        Next
        ' F(0,0) is zeroed between two ReOrder calls, so the element cleared is the one at index
        ' (0,0) in the layout after the first call. Magnitude then writes PS.
        ReOrder(PSM, F)

        F(0, 0).X = 0.0
        ReOrder(PSM, F)
        Magnitude(PSM, F, PS)

        'Get data from each plane
        ImageData(0).DataMax = -1.0E+30
        ImageData(0).DataMin = 1.0E+30
        For J As Integer = 0 To Npower - 1
            For I As Integer = 0 To Npower - 1
                Pix = PS(I, J)
                ImageData(0).Data(I, J) = Pix
                ImageData(0).DataMax = Math.Max(Pix, ImageData(0).DataMax)
                ImageData(0).DataMin = Math.Min(ImageData(0).DataMin, Pix)
            Next
        Next


        GetHistogramAuto(ImageData(0))
        ' False keeps the current display levels and only rebuilds the histogram.
        If SetLevels Then SetAutoLevels(ImageData(0), 1, 20)
        DrawImage()

    End Sub

    Private Sub chkPowerSpectrum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawCubeImage(True)
    End Sub

    ''' <summary>
    ''' Copies plane PlaneNum into ImageData(0) and draws it. When SetLevels is True, it first
    ''' recomputes the histogram and auto levels with the same arguments used elsewhere (1, 20).
    ''' Opening a cube passes True; the previous/next buttons pass False.
    ''' </summary>
    Public Sub DrawCubeImage(ByVal SetLevels As Boolean)
        Dim PS(1, 1) As Double
        Dim Ima(1, 1) As Double

        'Copy current image plane into ImageData(0)
        CopyPlane(ImageData(0), PlaneNum)

        If SetLevels Then
            GetHistogramAuto(ImageData(0))
            SetAutoLevels(ImageData(0), 1, 20)
        End If
        DrawImage()

    End Sub

    Private Sub chkPSAve_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DisplayPS(True)
    End Sub

    Private Sub SpeckleReductionToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        fSpeckle.Show()
    End Sub

    Private Sub MultipleSpeckleProcessingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MultipleSpeckleProcessingToolStripMenuItem.Click
        fReduceMultiple.Show()
    End Sub

    ''' <summary>
    ''' Shows or hides cube navigation and lucky-imaging controls; hiding also blanks the plane
    ''' label.
    ''' </summary>
    Private Sub EnableCube(ByVal En As Boolean)

        cmdPrevious.Visible = En
        cmdNext.Visible = En
        lblImageNumber.Visible = En
        If Not En Then lblImageNumber.Text = ""

        cmdLucky.Visible = En
        LuckyImageProcessingToolStripMenuItem.Visible = En

    End Sub

    Private Sub EnablePlateSolve(ByVal En As Boolean)
        PlateSolveToolStripMenuItem.Enabled = En
        cmdPlateMatch.Enabled = En
    End Sub


    ''' <summary>
    ''' ImageNum &gt; -1 means an image is loaded; the form is shown first, then reinitialised with
    ''' starting values from that image.
    ''' </summary>
    Private Sub PlateSolveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlateSolveToolStripMenuItem.Click
        If ImageNum > -1 Then
            fPlateMatch.Show()
            fPlateMatch.InitForm()
            fPlateMatch.PutStartingValues()
        End If
    End Sub

    ''' <summary>
    ''' A right-button press on the RA status label reveals hidden menu items and controls; nothing
    ''' in this handler hides them again.
    ''' </summary>
    Private Sub statusRA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles statusRA.MouseDown

        'Make hidden controls visible
        If CType(e, Windows.Forms.MouseEventArgs).Button = MouseButtons.Right Then
            TestToolStripMenuItem.Visible = True
            TableToolStripMenuItem.Visible = True
            MemoryUsageToolStripMenuItem.Visible = True
            lblStatus.Visible = True
            cmdAtacama.Visible = True
            FocusRunImageAnalysisToolStripMenuItem.Visible = True
            SingleStarFocusRunToolStripMenuItem.Visible = True
            ToolStripMenuItem10.Visible = True
        End If


    End Sub

    Private Sub ApertureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApertureToolStripMenuItem.Click
        mConfig.Config.ApDiam += 1
        fPhotometry.txtApOb.Text = mConfig.Config.ApDiam
    End Sub

    ''' <summary>
    ''' Lowers the aperture diameter by 1 but not below 3; for example 3 becomes 2 and is put back
    ''' to 3.
    ''' </summary>
    Private Sub ApertureToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApertureToolStripMenuItem1.Click
        mConfig.Config.ApDiam -= 1
        If mConfig.Config.ApDiam < 3 Then mConfig.Config.ApDiam += 1
        fPhotometry.txtApOb.Text = mConfig.Config.ApDiam
    End Sub

    Private Sub ApertureToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApertureToolStripMenuItem2.Click
        mConfig.Config.ApDiam += 3
        fPhotometry.txtApOb.Text = mConfig.Config.ApDiam
    End Sub

    ''' <summary>
    ''' Lowers the diameter by 3 and undoes the step if it drops below 3; for example 5 becomes 2
    ''' and goes back to 5, while 6 becomes 3 and stays.
    ''' </summary>
    Private Sub ApertureToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApertureToolStripMenuItem3.Click
        mConfig.Config.ApDiam -= 3
        If mConfig.Config.ApDiam < 3 Then mConfig.Config.ApDiam += 3
        fPhotometry.txtApOb.Text = mConfig.Config.ApDiam
    End Sub

    ''' <summary>
    ''' Reorders Lucky in place by decreasing MaxVal with a comb sort: the gap starts at N \ 2
    ''' and shrinks by a factor of 1.3 until it reaches 0. For example, N = 21 gives gaps 10, 7, 5,
    ''' 3, 2, 1.
    ''' </summary>
    Public Shared Sub SortLucky(ByRef Lucky() As LuckyType, ByVal N As Integer)

        'Sorts Lucky in order of decreasing MaxVal

        Dim gap, I, J As Long
        Dim V As LuckyType

        gap = N \ 2
        Do Until gap = 0
            For I = gap To N - 1
                J = I - gap
                If Lucky(J).MaxVal < Lucky(I).MaxVal Then
                    V = Lucky(J)
                    Lucky(J) = Lucky(I)
                    Lucky(I) = V
                    If gap = 1 AndAlso J > 0 Then
                        I = J - 1
                    End If
                End If
            Next
            ' Int truncates, so a gap of 2 becomes 1 and a gap of 1 becomes 0, which ends the
            ' loop. N below 2 starts with gap 0 and sorts nothing.
            gap = Int(gap / 1.3)
        Loop
    End Sub


    Private Sub cmdLucky_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLucky.Click

        LuckyImaging()

    End Sub

    Private Sub LuckyImageProcessingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LuckyImageProcessingToolStripMenuItem.Click

        LuckyImaging()

    End Sub

    ''' <summary>
    ''' Opens the analysis form only when an image is loaded, then returns focus to picMain so keys
    ''' go to the image.
    ''' </summary>
    Private Sub cmdAtacama_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAtacama.Click

        If ImageNum >= 0 Then
            fAtacama.Show()
        Else
            MsgBox("Please load an image to analyze")
        End If
        picMain.Select()

    End Sub

    Private Sub chkOrientation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOrientation.CheckedChanged
        picMain.Select()
        DrawImage()
    End Sub

    ''' <summary>
    ''' Does nothing while SpeckleActive is set or with no image loaded. With photometry on, it
    ''' takes the centroid from the last Stats measurement; otherwise it converts the last
    ''' mouse-down screen point to image coordinates. It then marks the reference as set and
    ''' refreshes the offsets and the image.
    ''' </summary>
    Private Sub SetReferenceStarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetReferenceStarToolStripMenuItem.Click
        If SpeckleActive Then Exit Sub
        If ImageNum < 0 Then Exit Sub

        fRelativeAstrometry.Show()
        If chkPhotometry.Checked Then
            RefStats = Stats
            RefPos.X = RefStats.Xcen
            RefPos.Y = RefStats.Ycen
        Else
            ScreenToImageCoords(MousePosDown.X, MousePosDown.Y, RefPos.x, RefPos.y)
        End If
        HaveRef = True
        DisplayOffsets()
        DrawImage()
    End Sub

    ''' <summary>
    ''' Unlike the reference handler, this one still runs while SpeckleActive is set; only the
    ''' astrometry form is not shown then.
    ''' </summary>
    Private Sub SetTargetLocationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetTargetLocationToolStripMenuItem.Click
        If ImageNum < 0 Then Exit Sub
        If Not SpeckleActive Then fRelativeAstrometry.Show()

        If chkPhotometry.Checked Then
            TargStats = Stats
            TargPos.X = TargStats.Xcen
            TargPos.Y = TargStats.Ycen
        Else
            ScreenToImageCoords(MousePosDown.X, MousePosDown.Y, TargPos.x, TargPos.y)
        End If
        HaveTarg = True
        DisplayOffsets()
        DrawImage()

    End Sub

    ''' <summary>
    ''' Rebuilds the relative-astrometry form from scratch. It shows pixel coordinates for each
    ''' point that is set and J2000 RA/Dec through the plate transform when the image is matched, or
    ''' "N/A" when it is not. When both points are set, it also shows the pixel distance and angle,
    ''' plus the sky offset if the image is matched.
    ''' </summary>
    Public Sub DisplayOffsets()

        fRelativeAstrometry.RichTextBox1.Clear()

        'Compute and display relative astrometry
        Dim DeltaX, DeltaY, Dist, Radius, Theta, Scale, AngleS, DeltaS As Double
        Dim RAStr, DecStr, DeltaStr As String

        If HaveTarg Then
            If Extracted(ImageNum).IsMatched Then
                TransformPlateToJ2000(Extracted(ImageNum).Xform, TargPos.X, TargPos.Y, TargRA, TargDec)
                RAStr = RARadtoStrHrMinSec(TargRA, 3, False)
                DecStr = DecRadtoStrDegMinSec(TargDec, 2, False)
                fRelativeAstrometry.lblRATarg.Text = RAStr
                fRelativeAstrometry.lblDecTarg.Text = DecStr
                fRelativeAstrometry.RichTextBox1.Text &= vbCrLf & "J2000 Target Coords (RA | Dec): , " & RAStr & "  ,  " & DecStr


            Else
                fRelativeAstrometry.lblRATarg.Text = "N/A"
                fRelativeAstrometry.lblDecTarg.Text = "N/A"
            End If
            fRelativeAstrometry.lblXTarg.Text = Math.Round(TargPos.X, 2)
            fRelativeAstrometry.lblYTarg.Text = Math.Round(TargPos.Y, 2)

        End If

        If HaveRef Then
            If Extracted(ImageNum).IsMatched Then
                TransformPlateToJ2000(Extracted(ImageNum).Xform, RefPos.X, RefPos.Y, RefRA, RefDec)
                RAStr = RARadtoStrHrMinSec(RefRA, 3, False)
                DecStr = DecRadtoStrDegMinSec(RefDec, 2, False)
                fRelativeAstrometry.lblRARef.Text = RAStr
                fRelativeAstrometry.lblDecRef.Text = DecStr
                fRelativeAstrometry.RichTextBox1.Text &= vbCrLf & "J2000 Ref. Coords (RA | Dec): , " & RAStr & " , " & DecStr
            Else
                fRelativeAstrometry.lblRARef.Text = "N/A"
                fRelativeAstrometry.lblDecRef.Text = "N/A"
            End If
            fRelativeAstrometry.lblXRef.Text = Math.Round(RefPos.X, 2)
            fRelativeAstrometry.lblYRef.Text = Math.Round(RefPos.Y, 2)

        End If

        If HaveRef And HaveTarg Then
            DeltaX = TargPos.X - RefPos.X
            DeltaY = TargPos.Y - RefPos.Y
            Dist = Sqrt(DeltaX ^ 2 + DeltaY ^ 2)
            ' The angle is measured from image up (negative Y) toward +X. A target 10 px above the
            ' reference (DeltaX 0, DeltaY -10) gives 0°, 10 px to the right gives 90°, and 10 px
            ' below gives 180°.
            AngleS = Atan2(DeltaX, -DeltaY) * 180 / PI
            fRelativeAstrometry.lblDistAngleImage.Text = Math.Round(Dist, 2) & " px > " & Math.Round(AngleS, 2) & Chr(176)

            If Extracted(ImageNum).IsMatched Then
                Theta = Extracted(ImageNum).Xform.Theta * 180 / PI
                Scale = Extracted(ImageNum).Xform.Scale
                'computed angle to east
                If Extracted(ImageNum).Xform.Beta > 0.0 Then
                    'image is not mirrored
                    DeltaS = -(Theta + AngleS)
                Else
                    DeltaS = (AngleS + Theta + 540.0) Mod 360.0
                End If
                If DeltaS < 0.0 Then DeltaS += 360.0

                ' 206264.806... is arcseconds per radian, so Dist / Scale is in radians. For
                ' example, Dist 10 with Scale 2062648 gives 1". Values above 1000" are shown in
                ' arcminutes, so 1200" becomes 20'.
                Radius = 206264.80624709636 * Dist / Scale 'radius in arcseconds
                DeltaStr = Math.Round(Radius, 2) & """"
                If Radius > 1000.0 Then
                    Radius /= 60.0
                    DeltaStr = Math.Round(Radius, 3) & "'"
                End If

                fRelativeAstrometry.lblSkyOffset.Text = DeltaStr & " > " & Math.Round(DeltaS, 2) & Chr(176)
                fRelativeAstrometry.RichTextBox1.Text &= vbCrLf & "Sky Offset (arcseconds | degrees), " & Math.Round(Radius, 3) & " , " & Math.Round(DeltaS, 2)
            End If
        End If

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        fAbout.Show()
    End Sub

    ''' <summary>
    ''' Passes the eight matching limits from mConfig.Config to SetParms in this fixed argument
    ''' order.
    ''' </summary>
    Public Sub SetMatchLibParms()
        'Set the paramters used in MatchLib
        SetParms(mConfig.Config.MaxStars, mConfig.Config.MinSNR, mConfig.Config.MaxError, mConfig.Config.MinStarSize, mConfig.Config.MaxMatchTime, mConfig.Config.Saturation, mConfig.Config.Epoch, mConfig.Config.CatalogDepth)
    End Sub

    Private Sub AbAnaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        fAberrationAnalysis.Show()
    End Sub

    ''' <summary>
    ''' The aberration analysis is centred on the last mouse-down point, converted to image
    ''' coordinates.
    ''' </summary>
    Private Sub AberrationAnalysisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AberrationAnalysisToolStripMenuItem.Click
        Dim ICen, JCen As Double
        ScreenToImageCoords(MousePosDown.X, MousePosDown.Y, ICen, JCen)
        fAberrationAnalysis.SelectImage(ICen, JCen)
    End Sub

    ''' <summary>
    ''' Opens or closes the photometry form to follow the check box. The form uses its full height
    ''' only when fSpeckle is open and in the Normal window state, and the short height otherwise.
    ''' </summary>
    Private Sub chkPhotometry_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkPhotometry.MouseClick
        picMain.Select()
        If chkPhotometry.Checked Then
            fPhotometry.Show()
        Else
            fPhotometry.Close()
        End If

        If Application.OpenForms.OfType(Of fSpeckle)().Any And fSpeckle.WindowState = FormWindowState.Normal Then
            fPhotometry.Height = PhotometryFull
        Else
            fPhotometry.Height = PhotometryShort
        End If
    End Sub

    ''' <summary>
    ''' Opens deconvolution only when ImageNum points to one of the NumImages loaded images.
    ''' </summary>
    Private Sub DeconvolutionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeconvolutionToolStripMenuItem.Click

        If NumImages > 0 And ImageNum > -1 And ImageNum < NumImages Then fDeconvolution.Show()

    End Sub

    ''' <summary>
    ''' IsLoaded becomes True once the main form has first been shown.
    ''' </summary>
    Private Sub fMain_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        IsLoaded = True
    End Sub


    Private Sub MakeAFITSCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeAFITSCubeToolStripMenuItem.Click
        fMakeFITSCube.Show()
    End Sub

    Private Sub BispectrumAnalysisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        fBispectrum.Show()
    End Sub

    Private Sub MakeMasterDarkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeMasterDarkToolStripMenuItem.Click
        fMasterDark.Show()
    End Sub

    Private Sub CropImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CropImageToolStripMenuItem.Click
        If NumImages > 0 And ImageNum > -1 And ImageNum < NumImages Then fCrop.Show()
    End Sub

    Private Sub MakeMasterFlatToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MakeMasterFlatToolStripMenuItem.Click
        fCalibrateCube.Show()
    End Sub

    ''' <summary>
    ''' Closing and then showing the form means AnalyzeFocusRun runs on a freshly reopened form.
    ''' </summary>
    Private Sub SingleStarFocusRunToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SingleStarFocusRunToolStripMenuItem.Click
        fSingleStarFRAnalysis.Close()
        fSingleStarFRAnalysis.Show()
        fSingleStarFRAnalysis.AnalyzeFocusRun()
    End Sub

    Private Sub chkExtracted_CheckedChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles chkExtracted.MouseClick

    End Sub

    Private Sub cmdLevels_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdLevels.MouseClick

    End Sub

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdOpen.MouseClick

    End Sub

    Private Sub cmdPlateMatch_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPlateMatch.MouseClick

    End Sub

    Private Sub CalibrateImagesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateImagesToolStripMenuItem.Click
        fCalImages.Show()
    End Sub

    Private Sub SpecialToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpecialToolStripMenuItem.Click
        ' Uses the same loaded-image range check as the deconvolution and crop handlers.
        If NumImages > 0 And ImageNum > -1 And ImageNum < NumImages Then fBackgroundNorm.Show()
    End Sub
End Class
