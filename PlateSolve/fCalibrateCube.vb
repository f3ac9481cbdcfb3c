' Applies dark subtraction, flat-field division or both to a batch of FITS cubes. Each calibrated
' cube is written to a new file named with a suffix. The selection handlers fill the file list,
' the dark and flat paths and the target folder, and each of them calls EnableProcess to decide
' whether Process may run. cmdProcess_Click reads the dark and flat once, then for each cube reads
' it, checks it, calibrates it with ProcessCube and writes it. The KillProcess flag is set by
' Cancel and polled throughout, and repeated DoEvents calls let that click and the library's
' progress events reach the form during the long loops.
Imports System.IO
Imports ValleRa.ImageLib
Imports ValleRa.StringLib
Imports ValleRa.GenLib

Public Class fCalibrateCube

    Private NumFiles As Integer
    ''' <summary>
    ''' Holds indices 0 to 5000, but only the first 5000 are filled; NumFiles says how many are
    ''' valid.
    ''' </summary>
    Private ImageFileName(5000) As String
    ''' <summary>
    ''' Stays empty until a folder is picked; EnableProcess treats empty as "no folder" when
    ''' chkNewFolder is checked.
    ''' </summary>
    Private TargetFolder As String
    Private DarkFileName As String
    Private FlatFileName As String
    ''' <summary>
    ''' EnableProcess recomputes HaveDark and HaveFlat on every call as "option checked and its file
    ''' exists".
    ''' </summary>
    Private HaveDark As Boolean
    Private HaveFlat As Boolean
    Private Suffix As String
    Private IsLoaded As Boolean
    Private FormH As Integer
    Private ListH As Integer
    ''' <summary>
    ''' Reset at the start of each run and set by cmdCancel_Click; the batch loop and ProcessCube
    ''' poll it between steps and between planes.
    ''' </summary>
    Private KillProcess As Boolean

    Public Sub New()

        InitializeComponent()

        Owner = fMain
        TopLevel = True
        MinimizeBox = False
        MaximizeBox = False
        FormH = Me.Height
        ListH = ListBox1.Height
        cmdCancel.Select()

        ' These are library-level events rather than events of this form, so the handlers must be
        ' detached in FormClosed.
        AddHandler ValleRa.ImageLib.LoadInProgress, AddressOf Me.LoadInProgress
        AddHandler ValleRa.ImageLib.SaveInProgress, AddressOf Me.SaveInProgress

        lblStatus.Text = "Ready..."
        ' The dark and flat pickers start disabled; only their checkboxes turn them on.
        lblDark.Enabled = False
        cmdGetDark.Enabled = False
        lblFlat.Enabled = False
        cmdGetFlat.Enabled = False
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Enables Process only when images are chosen and every checked option has its input, meaning
    ''' a non-empty folder or an existing dark or flat file. At least one of dark or flat must also
    ''' be active. For example, if dark is checked but its file has since been deleted, HaveDarkName
    ''' is False and the button stays off. File.Exists is checked only at call time, so
    ''' cmdProcess_Click still handles a failed read.
    ''' </summary>
    Private Sub EnableProcess()
        Dim HaveImages, HaveNewFolder As Boolean
        Dim HaveDarkName, HaveFlatName As Boolean

        HaveImages = (NumFiles > 0)

        HaveNewFolder = ((Not chkNewFolder.Checked) Or (chkNewFolder.Checked And TargetFolder <> ""))

        HaveDarkName = ((Not chkDark.Checked) Or (chkDark.Checked And File.Exists(DarkFileName)))

        HaveFlatName = ((Not chkFlat.Checked) Or
                        (chkFlat.Checked And File.Exists(FlatFileName)))

        HaveDark = (chkDark.Checked And File.Exists(DarkFileName))

        HaveFlat = (chkFlat.Checked And File.Exists(FlatFileName))

        ' Choosing a new folder alone is not enough; the run must apply at least a dark or a flat.
        If (HaveImages And HaveDarkName And HaveFlatName And HaveNewFolder) And (HaveDark Or HaveFlat) Then
            cmdProcess.Enabled = True
        Else
            cmdProcess.Enabled = False
        End If

    End Sub

    Private Sub cmdSelectImages_Click(
    ByVal sender As System.Object,
    ByVal e As System.EventArgs
    ) Handles cmdSelectImages.Click

        ' This local named File hides System.IO.File inside this method only.
        Dim File As String

        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.Title = "Select the FITS cubes to be processed"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then

            ' Counting continues past the cap so that overflow can be detected. For example, 5200
            ' selected files store the first 5000 paths, reach a count of 5200, show the message
            ' and clamp the count to 5000.
            NumFiles = 0
            For Each File In OpenFileDialog1.FileNames
                If NumFiles < 5000 Then
                    ImageFileName(NumFiles) = File
                End If
                NumFiles += 1
            Next
            If NumFiles > 5000 Then
                MsgBox("More than 5000 files were selected. The first 5000 will be processed.")
                NumFiles = 5000
            End If
            lblNum.Text = CStr(NumFiles)

            EnableProcess()

        End If

    End Sub

    Private Sub chkNewFolder_CheckedChanged(
    ByVal sender As System.Object,
    ByVal e As System.EventArgs
    ) Handles chkNewFolder.CheckedChanged

        If chkNewFolder.Checked Then
            lblFolder.Enabled = True
            cmdGetNewFolder.Enabled = True
        Else
            lblFolder.Enabled = False
            cmdGetNewFolder.Enabled = False
        End If
        EnableProcess()

    End Sub

    Private Sub chkDark_CheckedChanged(
    ByVal sender As System.Object,
    ByVal e As System.EventArgs
    ) Handles chkDark.CheckedChanged

        If chkDark.Checked Then
            lblDark.Enabled = True
            cmdGetDark.Enabled = True
        Else
            lblDark.Enabled = False
            cmdGetDark.Enabled = False
        End If
        EnableProcess()

    End Sub

    Private Sub chkFlat_CheckedChanged(
    ByVal sender As System.Object,
    ByVal e As System.EventArgs
    ) Handles chkFlat.CheckedChanged

        If chkFlat.Checked Then
            lblFlat.Enabled = True
            cmdGetFlat.Enabled = True
        Else
            lblFlat.Enabled = False
            cmdGetFlat.Enabled = False
        End If
        EnableProcess()

    End Sub

    Private Sub cmdGetFlat_Click(
    ByVal sender As System.Object,
    ByVal e As System.EventArgs
    ) Handles cmdGetFlat.Click

        ' Multiselect stays True after the image dialog; FileName then returns the first selected
        ' file.
        OpenFileDialog1.Filter = ""
        OpenFileDialog1.Title = "Please select the Flat File"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            FlatFileName = OpenFileDialog1.FileName
            lblFlat.Text = TrimDelimited(FlatFileName, "\", 80)
            EnableProcess()

        End If

    End Sub

    Private Sub cmdGetDark_Click(
    ByVal sender As System.Object,
    ByVal e As System.EventArgs
    ) Handles cmdGetDark.Click

        OpenFileDialog1.Filter = ""
        OpenFileDialog1.Title = "Please select the Dark File"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            DarkFileName = OpenFileDialog1.FileName
            lblDark.Text = TrimDelimited(DarkFileName, "\", 80)
            EnableProcess()

        End If

    End Sub

    Private Sub cmdGetNewFolder_Click(
    ByVal sender As System.Object,
    ByVal e As System.EventArgs
    ) Handles cmdGetNewFolder.Click

        ' The save dialog serves as a folder picker: whatever name the user types, only its
        ' directory is kept.
        SaveFileDialog1.FileName = "Select Folder"
        SaveFileDialog1.AddExtension = False
        SaveFileDialog1.Filter = ""
        SaveFileDialog1.Title = "Please select location to save Master Darks"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            TargetFolder = GetDirectory(SaveFileDialog1.FileName)
            lblFolder.Text = TrimDelimited(TargetFolder, "\", 80)
            fMain.Put("Master Dark Folder = " & TargetFolder)
        End If
        ' Runs even when the dialog is cancelled, so the button state always reflects the current
        ' fields.
        EnableProcess()

    End Sub

    Private Sub cmdProcess_Click(
    ByVal sender As System.Object,
    ByVal e As System.EventArgs
    ) Handles cmdProcess.Click

        ' Builds each output path, calibrates each cube and writes it. Bad or undersized cubes are
        ' logged and skipped, but a size mismatch with the dark or flat aborts the whole batch and
        ' leaves the status labels unchanged.
        Dim s, os As String
        Dim I, N As Integer
        Dim OK As Boolean
        Dim DarkRecord As ImageType
        Dim FlatRecord As ImageType
        Dim Im As ImageType

        ListBox1.Items.Clear()
        cmdCancel.Select()
        KillProcess = False

        Suffix = txtSuffix.Text
        ' An empty suffix would overwrite the source when writing to its own folder, so "_Cal" is
        ' used instead.
        If Suffix = "" Then
            Suffix = "_Cal"
        End If

        If chkDark.Checked Then
            ' The dark and flat are read once and reused for every cube; when their option is
            ' unchecked the records stay unset, and ProcessCube never touches them.
            OK = ReadFITS(DarkFileName, DarkRecord, Nothing, True, 0)
            If Not OK Then
                MsgBox("Could not open dark.")
                Exit Sub
            End If
        End If

        If chkFlat.Checked Then
            OK = ReadFITS(FlatFileName, FlatRecord, Nothing, True, 0)
            If Not OK Then
                MsgBox("Could not open flat.")
                Exit Sub
            End If
        End If

        For I = 0 To NumFiles - 1
            If KillProcess Then
                Exit For
            End If
            os = ImageFileName(I)
            Dim Ext As String = GetExtension(os)
            ' The output name is the source's base name, then Suffix, then its extension. It goes
            ' in TargetFolder or in the source's own folder.
            s = GetFileNameNoExtension(os) & Suffix & Ext
            If chkNewFolder.Checked Then
                s = TargetFolder & "\" & s
            Else
                s = GetDirectory(os) & "\" & s
            End If
            lblStatus.Text = "Cube " & I + 1 & " of " & CStr(NumFiles)
            lblStatus.ForeColor = Color.DarkRed
            lblFileName.Text = "Working on:  " & TrimDelimited(os, "\", 90)
            lblFileName.ForeColor = Color.DarkBlue
            OK = ReadFITS(os, Im, Nothing, True, 0)
            ' The dark and flat are 2-D frames and must match each plane's N1 by N2 size exactly.
            If OK And chkDark.Checked And (Not Im.N1 = DarkRecord.N1 Or Not Im.N2 = DarkRecord.N2) Then
                MsgBox("Image size and dark image size do not match")
                Exit Sub
            End If
            If OK And chkFlat.Checked And (Not Im.N1 = FlatRecord.N1 Or Not Im.N2 = FlatRecord.N2) Then
                MsgBox("Image size and flat image size do not match")
                Exit Sub
            End If
            lblStatus2.Text = ""
            If KillProcess Then
                Exit For
            End If
            Application.DoEvents()
            ' N is read even if the read failed, but it is only used in the OK branch.
            N = Im.N3
            If Not OK Then
                ListBox1.Items.Add("---- Error: Could not open:")
                ListBox1.Items.Add(TrimDelimited(os, "\", 100))
            End If
            If OK Then
                ' Cubes smaller than 10 by 10 pixels or with fewer than 4 planes are rejected and
                ' logged, and the loop moves on to the next file.
                If Im.N1 < 10 Or Im.N2 < 10 Or N < 4 Then
                    OK = False
                    ListBox1.Items.Add("---- Error: File is not a valid FITS cube:")
                    ListBox1.Items.Add(TrimDelimited(os, "\", 100))
                End If
            End If
            If OK Then
                ListBox1.Items.Add("Opened: " & TrimDelimited(os, "\", 90))
                Application.DoEvents()
                ProcessCube(DarkRecord, FlatRecord, Im)
                ' A cancel inside ProcessCube leaves Im partly calibrated, so the write is skipped
                ' and no "Saved" line is logged.
                If Not KillProcess Then
                    WriteFITS(Im, s, True)
                End If
                If KillProcess Then
                    Exit For
                End If
                ListBox1.Items.Add("Saved: " & TrimDelimited(s, "\", 90))
                Application.DoEvents()
            End If
        Next I

        lblStatus.Text = "Ready... "
        lblStatus.ForeColor = Color.DarkGreen
        lblStatus2.Text = ""

    End Sub

    Private Sub LoadInProgress(ByVal Plane As Integer)
        ' Raised by the library while ReadFITS reads planes; DoEvents keeps the form responsive
        ' during long reads.
        lblStatus2.Text = "Reading image number " & Plane
        lblStatus2.ForeColor = Color.Black
        Application.DoEvents()
    End Sub

    Private Sub SaveInProgress(ByVal Plane As Integer)
        lblStatus2.Text = "Writing image number " & Plane
        lblStatus2.ForeColor = Color.Black
        Application.DoEvents()
    End Sub

    Private Sub cmdCancel_Click(
    ByVal sender As System.Object,
    ByVal e As System.EventArgs
    ) Handles cmdCancel.Click

        ' Only sets the flag; running work stops at its next KillProcess check.
        KillProcess = True
        Application.DoEvents()

    End Sub

    Private Sub fCalibrateCube_Resize(
     ByVal sender As System.Object,
     ByVal e As System.EventArgs
    ) Handles Me.Resize

    End Sub

    ''' <summary>
    ''' Calibrates Im.DataMP in place, plane by plane: v = (raw minus dark) divided by (flat divided
    ''' by mean flat), so the flat's average gain is 1. For example, with a flat mean of 2000 and a
    ''' pixel flat of 1800, F = 0.9, so raw 1100 minus dark 100 gives 1000 / 0.9 ≈ 1111.1.
    ''' </summary>
    Private Sub ProcessCube(
        ByRef Dark As ImageType,
        ByRef Flat As ImageType,
        ByRef Im As ImageType
    )

        Dim N1 As Integer = Im.N1
        Dim N2 As Integer = Im.N2
        Dim N3 As Integer = Im.N3
        Dim v As Double
        Dim FS As Double
        Dim F As Double
        Dim fmin, fmax As Double
        Dim I1, I2, I3 As Integer


        If chkFlat.Checked Then ' Compute flat field sum
            v = 0
            For I1 = 0 To N1 - 1
                For I2 = 0 To N2 - 1
                    v += Flat.Data(I1, I2)
                Next I2
            Next I1
            ' FS is the flat's mean over all N1 times N2 pixels.
            FS = v / (N1 * N2)
        End If

        For I3 = 0 To N3 - 1
            If KillProcess Then
                ' Returning here skips the header note and the min/max update; the caller then
                ' skips writing.
                Exit Sub
            End If
            For I1 = 0 To N1 - 1
                For I2 = 0 To N2 - 1
                    v = Im.DataMP(I1, I2, I3)
                    If chkDark.Checked Then
                        v -= Dark.Data(I1, I2)
                    End If
                    If chkFlat.Checked Then
                        F = Flat.Data(I1, I2) / FS
                        If F = 0.0 Then
                            ' A zero flat pixel would divide by zero; 0.01 is used instead, which
                            ' scales that pixel up by 100.
                            F = 0.01
                        End If
                        v /= F
                    End If
                    Im.DataMP(I1, I2, I3) = CSng(v)
                Next I2
            Next I1
            ' Progress uses completed planes, e.g. I3 = 49 of 100 planes shows 49%.
            lblStatus2.Text = "Calibrating: " & Math.Round(100 * I3 / N3) & "% complete"
            Application.DoEvents()
        Next I3
        lblStatus2.Text = "Ready..."
        Application.DoEvents()

        ' Adds a header record marking the cube as calibrated before it is written.
        AppendHeader(Im.Header, Im.NumHeader, "PltSlv3 ", "FITS Cube was calibrated by PlateSolve3")

        ' The ±1e30 sentinels are replaced by the first real value. The scan runs after
        ' calibration so DataMin and DataMax match the new pixel values.
        fmin = 1.0E+30
        fmax = -1.0E+30
        For I3 = 0 To N3 - 1
            For I1 = 0 To N1 - 1
                For I2 = 0 To N2 - 1
                    v = Im.DataMP(I1, I2, I3)
                    fmin = Math.Min(fmin, v)
                    fmax = Math.Max(fmax, v)
                Next
            Next
        Next

        Im.DataMin = fmin
        Im.DataMax = fmax

    End Sub


    Private Sub fCalibrateCube_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        IsLoaded = True
    End Sub

    ''' <summary>
    ''' Detaching stops the shared library events from calling into a closed form.
    ''' </summary>
    Private Sub fCalibrateCube_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler ValleRa.ImageLib.LoadInProgress, AddressOf Me.LoadInProgress
        RemoveHandler ValleRa.ImageLib.SaveInProgress, AddressOf Me.SaveInProgress
    End Sub
End Class
