' Flat-fields a batch of FITS images in one of two ways: by dividing each image by a flat read
' from disk, or by building a flat for each image from a polynomial surface fitted to its own
' median-filtered background. The file and folder pickers store their choices in the form's
' fields. Each change calls CheckConditions, which enables Continue only when an image list
' exists, a flat is picked if one is needed, and a folder is chosen if a new one is requested.
' Results from the disk flat are written to files with the suffix appended; results from the
' fitted flat go to slot 0 of the main form's display.
Imports ValleRa.ImageLib, ValleRa.GenLib, ValleRa.StringLib, ValleRa.MathLib
Public Class fFlat
    Private FlatFileName As String
    ''' <summary>
    ''' Number of valid entries in ImageFileName; it stays zero until images are picked, which keeps
    ''' Continue disabled.
    ''' </summary>
    Private NumFiles As Integer
    ''' <summary>
    ''' Only indices 0 to 199 are ever filled, because cmdSelectImages_Click stops storing at 200
    ''' paths.
    ''' </summary>
    Private ImageFileName(200) As String
    Private TargetFolder As String
    ''' <summary>
    ''' Read from txtSuffix only when Continue is clicked, then placed between the base name and the
    ''' extension of each output file.
    ''' </summary>
    Private Suffix As String


    Private Sub rbCreate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCreate.CheckedChanged

        EnableFields()

    End Sub

    ''' <summary>
    ''' Reference-flat controls follow rbExisting, the polynomial order controls follow its
    ''' opposite, and the folder picker follows chkNewFolder; CheckConditions runs last because
    ''' switching either option changes which inputs are required.
    ''' </summary>
    Private Sub EnableFields()

        lblRefIm.Enabled = rbExisting.Checked
        cmdRefIm.Enabled = rbExisting.Checked

        lblOrder.Enabled = Not rbExisting.Checked
        txtOrder.Enabled = Not rbExisting.Checked

        gbFlat.Enabled = rbExisting.Checked

        lblFolder.Enabled = chkNewFolder.Checked
        cmdBrowse.Enabled = chkNewFolder.Checked

        CheckConditions()

    End Sub

    Private Sub CheckConditions()

        Dim OK As Boolean

        OK = True

        ' For example, with rbExisting checked and images selected but no flat picked,
        ' FlatFileName is still empty, so Continue stays disabled; in create mode no flat file is
        ' needed.
        If rbExisting.Checked And FlatFileName = "" Then OK = False
        If NumFiles <= 0 Then OK = False
        If chkNewFolder.Checked And TargetFolder = "" Then OK = False

        If OK Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If

    End Sub

    Private Sub chkNewFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewFolder.CheckedChanged

        EnableFields()

    End Sub

    Private Sub cmdRefIm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefIm.Click

        OpenFileDialog1.Title = "Select the flat"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"

        ' Cancelling keeps the previous flat, but CheckConditions still runs so the button matches
        ' the current state.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FlatFileName = OpenFileDialog1.FileName
            lblRefIm.Text = ValleRa.StringLib.TrimDelimited(FlatFileName, "\", 80)
        End If

        CheckConditions()

    End Sub

    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click

        OpenFileDialog2.Multiselect = True
        OpenFileDialog2.Title = "Select the image files to be dark subtracted"
        OpenFileDialog2.Filter = "FIT files|*.fit; *.fits; *.fts"

        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' The count keeps rising past 200 so an oversized selection can be detected: with 250
            ' files picked, the first 200 are stored, the count reaches 250, the warning is shown,
            ' and the count is cut back to 200.
            NumFiles = 0
            For Each file As String In OpenFileDialog2.FileNames
                If NumFiles < 200 Then
                    ImageFileName(NumFiles) = file
                End If
                NumFiles += 1
            Next

            If NumFiles > 200 Then
                MsgBox("More than 200 files were selected. The first 200 will be processed.")
                NumFiles = 200
            End If

            lblNum.Text = NumFiles
            CheckConditions()

        End If

    End Sub

    Private Sub lblBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        ' A save dialog serves as a folder picker: the user opens a folder and accepts the
        ' placeholder name, and only the directory part of the returned path is kept.
        SaveFileDialog1.FileName = "Select Folder"
        SaveFileDialog1.AddExtension = False
        SaveFileDialog1.Filter = ""
        SaveFileDialog1.Title = "Please select location to save dark subtracted images"

        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            TargetFolder = GetDirectory(SaveFileDialog1.FileName)
            lblFolder.Text = TrimDelimited(TargetFolder, "\", 80)

        End If

        CheckConditions()

    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click

        Dim OutName, Ext, ShortName As String
        Dim i, NumTerms, SideLength, Px, Py As Integer
        Dim ImOriginal As New ImageType
        Dim ImFlat As New ImageType
        Dim ImMedian As New ImageType
        Dim Xcol(), Ycol(), Flux(), Coef(), x1, Y1 As Double
        Dim img As PictureBox

        ' Read once per run, so editing the suffix mid-batch has no effect.
        Suffix = txtSuffix.Text

        If rbCreate.Checked Then

            ReDim Xcol(3000)
            ReDim Ycol(3000)
            ReDim Flux(3000)
            ReDim Coef(100)

            ' The order is passed to BiPolyNumTerms to size the fit; for example, "abc" becomes 3
            ' and "9" is clamped to 7.
            If IsNumeric(txtOrder.Text) Then
                SideLength = CInt(txtOrder.Text)
            Else
                MsgBox("The specified ploynomial order is non-numeric. Setting Order = 3.")
                SideLength = 3
            End If

            If SideLength > 7 Then
                MsgBox("Polynomial order is too large. Setting Order = 7.")
                SideLength = 7
            End If

            NumTerms = BiPolyNumTerms(SideLength)
            fMain.Put("Order, NumTerms = " & SideLength & "  " & NumTerms)

            For i = 0 To NumFiles - 1

                fMain.Put("")

                fMain.Put("File " & i)

                lblStatus.Text = "Opening image " & i + 1 & "..."
                lblStatus.ForeColor = Color.DarkRed
                System.Windows.Forms.Application.DoEvents()

                img = Nothing
                ' Any file that fails to open ends the whole batch, leaving later files
                ' unprocessed.
                If Not ReadFITS(ImageFileName(i), ImOriginal, img, True, 0) Then
                    MsgBox("Can't open " & ImageFileName(i))
                    Exit Sub
                End If
                ' A new array is allocated for every image, so images of different sizes each get
                ' a matching flat.
                ImFlat.Data = (New Single(ImOriginal.N1 - 1, ImOriginal.N2 - 1) {})
                ImFlat.N1 = ImOriginal.N1
                ImFlat.N2 = ImOriginal.N2

                'Do a ten order of magnitude filter to remove these large gradients from
                ' the flat fielding calculation

                lblStatus.Text = "Image " & i + 1 & " large median filter..."
                lblStatus.ForeColor = Color.DarkRed
                System.Windows.Forms.Application.DoEvents()
                ' The background samples below are read from ImMedian rather than from the raw
                ' pixels, so the fit sees filtered values.
                LargeMedianFilter(ImOriginal, ImMedian, 16, 50.0, False)

                For x = 0 To 20
                    For y = 0 To 20
                        fMain.Put(x & "  " & y & "    " & ImOriginal.Data(x, y) & "    " & ImMedian.Data(x, y))
                    Next
                Next

                'Turn image into an array for curve fitting

                Px = ImOriginal.N1
                Py = ImOriginal.N2

                ' The sampling grid skips a 2% border and takes about 50 steps per axis; for Px =
                ' 1000, x0 = 20, Xn = 980 and dX = ceil(960 / 50) = 20, giving 49 columns, and 49
                ' × 49 = 2401 samples, which fits in the 3001-slot arrays.
                Dim x0 As Integer = CInt(Math.Ceiling(Px * 0.02))
                Dim Xn As Integer = Px - x0
                Dim dX As Integer = CInt(Math.Ceiling((Xn - x0) / 50))
                Dim Y0 As Integer = CInt(Math.Ceiling(Py * 0.02))
                Dim Ym As Integer = Py - Y0
                Dim dY As Integer = CInt(Math.Ceiling((Ym - Y0) / 50))
                fMain.Put("Px, Py = " & Px & Py)
                fMain.Put("X0, X1, dX = " & x0 & "  " & Xn & "  " & dX)
                fMain.Put("Y0, Y1, dY = " & Y0 & "  " & Ym & "  " & dY)

                lblStatus.Text = "Image " & i + 1 & " background polynomial fit..."
                lblStatus.ForeColor = Color.DarkRed
                System.Windows.Forms.Application.DoEvents()
                Dim n As Integer = 0
                For xx = x0 To Xn Step dX
                    For yy = Y0 To Ym Step dY
                        ' Coordinates are divided by the image size so they fall between 0 and 1;
                        ' the surface is later evaluated with the same scaling, so the
                        ' coefficients apply directly.
                        Xcol(n) = xx / Px  'Note put in "normalized" coordinates    
                        Ycol(n) = yy / Py
                        Flux(n) = ImMedian.Data(xx, yy)
                        fMain.Put("n, Zc(n) = " & n & "  " & Flux(n))
                        n = n + 1
                    Next
                Next

                Dim NumPoints As Integer = n
                fMain.Put("NumPoints = " & NumPoints)
                ' Coef is filled from the first NumPoints samples and then used unchanged for
                ' every pixel of this image.
                BiPolyFit(Xcol, Ycol, Flux, NumPoints, Coef, NumTerms)

                For j = 0 To NumTerms
                    fMain.Put(j & "   " & Math.Round(Coef(j), 5))
                Next

                'Now, actually calculate the flat

                For xx = 0 To Px - 1
                    x1 = xx / Px
                    For yy = 0 To Py - 1
                        Y1 = yy / Py
                        ImFlat.Data(xx, yy) = BipolySurface(Coef, NumTerms, x1, Y1)
                    Next
                    lblStatus.Text = "Image " & i + 1 & " making the flat " & xx & " / " & Px

                    lblStatus.ForeColor = Color.DarkRed
                    System.Windows.Forms.Application.DoEvents()
                Next

                'Now, flat fiedl the original image

                lblStatus.Text = "Image " & i + 1 & " applying the flat..."
                lblStatus.ForeColor = Color.DarkRed
                System.Windows.Forms.Application.DoEvents()
                ' The flat is normalized before the division, so that dividing rescales the image
                ' relative to the flat's level instead of by raw surface values.
                FlatNormalize(ImFlat)

                If Not FlatDivide(ImOriginal, ImFlat) Then
                    MsgBox("Flat is not OK")
                End If

                ' Every file in turn overwrites display slot 0, so at the end the display shows
                ' the last processed image.
                fMain.ImageNum = 0
                fMain.ImageData(0) = ImOriginal

                mDisplay.DrawImage()

            Next i

            lblStatus.Text = "Ready..."
            lblStatus.ForeColor = Color.DarkGreen

        Else

            ' The disk flat is read and normalized only once, before the loop, and the same
            ' normalized flat is reused for every image.
            lblStatus.Text = "Opening flat "
            lblStatus.ForeColor = Color.DarkRed
            System.Windows.Forms.Application.DoEvents()
            img = Nothing
            If Not ReadFITS(FlatFileName, ImFlat, img, True, 0) Then
                MsgBox("Can't open the flat")
                Exit Sub
            End If
            FlatNormalize(ImFlat)

            For i = 0 To NumFiles - 1

                lblStatus.Text = "Opening image " & i + 1 & "..."
                lblStatus.ForeColor = Color.DarkRed
                System.Windows.Forms.Application.DoEvents()
                img = Nothing
                If Not ReadFITS(ImageFileName(i), ImOriginal, img, True, 0) Then
                    MsgBox("Can't open " & ImageFileName(i))
                    Exit Sub
                End If

                ' The division works pixel by pixel, so any image whose dimensions differ from the
                ' flat's stops the batch.
                If ImOriginal.N1 <> ImFlat.N1 Or ImOriginal.N2 <> ImFlat.N2 Then
                    MsgBox("Flat is not the same size as image: " & ImageFileName(i))
                    Exit Sub
                End If

                lblStatus.Text = "Flat Fielding Image " & i + 1
                lblStatus.ForeColor = Color.DarkRed
                System.Windows.Forms.Application.DoEvents()

                If Not FlatDivide(ImOriginal, ImFlat) Then
                    MsgBox("Can't divide by the flat")
                    Exit Sub
                End If


                ' The output name is the input's base name, then the suffix, then the original
                ' extension, placed either in the chosen folder or next to the source file.
                ShortName = ImageFileName(i)
                Ext = GetExtension(ShortName)
                OutName = GetFileNameNoExtension(ShortName) & Suffix & Ext

                If chkNewFolder.Checked Then
                    OutName = TargetFolder & "\" & OutName
                Else
                    OutName = GetDirectory(ShortName) & "\" & OutName
                End If

                ' The FITS BITPIX value -32 marks 32-bit floating-point pixels, which keeps the
                ' fractional values produced by the division.
                ImOriginal.BitsPerPix = -32

                lblStatus.Text = "Writing Image File " & i + 1
                lblStatus.ForeColor = Color.DarkRed
                System.Windows.Forms.Application.DoEvents()
                WriteFITS(ImOriginal, OutName, False)

            Next i

            lblStatus.Text = "Ready..."
            lblStatus.ForeColor = Color.DarkGreen
            System.Windows.Forms.Application.DoEvents()

        End If

    End Sub

    ''' <summary>
    ''' Setting Owner to the main form ties this dialog to that window, and removing the minimize
    ''' and maximize boxes keeps the form at a fixed size.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
    End Sub

End Class
