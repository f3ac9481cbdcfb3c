' A dialog that turns each chosen FITS cube into a single two-dimensional frame by combining its
' planes pixel by pixel, using either a median or a clipped mean, and saves it under a new name.
' The selection, checkbox and browse handlers fill the shared file list, count and target folder,
' and each one re-checks whether Continue may be enabled. cmdContinue_Click then reads, validates,
' combines (through ProcessCube) and writes every cube in turn. The shared KillProcess flag is set
' by Stop and polled between steps, and frequent DoEvents calls let that click be handled while
' work runs.
Imports ValleRa

Public Class fMasterDark

    Dim NumFiles As Integer
    ''' <summary>
    ''' Holds at most 5001 paths, but only the first NumFiles entries are current, and the selection
    ''' handler caps NumFiles at 5000.
    ''' </summary>
    Dim ImageFileName(0 To 5000) As String
    Dim TargetFolder As String
    Dim Suffix As String

    Dim IsLoaded As Boolean
    Dim KillProcess As Boolean

    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click
        Dim FileName As String
        Dim DoesFolderExist As Boolean

        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.Title = "Select the FITS cubes to be processed"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' A new selection replaces the old list instead of adding to it. NumFiles still counts
            ' every chosen file, so selecting 5003 files stores 5000 paths, leaves NumFiles at
            ' 5003, shows the warning below and then caps it to 5000.
            NumFiles = 0
            For Each FileName In OpenFileDialog1.FileNames
                If NumFiles < 5000 Then
                    ImageFileName(NumFiles) = FileName
                End If
                NumFiles += 1
            Next FileName
            If NumFiles > 5000 Then
                MsgBox("More than 5000 files were selected. The first 5000 will be processed.")
                NumFiles = 5000
            End If
            lblNum.Text = NumFiles

            ' Continue needs at least one file, plus a chosen target folder when the new-folder
            ' option is on. The same test is repeated in the checkbox and browse handlers, so
            ' whichever changes last sets the button state.
            If (Not chkNewFolder.Checked) Or (chkNewFolder.Checked And TargetFolder <> "") Then
                DoesFolderExist = True
            End If
            If NumFiles > 0 And DoesFolderExist = True Then
                cmdContinue.Enabled = True
            Else
                cmdContinue.Enabled = False
            End If
        End If
    End Sub

    Private Sub chkNewFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewFolder.CheckedChanged
        Dim DoesFolderExist As Boolean

        ' The folder label and browse link are usable only while output is being redirected to a
        ' separate folder.
        If chkNewFolder.Checked = True Then
            lblFolder.Enabled = True
            lblBrowse.Enabled = True
        Else
            lblFolder.Enabled = False
            lblBrowse.Enabled = False
        End If
        If (Not chkNewFolder.Checked) Or (chkNewFolder.Checked And TargetFolder <> "") Then
            DoesFolderExist = True
        End If
        If NumFiles > 0 And DoesFolderExist = True Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub lblBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBrowse.Click
        Dim DoesFolderExist As Boolean

        ' A save dialog stands in for a folder picker; only the directory part of whatever name
        ' the user accepts is kept as the target folder.
        SaveFileDialog1.FileName = "Select Folder"
        SaveFileDialog1.AddExtension = False
        SaveFileDialog1.Filter = ""
        SaveFileDialog1.Title = "Please select location to save processed files"
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            TargetFolder = GenLib.GetDirectory(SaveFileDialog1.FileName)
            lblFolder.Text = StringLib.TrimDelimited(TargetFolder, "\", 80)
            fMain.Put("Master Dark Folder = " & TargetFolder)
        End If

        If (Not chkNewFolder.Checked) Or (chkNewFolder.Checked And TargetFolder <> "") Then
            DoesFolderExist = True
        End If
        If NumFiles > 0 And DoesFolderExist = True Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        Dim i As Integer
        Dim FileName As String
        Dim NewFileName As String
        Dim Ext As String
        Dim NAXIS3 As Integer
        Dim Result As Boolean
        Dim Im As ImageLib.ImageType
        Dim ImProc As ImageLib.ImageType

        ' The flag is cleared at the start of each run, so a Stop from an earlier run has no
        ' effect on this one.
        ListBox1.Items.Clear()
        cmdStop.Select()
        KillProcess = False
        Suffix = txtSuffix.Text
        If Suffix = "" Then Suffix = "_Averaged"
        ' Checking the clipping text here lets ProcessCube convert it implicitly without failing
        ' on text that is not a number.
        If rbClippedAverage.Checked = True And Not IsNumeric(txtClipping.Text) Then
            MsgBox("Please enter a numeric clipping level.")
            Exit Sub
        End If
        For i = 0 To NumFiles - 1
            If KillProcess = True Then Exit For
            FileName = ImageFileName(i)
            Ext = GenLib.GetExtension(FileName)
            ' The output name is the source base name, then the suffix, then the source extension,
            ' placed either in the chosen folder or beside the source file.
            NewFileName = GenLib.GetFileNameNoExtension(FileName) & Suffix & Ext
            If chkNewFolder.Checked = True Then
                NewFileName = TargetFolder & "\" & NewFileName
            Else
                NewFileName = GenLib.GetDirectory(FileName) & "\" & NewFileName
            End If

            ' A cube whose output file already exists is skipped without any message, so a stopped
            ' run can be restarted and will continue with the unfinished files.
            If Not (System.IO.File.Exists(NewFileName)) Then
                lblStatus.Text = "Cube " & i + 1 & " of " & NumFiles
                lblStatus.ForeColor = Color.DarkRed
                lblFileName.Text = "Working on:  " & StringLib.TrimDelimited(FileName, "\", 90)
                lblFileName.ForeColor = Color.DarkBlue
                Result = ImageLib.ReadFITS(FileName, Im, Nothing, True, 0)
                fMain.Put("Numheader = " & Im.NumHeader)
                lblStatus2.Text = ""
                ' Checking again right after the read lets a Stop pressed during a long read end
                ' the loop before any processing starts.
                If KillProcess = True Then Exit For
                System.Windows.Forms.Application.DoEvents()

                NAXIS3 = Im.N3
                ' An unreadable file is only listed as an error, and the loop moves on to the next
                ' file.
                If Result = False Then
                    ListBox1.Items.Add("---- Error: Could not open:")
                    ListBox1.Items.Add(StringLib.TrimDelimited(FileName, "\", 100))
                End If

                If Result = True Then
                    ' A usable cube must be at least 10 by 10 pixels and contain at least 4
                    ' planes.
                    If Im.N1 < 10 Or Im.N2 < 10 Or NAXIS3 < 4 Then
                        Result = False
                        ListBox1.Items.Add("---- Error: File is not a valid FITS cube:")
                        ListBox1.Items.Add(StringLib.TrimDelimited(FileName, "\", 100))
                    End If
                End If

                If Result = True Then
                    ListBox1.Items.Add("Opened: " & StringLib.TrimDelimited(FileName, "\", 90))
                    System.Windows.Forms.Application.DoEvents()
                    ProcessCube(Im, ImProc)
                    ' If Stop arrived during ProcessCube, the frame is only partly filled, so it
                    ' is not written.
                    If KillProcess = False Then
                        ImageLib.WriteFITS(ImProc, NewFileName, True)
                    End If
                    If KillProcess = True Then Exit For
                    ListBox1.Items.Add("Saved: " & StringLib.TrimDelimited(NewFileName, "\", 90))
                    System.Windows.Forms.Application.DoEvents()
                    ' The jump goes straight to the Next of the loop, so it simply moves on to the
                    ' next file.
                    GoTo Line10
                End If
            End If
Line10:
        Next i
        lblStatus.Text = "Ready... "
        lblStatus.ForeColor = Color.DarkGreen
        lblStatus2.Text = ""
    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Making the main form the owner keeps this dialog tied to it.
        Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        cmdStop.Select()
        ' These ImageLib events report progress per plane during reads and writes. They are
        ' detached in FormClosed so they no longer call into this form once it has closed.
        AddHandler ImageLib.LoadInProgress, AddressOf LoadInProgress
        AddHandler ImageLib.SaveInProgress, AddressOf SaveInProgress
        lblStatus.Text = "Ready..."
        System.Windows.Forms.Application.DoEvents()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub LoadInProgress(ByVal Plane As Integer)
        ' This routine shows the status of the current reading operation.

        Me.lblStatus2.Text = "Reading image number " & Plane
        Me.lblStatus2.ForeColor = Color.Black
        ' Yielding here repaints the label and lets a Stop click be processed while the library is
        ' still reading.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub SaveInProgress(ByVal Plane As Integer)
        ' This routine shows the status of the current writing operation.

        Me.lblStatus2.Text = "Writing image number " & Plane
        Me.lblStatus2.ForeColor = Color.Black
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' Only sets the flag. The loops in cmdContinue_Click and ProcessCube notice it at their
        ' next check and end early.
        KillProcess = True
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub fReduceMultiple_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim SetHeight As Integer

        SetHeight = Me.Height - 278
    End Sub

    Private Sub ProcessCube(ByRef Im As ImageLib.ImageType, ByRef ImProc As ImageLib.ImageType)
        ' This routine takes a FITS cube and finds the average frame.

        Dim i, j, k As Integer
        Dim N1, N2, N3 As Integer
        Dim v(0 To 1) As Double
        Dim Clipping As Double
        Dim Pix, DataMin, DataMax As Double

        ' The text is converted implicitly, and only when clipped averaging uses it.
        If rbClippedAverage.Checked = True Then
            Clipping = txtClipping.Text
        End If
        N1 = Im.N1
        N2 = Im.N2
        N3 = Im.N3

        ' Receives one value per pixel position. For each position, the N3 plane values are first
        ' gathered into v and then reduced to one number.
        ReDim ImProc.Data(0 To N1, 0 To N2)
        ReDim v(0 To N3)

        For i = 0 To N1 - 1
            For j = 0 To N2 - 1
                ' A Stop jumps to the end of the routine, leaving ImProc without header or
                ' metadata. The caller relies on KillProcess to avoid writing it.
                If KillProcess = True Then
                    GoTo Line5
                End If
                For k = 0 To N3 - 1
                    v(k) = Im.DataMP(i, j, k)
                Next k
                If rbMedian.Checked = True Then
                    ImProc.Data(i, j) = MathLib.Median(v, N3 - 1)
                End If
                If rbClippedAverage.Checked = True Then
                    ImProc.Data(i, j) = MathLib.ClippedMean(v, N3, Clipping)
                End If
            Next j
            ' Progress is shown once per row and uses the row index before it advances. With N1 =
            ' 100, the last update reads 99%, and then the label is set to Ready.
            lblStatus2.Text = "Calculating: " & Math.Round(100 * i / N1) & "% complete"
            System.Windows.Forms.Application.DoEvents()
        Next i
        lblStatus2.Text = "Ready..."
        System.Windows.Forms.Application.DoEvents()

        ' The output header starts from the source header. It is then changed to describe a single
        ' 2-D frame and given notes on the combining method and the number of planes used.
        ReDim ImProc.Header(0 To Im.NumHeader)
        ImProc.Header = Im.Header
        ImProc.NumHeader = Im.NumHeader
        ImageLib.ReplaceKeywordParmStr(ImProc.Header, ImProc.NumHeader, "NAXIS", "2 / Modified by PlateSolve3")
        ImageLib.ReplaceKeywordParmStr(ImProc.Header, ImProc.NumHeader, "NAXIS3", "1 / Modified by PlateSolve3")
        If rbMedian.Checked = True Then
            ImageLib.AppendHeader(ImProc.Header, ImProc.NumHeader, "PltSlv3 ", "FITS Cube was median combined by PlateSolve3")
        End If
        If rbClippedAverage.Checked = True Then
            ImageLib.AppendHeader(ImProc.Header, ImProc.NumHeader, "PltSlv3 ", "FITS Cube was averaged by PlateSolve3")
            ImageLib.AppendHeader(ImProc.Header, ImProc.NumHeader, "PltSlv3 ", "Clipping level = " & Clipping & " sigma")
        End If
        ImageLib.AppendHeader(ImProc.Header, ImProc.NumHeader, "PltSlv3", "NumImages = " & N3)

        ' Starting from extreme sentinel values means the first pixel replaces both of them. After
        ' that, the scan keeps the true minimum and maximum of the combined frame.
        DataMin = 1.0E+30
        DataMax = -1.0E+30
        For i = 0 To N1 - 1
            For j = 0 To N2 - 1
                Pix = ImProc.Data(i, j)
                DataMin = Math.Min(DataMin, Pix)
                DataMax = Math.Max(DataMax, Pix)
            Next j
        Next i

        ImProc.DataMin = DataMin
        ImProc.DataMax = DataMax
        ImProc.N1 = N1
        ImProc.N2 = N2
        ImProc.N3 = 0
        ImProc.Simple = True
        ' A BITPIX of -32 means 32-bit IEEE floating point in FITS. With BZERO 0 and BSCALE 1, the
        ' values are stored without scaling.
        ImProc.BitsPerPix = -32
        ImProc.NAxis = 2
        ImProc.BZero = 0
        ImProc.BScale = 1
Line5:
    End Sub

    Private Sub fMasterDark_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        IsLoaded = True
    End Sub

    Private Sub fMasterDark_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler ImageLib.LoadInProgress, AddressOf LoadInProgress
        RemoveHandler ImageLib.SaveInProgress, AddressOf SaveInProgress
    End Sub
End Class
