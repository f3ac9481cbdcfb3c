' Builds a batch dark-frame subtraction: the user picks one dark frame, up to 200 light images
' and, optionally, a separate output folder. Each of the three picker handlers and the folder
' checkbox repeats the same readiness test, so Continue is enabled only once a dark frame is set,
' at least one image is chosen and, if a new folder is requested, a folder is set. Continue then
' opens the dark once, subtracts it from each image in turn and writes each result as a FITS file
' with a suffix.
Imports System.Drawing
Imports ValleRa
Imports ValleRa.ImageLib

Public Class fDarkSubtract
    Dim RefFileName As String
    Dim NumFiles As Integer
    ''' <summary>
    ''' Declares indices 0 to 200, but only the first 200 slots are ever filled because the count is
    ''' capped at 200.
    ''' </summary>
    Dim ImageFileName(200) As String
    Dim TargetFolder As String
    Dim Suffix As String
    Private Sub cmdRefIm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefIm.Click
        'Picks a reference image to subtract from all others

        OpenFileDialog1.Title = "Select the dark frame"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter &= "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog1.Filter &= "|All files|*.*"
        ' FilterIndex is 1-based, so 3 selects the "All files" entry.
        OpenFileDialog1.FilterIndex = 3
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            RefFileName = OpenFileDialog1.FileName
            lblRefIm.Text = StringLib.TrimDelimited(RefFileName, "\", 80)
        End If

        Dim FolderChecked As Boolean
        ' And binds tighter than Or, so this reads: no new folder wanted, or a new folder wanted
        ' and one chosen; otherwise FolderChecked stays at its default False.
        If chkNewFolder.Checked = False Or chkNewFolder.Checked = True And TargetFolder <> "" Then FolderChecked = True

        ' An unset RefFileName is Nothing, which VB compares as equal to "", so Continue stays
        ' disabled until a dark frame is picked.
        If RefFileName <> "" And NumFiles > 0 And FolderChecked = True Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click
        OpenFileDialog2.Multiselect = True

        Dim FileName As String
        OpenFileDialog2.Title = "Select the image files to be dark subtracted"
        OpenFileDialog2.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog2.Filter &= "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog2.Filter &= "|All files|*.*"
        OpenFileDialog2.FilterIndex = 3
        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Every name is counted but only the first 200 are stored; e.g. selecting 250 files
            ' stores 200, counts 250, warns, then sets the count to 200.
            NumFiles = 0
            For Each FileName In OpenFileDialog2.FileNames
                If NumFiles < 200 Then ImageFileName(NumFiles) = FileName
                NumFiles += 1
            Next
            If NumFiles > 200 Then
                MsgBox("More than 200 files were selected. The first 200 will be processed.")
                NumFiles = 200
            End If
            lblNum.Text = CStr(NumFiles)

            Dim FolderChecked As Boolean
            If chkNewFolder.Checked = False Or chkNewFolder.Checked = True And TargetFolder <> "" Then FolderChecked = True

            If RefFileName <> "" And NumFiles > 0 And FolderChecked = True Then
                cmdContinue.Enabled = True
            Else
                cmdContinue.Enabled = False
            End If
        End If
    End Sub
    Private Sub chkNewFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewFolder.CheckedChanged
        If chkNewFolder.Checked = True Then
            lblFolder.Enabled = True
            lblBrowse.Enabled = True
        Else
            lblFolder.Enabled = False
            lblBrowse.Enabled = False
        End If

        Dim FolderChecked As Boolean
        If chkNewFolder.Checked = False Or chkNewFolder.Checked = True And TargetFolder <> "" Then FolderChecked = True

        If RefFileName <> "" And NumFiles > 0 And FolderChecked = True Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub lblBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBrowse.Click
        ' The save dialog acts as a folder picker: only the directory part of whatever path the
        ' user confirms is kept.
        SaveFileDialog1.FileName = "Select Folder"
        SaveFileDialog1.AddExtension = False
        SaveFileDialog1.Filter = ""
        SaveFileDialog1.Title = "Please select location to save dark subtracted images"

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TargetFolder = GenLib.GetDirectory(SaveFileDialog1.FileName)
            lblFolder.Text = StringLib.TrimDelimited(TargetFolder, "\", 80)
        End If


        Dim FolderChecked As Boolean
        If chkNewFolder.Checked = False Or chkNewFolder.Checked = True And TargetFolder <> "" Then FolderChecked = True

        If RefFileName <> "" And NumFiles > 0 And FolderChecked = True Then
            cmdContinue.Enabled = True
        Else
            cmdContinue.Enabled = False
        End If
    End Sub

    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        Suffix = txtSuffix.Text
        ' An empty suffix box falls back to "_D".
        If Suffix = "" Then Suffix = "_D"

        Dim FileNameIn As String
        Dim FileNameOut As String

        'Open the dark frame first
        lblStatus.Text = "Opening Dark Frame "
        lblStatus.ForeColor = Color.DarkRed
        Application.DoEvents()
        Dim Image1 As ImageType, Image2 As ImageType
        Dim res As Boolean = OpenAnyImageType(RefFileName, Image2)
        Dim N3Image2 As Integer
        ' For images with fewer than three axes the third dimension is treated as 1, so a 2-D dark
        ' compares equal to 2-D images.
        N3Image2 = Image2.N3 : If Image2.NAxis < 3 Then N3Image2 = 1
        If res = False Then
            MsgBox("Unable to open the dark frame")
            Exit Sub
        End If


        'next open each other image in turn
        Dim i As Integer
        Dim N3Image1 As Integer
        ' Any open failure or size mismatch ends the whole batch; files already written stay on
        ' disk.
        For i = 0 To NumFiles - 1
            FileNameIn = ImageFileName(i)
            lblStatus.Text = "Opening Image " & i + 1 & " of " & NumFiles
            lblStatus.ForeColor = Color.DarkRed
            Application.DoEvents()
            'Open the image
            Dim res2 As Boolean = OpenAnyImageType(FileNameIn, Image1)
            N3Image1 = Image1.N3 : If Image1.NAxis < 3 Then N3Image1 = 1
            If res2 = False Then
                MsgBox("Unable to open image: " & FileNameIn)
                Exit Sub
            End If


            'Check its the same size
            If Image1.N1 <> Image2.N1 Or Image1.N2 <> Image2.N2 Or N3Image1 <> N3Image2 Then
                MsgBox("Dark is not the same size as image: " & FileNameIn)
                Exit Sub
            End If

            'Create the output filename
            Dim Extension As String
            Extension = GenLib.GetExtension(FileNameIn)
            ' The output is always FITS whatever the input type, e.g. m31.png with the default
            ' suffix becomes m31_D.fit.
            FileNameOut = GenLib.GetFileNameNoExtension(FileNameIn) & Suffix & ".fit"

            'Now check whether its in the same dir, or a different dir
            If chkNewFolder.Checked = True Then
                ' Output goes to the chosen folder when the checkbox is ticked, otherwise beside
                ' the source file.
                FileNameOut = TargetFolder & "\" & FileNameOut
            Else
                FileNameOut = GenLib.GetDirectory(FileNameIn) & "\" & FileNameOut
            End If


            'Perform the dark subtraction
            lblStatus.Text = "Dark Subtracting Image " & i + 1
            lblStatus.ForeColor = Color.DarkRed
            Application.DoEvents()
            ' Only a True result is written; a False result skips this image silently and the loop
            ' carries on.
            Dim bRes As Boolean = DarkSubtract(Image1, Image2)
            If bRes = True Then
                'Write the file back into the output directory 
                Image1.BitsPerPix = -32
                WriteFITS(Image1, FileNameOut, False)
            End If

        Next i
        lblStatus.Text = "Ready... "
        lblStatus.ForeColor = Color.DarkGreen

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Owner = fMain
        TopLevel = True

    End Sub
End Class
