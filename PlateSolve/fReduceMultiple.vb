' Turns a batch of FITS speckle cubes into averaged power-spectrum images, writing each result
' beside its source or into a chosen folder. The three selection handlers each decide whether
' Continue is enabled, using NumFiles, chkNewFolder and TargetFolder. cmdContinue_Click walks
' ImageFileName, skips outputs that already exist, checks each cube and hands it to ProcessCube
' before writing the result. Stop only sets KillProcess, and the long loops poll it; the
' Application.DoEvents calls between steps let that click be handled mid-run. New subscribes
' LoadInProgress to the library's read-progress event, and Disposed unsubscribes it.
Imports ValleRa
Imports ValleRa.ImageLib
Imports ValleRa.MathLib
Imports ValleRa.ComplexLib

Public Class fReduceMultiple
    ''' <summary>
    ''' Number of usable entries in ImageFileName, clamped to 8000 after selection.
    ''' </summary>
    Private NumFiles As Integer
    ''' <summary>
    ''' Indices 0 to 8000 exist, but only the first NumFiles are filled and read.
    ''' </summary>
    Private ImageFileName(8000) As String
    ''' <summary>
    ''' Starts as Nothing, which VB string comparison treats as equal to "", so the new-folder
    ''' option blocks Continue until a folder has been browsed.
    ''' </summary>
    Private TargetFolder As String
    Private Suffix As String
    Private IsLoaded As Boolean
    Private UseBestPercent As Double
    Private MaxImages As Integer
    ''' <summary>
    ''' Cleared at the start of each run and set by Stop; checked between files, after each read and
    ''' before each frame.
    ''' </summary>
    Private KillProcess As Boolean

    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click
        Dim Go As Boolean

        OpenFileDialog2.Multiselect = True
        OpenFileDialog2.Title = "Select the FITS cubes to be processed"
        OpenFileDialog2.Filter = "FIT files|*.fit; *.fits; *.fts"

        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then


            NumFiles = 0
            ' Counting continues past the cap so the warning can fire: selecting 8500 files stores
            ' the first 8000, NumFiles reaches 8500 and is then clamped to 8000.
            For Each File As String In OpenFileDialog2.FileNames
                If NumFiles < 8000 Then
                    ImageFileName(NumFiles) = File
                End If
                NumFiles += 1
            Next
            If NumFiles > 8000 Then
                MsgBox("More than 8000 files were selected. The first 8000 will be processed.")
                NumFiles = 8000
            End If

            lblNum.Text = CStr(NumFiles)

            'A target folder is required when saving to a new folder
            If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then Go = True

            ' Continue needs at least one file and, if the new-folder option is checked, a target
            ' folder.
            If NumFiles > 0 And Go Then
                cmdContinue.Enabled = True
            Else
                cmdContinue.Enabled = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Besides toggling the folder controls, this repeats the Continue check, because unchecking
    ''' the option can make a run possible without a folder.
    ''' </summary>
    Private Sub chkNewFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewFolder.CheckedChanged
        Dim Go As Boolean

        If chkNewFolder.Checked = True Then
            lblFolder.Enabled = True
            lblBrowse.Enabled = True
        Else
            lblFolder.Enabled = False
            lblBrowse.Enabled = False
        End If

        'A target folder is required when saving to a new folder
        If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then Go = True

        If NumFiles > 0 And Go Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If

    End Sub

    Private Sub lblBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBrowse.Click
        Dim Go As Boolean
        ' The save dialog serves as a folder picker: the placeholder file name is ignored and only
        ' the directory of the chosen path is kept.
        SaveFileDialog1.FileName = "Select Folder"
        SaveFileDialog1.AddExtension = False
        SaveFileDialog1.Filter = ""
        SaveFileDialog1.Title = "Please select location to save reduced images"

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            TargetFolder = GenLib.GetDirectory(SaveFileDialog1.FileName)
            lblFolder.Text = StringLib.TrimDelimited(TargetFolder, "\", 80)
            fMain.Put("Speckle Processing Folder = " & TargetFolder)

        End If

        'A target folder is required when saving to a new folder
        If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then Go = True

        If NumFiles > 0 And Go Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        Dim Im, ImProc As ImageType
        Dim Ret As Boolean
        Dim Ext, FileOut, File As String
        Dim NumFrames As Integer

        ListBox1.Items.Clear()
        ' Focus moves to Stop so it can be pressed while the run is going.
        cmdStop.Select()
        KillProcess = False

        'Set to default if necessary
        Suffix = txtSuffix.Text
        If Suffix = "" Then
            Suffix = "_PSD"
        End If

        For j As Integer = 0 To NumFiles - 1
            If KillProcess Then Exit For
            File = ImageFileName(j)

            Ext = GenLib.GetExtension(File)
            ' The suffix goes between the base name and the extension, so the output keeps the
            ' source file's extension.
            FileOut = GenLib.GetFileNameNoExtension(File) & Suffix & Ext
            If chkNewFolder.Checked Then
                FileOut = TargetFolder & "\" & FileOut
            Else
                FileOut = GenLib.GetDirectory(File) & "\" & FileOut
            End If

            'Check if file exists - skip processing if yes
            If Not System.IO.File.Exists(FileOut) Then

                ' Reached only when the output file is absent, so rerunning a batch resumes where
                ' it left off.
                lblStatus.Text = "Cube " & j + 1 & " of " & NumFiles
                lblStatus.ForeColor = Color.DarkRed
                lblFileName.Text = "Working on:  " & StringLib.TrimDelimited(File, "\", 90)
                lblFileName.ForeColor = Color.DarkBlue

                'Validate speckle cube
                Ret = ImageLib.ReadFITS(File, Im, Nothing, True)
                lblStatus2.Text = ""
                ' A Stop pressed during the read ends the batch before any processing.
                If KillProcess Then Exit For
                Application.DoEvents()
                NumFrames = Im.N3

                If Not Ret Then
                    ListBox1.Items.Add("---- Error: Could not open:")
                    ListBox1.Items.Add(StringLib.TrimDelimited(File, "\", 100))
                End If

                If Ret Then
                    ' A usable cube must be at least 10 by 10 pixels with at least 4 frames; this
                    ' also keeps ProcessCube's division by the frame count away from zero.
                    If Im.N1 < 10 Or Im.N2 < 10 Or NumFrames < 4 Then
                        Ret = False
                        ListBox1.Items.Add("---- Error: File is not a valid FITS cube:")
                        ListBox1.Items.Add(StringLib.TrimDelimited(File, "\", 100))
                    End If
                End If

                If Ret Then
                    ListBox1.Items.Add("Opened: " & StringLib.TrimDelimited(File, "\", 90))
                    Application.DoEvents()
                End If

                If Ret Then
                    'Process this image and write out the result
                    ProcessCube(Im, ImProc)

                    ' If Stop interrupted ProcessCube, it returned early with a partial sum, so
                    ' nothing is written and the batch ends.
                    If Not KillProcess Then WriteFITS(ImProc, FileOut, False)
                    If KillProcess Then Exit For

                    ListBox1.Items.Add("Saved: " & StringLib.TrimDelimited(FileOut, "\", 90))
                    Application.DoEvents()

                End If

            End If
        Next

        ' Restored whether the loop finished or was stopped.
        lblStatus.Text = "Ready... "
        lblStatus.ForeColor = Color.DarkGreen
        lblStatus2.Text = ""

    End Sub

    Private Sub fReduceMultiple_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Save the current window positions
        Config.ReduceLeft = Me.Left
        Config.ReduceTop = Me.Top
    End Sub
        
    ''' <summary>
    ''' The form is owned by fMain and reopens at the position saved in Config on closing.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


        'Make the parent form the owner
        Owner = fMain
        TopLevel = True
        MinimizeBox = False
        MaximizeBox = False

        cmdStop.Select()
        ' The event belongs to the library, so the handler must be removed in Disposed, or the
        ' library would keep calling into this form.
        AddHandler ValleRa.ImageLib.LoadInProgress, AddressOf LoadInProgress

        lblStatus.Text = "Ready..."

        Application.DoEvents()

        'Load the form in the last saved position
        Me.Top = Config.ReduceTop
        Me.Left = Config.ReduceLeft

    End Sub


    Private Sub fReduceMultiple_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        RemoveHandler ValleRa.ImageLib.LoadInProgress, AddressOf LoadInProgress
    End Sub

    ''' <summary>
    ''' Raised by ReadFITS as planes are read; DoEvents repaints the label and lets Stop be handled.
    ''' </summary>
    Private Sub LoadInProgress(ByVal Plane As Integer)
        lblStatus2.Text = "Reading image number " & Plane
        lblStatus2.ForeColor = Color.Black
        Application.DoEvents()

    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click

        KillProcess = True
        Application.DoEvents()

    End Sub

    Private Sub fReduceMultiple_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Dim TargetH As Integer

        ' The list box takes the form height minus 278 pixels of other controls, with a floor of
        ' 50: a 400-pixel form gives 122.
        TargetH = Me.Height - 278
        If TargetH < 50 Then TargetH = 50
        ListBox1.Height = TargetH

    End Sub

    ''' <summary>
    ''' The power spectrum of each frame is accumulated, then averaged. The frame size is raised to
    ''' N = 2^M using GetM, as CFFT2D takes M.
    ''' </summary>
    Private Sub ProcessCube(ByRef Im As ImageType, ByRef ImProc As ImageType, Optional ByVal UseBestPercent As Double = 100, Optional ByVal MaxImages As Integer = 8000)

        Dim Corr(1, 1) As Double
        Dim V(1, 1) As Vect2
        Dim Ar2(1, 1) As Double
        Dim N, N1, N2, N3, M As Integer
        Dim Val, Min, Max As Double

        N1 = Im.N1
        N2 = Im.N2
        N = Math.Max(N1, N2)
        M = GetM(N)
        N = CInt(2 ^ M)
        N3 = Im.N3

        ' ReDim (N, N) gives indices 0 to N, one more than the loops use.
        ReDim Corr(N, N)
        ReDim Ar2(N, N)
        ReDim Ar2(N, N)
        ReDim V(N, N)

        'Zero data for accumulation
        ReDim ImProc.Data(N, N)

        'Loop over all frames in the speckle cube
        For j As Integer = 0 To N3 - 1

            If KillProcess Then Exit Sub

            lblStatus2.Text = "Processing image number " & j & " of " & N3
            lblStatus.ForeColor = Color.DarkRed
            Application.DoEvents()

            'Extract data to a vector for passing to complex FFT
            Array.Clear(V, 0, V.Length)
            ' The frame goes in the top-left corner. The rest of V was just cleared, so frames
            ' smaller than N by N are zero-padded.
            For i2 As Integer = 0 To N1 - 1
                For j2 As Integer = 0 To N2 - 1
                    V(i2, j2).X = Im.DataMP(i2, j2, j)
                    V(i2, j2).Y = 0
                Next
            Next

            'Perform the FFT
            CFFT2D(True, M, V)

            'Calculate the modulus of the FT
            For i2 As Integer = 0 To N - 1
                For j2 As Integer = 0 To N - 1
                    ' Squared modulus, the power at each frequency.
                    Ar2(i2, j2) = V(i2, j2).X ^ 2 + V(i2, j2).Y ^ 2
                Next
            Next

            'Cumulate over all images
            For i2 As Integer = 0 To N - 1
                For j2 As Integer = 0 To N - 1
                    ' Sum of power spectra across frames, divided by the frame count afterwards.
                    Corr(i2, j2) += Ar2(i2, j2)
                Next
            Next

        Next

        'Average
        For i2 As Integer = 0 To N - 1
            For j2 As Integer = 0 To N - 1
                ' N3 is at least 4 for cubes that pass the check in cmdContinue_Click.
                Corr(i2, j2) = Corr(i2, j2) / N3
            Next
        Next

        'Define Header and header record
        ReDim ImProc.Header(Im.NumHeader)
        ' Every source header record is copied with a fixed prefix.
        ImProc.NumHeader = Im.NumHeader
        For i As Integer = 0 To Im.NumHeader - 1
            ImProc.Header(i) = "PLTSOLVE " & Im.Header(i)
        Next

        'Extract array to the Image Data
        'Calculate Min and Max
        Min = 10 ^ 30
        ' Starting values far outside any expected data, so the first element replaces both.
        Max = -10 ^ 30
        For i2 As Integer = 0 To N - 1
            For j2 As Integer = 0 To N - 1

                Val = Corr(i2, j2)
                ImProc.Data(i2, j2) = Val
                Min = Math.Min(Min, Val)
                Max = Math.Max(Max, Val)

            Next
        Next
        ' Element (0, 0) is the zero-frequency term, set to 0 in the output. Min and Max were
        ' gathered before this, so they are widened to include 0.
        ImProc.Data(0, 0) = 0.0
        Min = Math.Min(Min, 0)
        Max = Math.Max(Max, 0)
        ImProc.DataMin = Min
        ImProc.DataMax = Max

        'Set up the header parameters

        ImProc.N1 = N
        ImProc.N2 = N
        ImProc.N3 = 0

        ImProc.Simple = True
        ImProc.BitsPerPix = -32
        ImProc.NAxis = 2
        ImProc.BZero = 0.0
        ImProc.BScale = 1.0

    End Sub


    ''' <summary>
    ''' Unlike ProcessCube, the complex FFTs are averaged first and squared once at the end, so
    ''' phases that differ between frames cancel before the power is taken.
    ''' </summary>
    Private Sub ProcessCubeComplex(ByRef Im As ImageType, ByRef ImProc As ImageType)
        'This version provides the Power Spectrum of the complex average
        Dim Corr(1, 1) As Double
        Dim Ar2(1, 1) As Double
        Dim V(1, 1) As Vect2
        Dim V2(1, 1) As Vect2
        Dim N, N1, N2, N3, M As Integer
        Dim Val, Min, Max As Double

        N1 = Im.N1
        N2 = Im.N2
        N = Math.Max(N1, N2)
        M = GetM(N)
        N = CInt(2 ^ M)
        N3 = Im.N3

        ' V starts at zero from ReDim and is the running complex sum; V2 is cleared and refilled
        ' for each frame.
        ReDim V(N, N)
        ReDim Corr(N, N)
        ReDim Ar2(N, N)
        ReDim V2(N, N)

        'Zero data for accumulation
        ReDim ImProc.Data(N, N)

        'Loop over all frames in the speckle cube
        For k As Integer = 0 To N3 - 1
            If KillProcess Then Exit Sub

            lblStatus2.Text = "Processing image number " & k & " of " & N3
            lblStatus.ForeColor = Color.DarkRed
            Application.DoEvents()

            'Extract data to a vector for passing to complex FFT
            Array.Clear(V2, 0, V2.Length)
            For i As Integer = 0 To N1 - 1
                For j As Integer = 0 To N2 - 1
                    V2(i, j).X = Im.DataMP(i, j, k)
                    V2(i, j).Y = 0
                Next
            Next

            CFFT2D(True, M, V2)

            For i As Integer = 0 To N - 1
                For j As Integer = 0 To N - 1
                    V(i, j).X += V2(i, j).X
                    V(i, j).Y += V2(i, j).Y
                Next
            Next

        Next

        ' Complex mean over the N3 frames.
        For i As Integer = 0 To N - 1
            For j As Integer = 0 To N - 1
                V(i, j).X = V(i, j).X / N3
                V(i, j).Y = V(i, j).Y / N3
            Next
        Next

        'Calculate Power Spectrum
        Min = 10 ^ 30
        Max = -10 ^ 30
        For i As Integer = 0 To N - 1
            For j As Integer = 0 To N - 1
                ' Power of the averaged transform, stored directly, with Min and Max tracked in
                ' the same pass.
                Val = V(i, j).X ^ 2 + V(i, j).Y ^ 2
                ImProc.Data(i, j) = Val
                Min = Math.Min(Min, Val)
                Max = Math.Max(Max, Val)
            Next
        Next

        ' As in ProcessCube, the zero-frequency term is set to 0 and the range widened to include
        ' it.
        ImProc.Data(0, 0) = 0.0
        Min = Math.Min(Min, 0)
        Max = Math.Max(Max, 0)
        ImProc.DataMin = Min
        ImProc.DataMax = Max

        'Set up the header parameters
        ImProc.N1 = N
        ImProc.N2 = N
        ImProc.N3 = 0

        ImProc.Simple = True
        ImProc.BitsPerPix = -32
        ImProc.NAxis = 2
        ImProc.BZero = 0.0
        ImProc.BScale = 1.0

    End Sub

    Private Sub fReduceMultiple_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Set once the form has first been displayed.
        IsLoaded = True
    End Sub


End Class
