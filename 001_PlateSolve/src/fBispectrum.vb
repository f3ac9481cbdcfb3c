Imports System.IO
Imports ValleRa
Imports ValleRa.GenLib
Public Class fBispectrum
    Dim NumFiles As Integer                 'Total number of files to be processed
    Dim ImageFileName(5000) As String       'image file name(s) to be converted
    Dim TargetFolder As String
    Dim Suffix As String
    Dim IsLoaded As Boolean
    Dim KillProcess As Boolean
    ' Event procedures
    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click
        Dim FileName As String
        Dim Proceed As Boolean
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.Title = "Select the FITS cubes to be processed"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            NumFiles = 0
            For Each FileName In OpenFileDialog1.FileNames
                ' Only the first 5000 names are stored, but every selected name is still counted
                ' so the check below can tell that more were chosen.
                If NumFiles < 5000 Then ImageFileName(NumFiles) = FileName
                NumFiles += 1
            Next FileName
            ' The count is capped after the loop, e.g. 6000 selected stores indices 0 to 4999 and
            ' sets NumFiles to 5000.
            If NumFiles > 5000 Then
                MsgBox("More than 5000 files were selected. The first 5000 will be processed.")
                NumFiles = 5000
            End If
            lblNum.Text = NumFiles
            ' Process is enabled only when files are chosen and, if a new folder is requested, a
            ' folder has been picked. The same test is repeated in the folder handlers so the
            ' button follows whichever input changed last.
            If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
                Proceed = True
            End If
            If NumFiles > 0 And Proceed = True Then
                cmdContinue.Enabled = True
            Else
                cmdContinue.Enabled = False
            End If
        End If
    End Sub
    Private Sub chkNewFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewFolder.CheckedChanged
        Dim Proceed As Boolean
        If chkNewFolder.Checked = True Then
            lblFolder.Enabled = True
            lblBrowse.Enabled = True
        Else
            lblFolder.Enabled = False
            lblBrowse.Enabled = False
        End If
        If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
            Proceed = True
        End If
        If NumFiles > 0 And Proceed = True Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub lblBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBrowse.Click
        Dim Proceed As Boolean
        SaveFileDialog1.FileName = "Select Folder"
        SaveFileDialog1.AddExtension = False
        SaveFileDialog1.Filter = ""
        SaveFileDialog1.Title = "Please select location to save Master Darks"
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            ' The save dialog is used only to pick a location; the typed file name is dropped and
            ' only its directory kept.
            TargetFolder = GetDirectory(SaveFileDialog1.FileName)
            lblFolder.Text = StringLib.TrimDelimited(TargetFolder, "\", 80)
            fMain.Put("Master Dark Folder = " + TargetFolder)
        End If
        If chkNewFolder.Checked = False Or (chkNewFolder.Checked = True And TargetFolder <> "") Then
            Proceed = True
        End If
        If NumFiles > 0 And Proceed = True Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        Dim Filnam, FilnamOut, FilnamExt As String
        Dim OK As Boolean
        Dim Image As ImageLib.ImageType
        Dim ImageSum As ImageLib.ImageType
        Dim k, NumberToProcess, i As Integer
        ' This is parsed even when all frames are chosen, so the box must hold a whole number in
        ' both modes.
        NumberToProcess = CInt(txtNumProc.Text)
        ListBox1.Items.Clear()
        cmdStop.Select()
        KillProcess = False
        Suffix = txtSuffix.Text
        ' An empty suffix falls back to the default so that, when saving beside the source, the
        ' output name never equals the input name.
        If Suffix = "" Then Suffix = "_BiSp"

        For k = 0 To NumFiles - 1
            If KillProcess = True Then Exit For
            Filnam = ImageFileName(k)
            FilnamExt = GetExtension(Filnam)
            FilnamOut = GetFileNameNoExtension(Filnam) + Suffix + FilnamExt
            If chkNewFolder.Checked = True Then
                FilnamOut = TargetFolder + "\" + FilnamOut
            Else
                FilnamOut = GetDirectory(Filnam) + "\" + FilnamOut
            End If
            lblStatus.Text = "Cube " + CStr(k + 1) + " of " + CStr(NumFiles)
            lblStatus.ForeColor = Color.DarkRed
            lblFileName.Text = "Working on:  " + StringLib.TrimDelimited(Filnam, "\", 90)
            lblFileName.ForeColor = Color.DarkBlue

            If rbAll.Checked = False Then OK = ImageLib.ReadFITS(Filnam, Image, Nothing, True, NumberToProcess)
            If rbAll.Checked = True Then OK = ImageLib.ReadFITS(Filnam, Image, Nothing, True, 0)
            fMain.Put("Numheader = " + CStr(Image.NumHeader))
            lblStatus2.Text = ""
            ' The cancel flag is tested again after reading, because LoadInProgress pumps messages
            ' during the read and Cancel may have been clicked then.
            If KillProcess = True Then Exit For
            Application.DoEvents()
            i = Image.N3
            If OK = False Then
                ListBox1.Items.Add("---- Error: Could not open:")
                ListBox1.Items.Add(StringLib.TrimDelimited(Filnam, "\", 100))
            End If
            If OK = True Then
                ' A cube needs frames of at least 10 by 10 pixels and at least 4 planes; anything
                ' smaller is logged and skipped.
                If Image.N1 < 10 Or Image.N2 < 10 Or i < 4 Then
                    OK = False
                    ListBox1.Items.Add("---- Error: File is not a valid FITS cube:")
                    ListBox1.Items.Add(StringLib.TrimDelimited(Filnam, "\", 100))
                End If
                If OK = True Then
                    ListBox1.Items.Add("Opened: " + StringLib.TrimDelimited(Filnam, "\", 90))
                    Application.DoEvents()
                    Call ProcessCube(Image, ImageSum)
                    ' After a cancel during processing the result is not written and "Saved" is
                    ' not logged.
                    If KillProcess = False Then ImageLib.WriteFITS(ImageSum, FilnamOut, False)
                    If KillProcess = True Then Exit For
                    ListBox1.Items.Add("Saved: " + StringLib.TrimDelimited(FilnamOut, "\", 90))
                    Application.DoEvents()
                End If
            End If
        Next k
        lblStatus.Text = "Ready... "
        lblStatus.ForeColor = Color.DarkGreen
        lblStatus2.Text = ""
    End Sub
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        cmdStop.Select()
        ' Each plane read raises this event, which updates the status and pumps messages so the
        ' form stays responsive.
        AddHandler ImageLib.LoadInProgress, AddressOf LoadInProgress
        lblStatus.Text = "Ready..."
        Application.DoEvents()

    End Sub
    Private Sub LoadInProgress(ByVal Plane As Integer)
        lblStatus2.Text = "Reading image number " + CStr(Plane)
        lblStatus2.ForeColor = Color.Black
        Application.DoEvents()
    End Sub
    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        ' This only sets a flag; the loop in cmdContinue_Click checks it between steps.
        KillProcess = True
        Application.DoEvents()
    End Sub
    Private Sub fReduceMultiple_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim i As Integer = Me.Height - 278
        ' The list grows with the form but never drops below 50 pixels.
        If i < 50 Then i = 50
        ListBox1.Height = i
    End Sub
    Private Sub fMasterDark_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        IsLoaded = True
    End Sub
    Private Sub ProcessCube(ByRef Im As ImageLib.ImageType, ByRef ImProc As ImageLib.ImageType)
    End Sub

End Class
