Imports System.IO

Public Class fGenRefStars
    'This form generates reference stars from a bunch of background images or images that are in focus.
    Dim Kill As Boolean
    Dim FolderFullPath As String
    Dim OnlyInThisFolder As Boolean
    ''' <summary>
    ''' Starts with room for 1001 paths and grows as needed; NumFolders counts the filled slots.
    ''' </summary>
    Dim SubFolderPath(1000) As String
    Dim NumFolders As Integer
    Dim TotalCubesSaved As Integer


    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        'Find the FITS files to process
        Dim Extension As String
        ' Read only when browsing, so changing the option later needs another browse.
        OnlyInThisFolder = rbProcessOnly.Checked 'Process only this folder if the box is checked
        Try
            FolderFullPath = SelectDirectory(Config.GenMatchStarsDir) 'Extract the folder path from the file path
            lblFolder.Text = ValleRa.StringLib.TrimDelimited(FolderFullPath, "\", 70)
        Catch
            'Whatever....
        End Try
        lblStatus.Text = ""
        lblFileName.Text = ""
        txtMaxFITS.Text = ""
        'Are we ready to start?
        If FolderFullPath = "" Then Exit Sub
        ' Remembered as the starting folder for the next browse.
        Config.GenMatchStarsDir = FolderFullPath

        'Searches for image files in the folder or in all of its sub-folders
        Dim FileCnt As Integer
        If OnlyInThisFolder = True Then
            'One folder only - check how many FITS files
            FileCnt = 0
            For Each sFile As String In System.IO.Directory.GetFiles(FolderFullPath)
                Extension = Path.GetExtension(sFile)
                If UCase(Extension) = ".FITS" Or UCase(Extension) = ".FIT" Or UCase(Extension) = ".FTS" Then
                    FileCnt = FileCnt + 1
                End If
            Next
            SubFolderPath(0) = FolderFullPath
            NumFolders = 1
            txtMaxFITS.Text = FileCnt
            ' With fewer than four image files, Start is not enabled.
            If FileCnt < 4 Then cmdStart.Enabled = False : Exit Sub
        Else
            'Search all sub-folders
            Dim MaxFITS As Integer = 0
            NumFolders = 0
            ' The chosen folder itself is not scanned here, only its subfolders at every depth;
            ' folders with no image files are skipped.
            For Each SubFolder As String In System.IO.Directory.GetDirectories(FolderFullPath, "*.*", SearchOption.AllDirectories)
                FileCnt = 0
                For Each sFile As String In System.IO.Directory.GetFiles(SubFolder)
                    Extension = Path.GetExtension(sFile)
                    If UCase(Extension) = ".FITS" Or UCase(Extension) = ".FIT" Or UCase(Extension) = ".FTS" Then
                        FileCnt = FileCnt + 1
                    End If
                Next
                If FileCnt > 0 Then
                    MaxFITS = Math.Max(MaxFITS, FileCnt)
                    If NumFolders > UBound(SubFolderPath) Then ReDim Preserve SubFolderPath(NumFolders * 2)
                    SubFolderPath(NumFolders) = SubFolder
                    NumFolders += 1
                End If
            Next
            txtMaxFITS.Text = MaxFITS
        End If
        Application.DoEvents()
        lblNumFolders.Text = NumFolders
        cmdStart.Enabled = True
        lblNumFits.Enabled = True
        txtMaxFITS.Enabled = True
    End Sub

    Private Function SelectDirectory(ByVal StartDir As String) As String
        ' Set properties.
        OpenFileDialog1.InitialDirectory = StartDir
        OpenFileDialog1.Filter = "FITS files|*.fit; *.fits; *.fts"
        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.Title = "Select any file within the desired folder"
        ' CheckFileExists and ValidateNames are off so the placeholder name can be accepted; only
        ' the folder part of the returned path is used.
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.ValidateNames = False
        OpenFileDialog1.ShowDialog()
        ' If the dialog is cancelled, FileName stays "Select Folder", which has no folder part, so
        ' an empty string comes back.
        Return Path.GetDirectoryName(OpenFileDialog1.FileName)
    End Function


    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxAR.TextChanged

    End Sub
End Class
