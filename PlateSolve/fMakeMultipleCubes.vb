''' <summary>
''' Lets the user pick a folder by selecting any file inside it, then gathers the paths of its files
''' with FITS extensions into a fixed array and counts them in NumFITS, both kept as form state.
''' While scanning, the count label is refreshed every 100 matches, and the settings group is
''' enabled once more than two files are found.
''' </summary>
Public Class fMakeMultipleCubes

    ''' <summary>
    ''' Filled from index 0 on each browse, so valid paths are indices 0 to NumFITS-1.
    ''' </summary>
    Dim FileName(0 To 100000) As String
    Dim NumFITS As Integer

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim LastDir As String = SelectDirectory(mConfig.Config.DriftCalDir)
        If LastDir = "" Then Exit Sub
        lblFileName.Text = ValleRa.StringLib.TrimDelimited(LastDir, "\", 70)
        Dim Extension As String
        NumFITS = 0

        For Each f As String In System.IO.Directory.GetFiles(LastDir)
            Extension = System.IO.Path.GetExtension(f)
            ' UCase makes the extension test case-insensitive, so ".Fit" also matches.
            If UCase(Extension) = ".FITS" Or UCase(Extension) = ".FIT" Or UCase(Extension) = ".FTS" Then
                FileName(NumFITS) = f
                NumFITS += 1
                If NumFITS Mod 100 = 0 Then lblNumFITS.Text = NumFITS
            End If
            Application.DoEvents()
        Next

        lblNumFITS.Text = NumFITS
        If NumFITS > 2 Then GroupBox1.Enabled = True
    End Sub

    Private Function SelectDirectory(ByVal StartDir As String) As String
        OpenFileDialog1.InitialDirectory = StartDir
        OpenFileDialog1.Filter = "FITS files|*.fit; *.fits; *.fts"
        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.Title = "Select any file within the desired folder"
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.ValidateNames = False
        OpenFileDialog1.ShowDialog()
        ' If the dialog is cancelled with the placeholder name, GetDirectoryName returns an empty
        ' string, which the caller treats as no selection.
        Return System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
    End Function

    Private Sub cmdStartProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartProcess.Click

    End Sub
End Class
