' Calibrates a batch of astronomical images against one dark frame and one flat field, then writes
' each result as a FITS file. The click and check handlers collect the dark, the flat, up to 200
' image names and an optional output folder into form fields. Each handler re-runs the same
' readiness test on that shared state to enable Continue. cmdContinue_Click loads the dark and
' flat once and normalizes the flat. For each image it then runs dark subtraction, flat division,
' optional background normalization, cold and hot pixel filters, and a 32-bit float FITS write.
Imports ValleRa
Imports ValleRa.ImageLib
Imports ValleRa.GenLib
Imports ValleRa.StringLib
Imports System.Math

Public Class fCalImages
    ''' <summary>
    ''' Empty until a dialog returns OK, and the readiness test treats an empty name as not chosen.
    ''' </summary>
    Dim RefFileName, FlatFileName As String                  'Dark frame and flat field file names
    Dim NumFiles As Integer                             'Number of files to be calibrated
    ''' <summary>
    ''' Declared with upper bound 200, giving slots 0 to 200; only indices 0 to 199 are filled.
    ''' </summary>
    Dim ImageFileName(200) As String                    'Names of the individual image files
    ''' <summary>
    ''' Used only when chkNewFolder is checked, and then it must be non-empty before Continue can be
    ''' enabled.
    ''' </summary>
    Dim TargetFolder As String
    Dim Suffix As String

    Private Sub cmdRefIm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefIm.Click
        Dim OK As Boolean

        OpenFileDialog1.Title = "Select the dark frame"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|All files|*.*"
        ' The filter index is 1-based, so 3 opens the dialog on "All files".
        OpenFileDialog1.FilterIndex = 3


        If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            RefFileName = OpenFileDialog1.FileName
            lblRefIm.Text = TrimDelimited(RefFileName, "\", 80)
        End If
        ' Continue is enabled only when the dark, flat and at least one image are set, and either
        ' the new-folder option is off or a folder has been picked. With all three set but the box
        ' checked and no folder yet, Continue stays disabled. The same test runs in every handler
        ' that changes one of these inputs.
        OK = False
        If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
            OK = True
        End If
        If (RefFileName <> "" And FlatFileName <> "" And NumFiles > 0 And OK = True) Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub cmdGetFlat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetFlat.Click
        Dim OK As Boolean

        OpenFileDialog1.Title = "Select the flat field image"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|All files|*.*"
        OpenFileDialog1.FilterIndex = 3


        If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            FlatFileName = OpenFileDialog1.FileName
            lblFlat.Text = TrimDelimited(FlatFileName, "\", 80)
        End If
        OK = False
        If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
            OK = True
        End If
        If (RefFileName <> "" And FlatFileName <> "" And NumFiles > 0 And OK = True) Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click
        Dim Filename As String
        Dim OK As Boolean

        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.Title = "Select the image files to be dark subtracted"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|All files|*.*"
        OpenFileDialog1.FilterIndex = 3


        If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then

            ' A new selection replaces the earlier list rather than adding to it.
            NumFiles = 0

            For Each Filename In OpenFileDialog1.FileNames
                ' Every selected name is counted, but only the first 200 are stored. With 250
                ' files, NumFiles reaches 250 while indices 0 to 199 hold names, and the clamp
                ' below brings the count back to 200.
                If NumFiles < 200 Then
                    ImageFileName(NumFiles) = Filename
                End If
                NumFiles += 1
            Next

            If NumFiles > 200 Then
                MsgBox("More than 200 files were selected. The first 200 will be processed.")
                NumFiles = 200
            End If

            lblNum.Text = NumFiles

            OK = False
            If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
                OK = True
            End If
            If (RefFileName <> "" And FlatFileName <> "" And NumFiles > 0 And OK = True) Then
                cmdContinue.Enabled = True
            Else
                cmdContinue.Enabled = False
            End If
        End If
    End Sub

    Private Sub chkNewFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewFolder.CheckedChanged
        Dim OK As Boolean

        ' The folder label and browse link are usable only while output to a separate folder is
        ' requested.
        If chkNewFolder.Checked Then
            lblFolder.Enabled = True
            lblBrowse.Enabled = True
        Else
            lblFolder.Enabled = False
            lblBrowse.Enabled = False
        End If

        OK = False

        If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
            OK = True
        End If
        If (RefFileName <> "" And FlatFileName <> "" And NumFiles > 0 And OK = True) Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If

    End Sub


    Private Sub lblBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBrowse.Click
        Dim OK As Boolean

        ' A save dialog is used as a folder picker: the placeholder file name is discarded and
        ' only the directory part of the chosen path is kept.
        SaveFileDialog1.FileName = "Select Folder"
        SaveFileDialog1.AddExtension = False
        SaveFileDialog1.Filter = ""
        SaveFileDialog1.Title = "Please select location to save dark subtracted images"
        If (SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            TargetFolder = GenLib.GetDirectory(SaveFileDialog1.FileName)
            lblFolder.Text = StringLib.TrimDelimited(TargetFolder, "\", 80)
        End If


        OK = False
        If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
            OK = True
        End If
        If (RefFileName <> "" And FlatFileName <> "" And NumFiles > 0 And OK = True) Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If

    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click

        Dim IMRef, IMTemp, FlatIm, BGIm As ImageType                           'Image buffers
        Dim RootFileName As ImageType                              'Dark frame
        Dim ImFilename, Extension, TargetFileName As String             'Individual input and output filenames

        Dim i, RefNumOfPlanes, NumOfPlanes As Integer
        Dim OK As Boolean
        Dim radius As Double

        ' The suffix is read when processing starts, so edits made after earlier runs take effect
        ' on the next run.
        Suffix = txtSuffix.Text
        If Suffix = "" Then Suffix = "_C"

        lblStatus.Text = "Opening Dark Frame "
        lblStatus.ForeColor = Color.DarkRed
        ' Lets the status label repaint, since all processing runs on the UI thread.
        Application.DoEvents()
        OK = OpenAnyImageType(RefFileName, RootFileName)
        RefNumOfPlanes = RootFileName.N3
        ' A two-axis image is treated as a single plane so its plane count can be compared with
        ' those of the input images.
        If RootFileName.NAxis < 3 Then RefNumOfPlanes = 1
        If OK = False Then
            MsgBox("Unable to open the dark frame")
            Exit Sub
        End If

        lblStatus.Text = "Opening Flat "
        lblStatus.ForeColor = Color.DarkRed
        Application.DoEvents()
        OK = OpenAnyImageType(FlatFileName, FlatIm)
        NumOfPlanes = FlatIm.NAxis
        If OK = False Then
            MsgBox("Unable to open the flat")
            Exit Sub
        End If

        ' The dark and flat are compared by width and height only; the plane count of each image
        ' is checked against the dark inside the loop.
        If RootFileName.N1 <> FlatIm.N1 Or RootFileName.N2 <> FlatIm.N2 Then
            MsgBox("Dark and Flat do not have the same dimensions")
            Exit Sub
        End If
        ' The radius is validated before any image is processed, so a non-numeric value stops the
        ' run before any file is written.
        If chkNormalizeBG.Checked Then
            If Not IsNumeric(txtRadius.Text) Then
                MsgBox("Filter Radius is non-numeric")
                Exit Sub
            End If
            radius = CDbl(txtRadius.Text)
        End If


        ' The flat is normalized once and reused unchanged for every image in the batch.
        FlatNormalize(FlatIm)

        ' Any failure leaves through Exit Sub, so files already written for earlier images remain
        ' and later images are skipped.
        For i = 0 To NumFiles - 1

            'Define the file name of the image to be calibrated
            ImFilename = ImageFileName(i)

            lblStatus.Text = "Opening Image " & CStr(i + 1) & " of " & CStr(NumFiles)
            lblStatus.ForeColor = Color.DarkRed
            Application.DoEvents()

            'Read the input image
            OK = OpenAnyImageType(ImFilename, IMTemp)
            NumOfPlanes = IMTemp.N3
            If IMTemp.NAxis < 3 Then NumOfPlanes = 1
            If OK = False Then
                MsgBox("Unable to open image: " & ImFilename)
                Exit Sub
            End If

            ' Each image must match the dark in width, height and plane count. For example, a
            ' three-plane 1024x768 image against a single-plane dark of the same size stops the
            ' run.
            If IMTemp.N1 <> RootFileName.N1 Or IMTemp.N2 <> RootFileName.N2 Or NumOfPlanes <> RefNumOfPlanes Then
                MsgBox("Dark is not the same size as image: " & ImFilename)
                Exit Sub
            End If

            'Form the output file name, this is simply the file name followed by Suffix
            Extension = GetExtension(ImFilename)
            ' For example, M31.jpg with an empty suffix box becomes M31_C.fit. The output is
            ' always given a .fit extension whatever the input format was.
            TargetFileName = GetFileNameNoExtension(ImFilename) & Suffix & ".fit"
            If chkNewFolder.Checked = True Then
                'Write to a new Target Folder
                TargetFileName = TargetFolder & "\" & TargetFileName
            Else
                'Write to same folder as original
                TargetFileName = GenLib.GetDirectory(ImFilename) & "\" & TargetFileName
            End If

            lblStatus.Text = "Dark Subtracting Image " & CStr(i + 1)
            lblStatus.ForeColor = Color.DarkRed
            Application.DoEvents()
            ' The dark is subtracted before the flat division, the usual calibration order for
            ' these two frames.
            OK = DarkSubtract(IMTemp, RootFileName)

            lblStatus.Text = "Flat Fielding Image " & CStr(i + 1)
            lblStatus.ForeColor = Color.DarkRed
            Application.DoEvents()
            OK = FlatDivide(IMTemp, FlatIm)

            If OK = False Then
                MsgBox("Can't divide by the flat")
                Exit Sub
            End If

            If chkNormalizeBG.Checked = True Then
                lblStatus.Text = "Normalizing Background " & CStr(i + 1)
                lblStatus.ForeColor = Color.DarkRed
                Application.DoEvents()
                ' The filter writes its result into TempIm, which then replaces IMTemp. The radius
                ' is rounded by CInt, which rounds halves to even, so 12.5 becomes 12.
                Dim TempIm As ImageType
                TempIm = IMTemp
                LargeMedianFilter(IMTemp, TempIm, CInt(radius), 50, True)
                IMTemp = TempIm
            End If

            ' The cold pixel filter runs before the hot pixel filter, and each one works on the
            ' output of the previous step.
            If chkColdPixelFilter.Checked = True Then
                lblStatus.Text = "Cold Pixel Filter " & CStr(i + 1)
                lblStatus.ForeColor = Color.DarkRed
                Application.DoEvents()
                IMTemp = ColdPixelFilter(IMTemp)
            End If

            If chkHotPixelFilter.Checked = True Then
                lblStatus.Text = "Hot Pixel Filter " & CStr(i + 1)
                lblStatus.ForeColor = Color.DarkRed
                Application.DoEvents()
                IMTemp = HotPixelFilter(IMTemp, 3)
            End If


            If OK = True Then
                ' In the FITS standard, BITPIX -32 means 32-bit IEEE floating point, so the
                ' calibrated values are saved without integer truncation.
                IMTemp.BitsPerPix = -32
                WriteFITS(IMTemp, TargetFileName, False)
            End If
        Next

        ' The green "Ready" status is set only after every image has gone through the loop.
        lblStatus.Text = "Ready... "
        lblStatus.ForeColor = Color.DarkGreen

    End Sub

    Public Sub New()

        ' This call is required by the Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.Owner = fMain
        ' The group box state is synced with the checkbox's designer default, so the radius
        ' controls start out consistent with it.
        Me.TopLevel = True
        If chkNormalizeBG.Checked = False Then
            GBNormalize.Enabled = False
        Else
            GBNormalize.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enables the background-normalization settings only while that option is checked.
    ''' </summary>
    Private Sub chkNormalizeBG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNormalizeBG.CheckedChanged
        If chkNormalizeBG.Checked = False Then
            GBNormalize.Enabled = False
        Else
            GBNormalize.Enabled = True
        End If

    End Sub
End Class
