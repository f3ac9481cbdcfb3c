''' <summary>
''' Subtracts one chosen dark frame from each FITS image (.fit, .fits, .fts) in a chosen folder, or
''' in each of its immediate subfolders, and writes the results under a DarkSubtracted folder inside
''' that folder. The dark frame and the folder are picked through the one shared OpenFileDialog1.
''' GetAllFiles counts the FITS files and fills SubFolderPath and NumFolders according to the radio
''' buttons. cmdStart_Click rebuilds that list and calls ProcessDirectory for each folder in turn.
''' The Start button doubles as Stop: it sets Kill, which both loops check, and the click can only
''' get through because of the Application.DoEvents calls made during processing.
''' </summary>
Public Class fDarkSubtractFolder
    Dim DarkFileName As String
    Dim ImageFolder As String
    ''' <summary>
    ''' Reset to False on each start and set to True by a Stop click; it is checked before each
    ''' folder and before each image, so the image in progress still finishes.
    ''' </summary>
    Dim Kill As Boolean
    Dim HaveUDCat As Boolean


    ''' <summary>
    ''' Starts with indices 0 to 1000 and grows as needed. In single-folder mode, index 0 is ImageFolder itself.
    ''' </summary>
    Dim SubFolderPath(1000) As String
    ''' <summary>
    ''' Count of valid entries in SubFolderPath. Entries past this count may be left over from an
    ''' earlier scan.
    ''' </summary>
    Dim NumFolders As Integer

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub cmdRefIm_Click(sender As Object, e As EventArgs) Handles cmdRefIm.Click
        OpenFileDialog1.Title = "Select the dark frame"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|All files|*.*"
        ' FilterIndex is 1-based, so 3 preselects "All files".
        OpenFileDialog1.FilterIndex = 3

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            DarkFileName = OpenFileDialog1.FileName
            lblRefIm.Text = ValleRa.StringLib.TrimDelimited(DarkFileName, "\", 100)
        End If

    End Sub

    Private Sub cmdBrowseDir_Click(sender As Object, e As EventArgs) _
        Handles cmdBrowseDir.Click
        Dim NumFiles As Integer


        ' The file dialog stands in for a folder picker: the user browses into the folder and
        ' accepts the placeholder name. Since existence checks are off, that name need not exist,
        ' and GetDirectory keeps only the folder part.
        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.AddExtension = False
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Filter = ""
        OpenFileDialog1.CheckPathExists = False
        OpenFileDialog1.Title = "Please select folder where images are contained."

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ImageFolder = ValleRa.GenLib.GetDirectory(OpenFileDialog1.FileName)
            lblImageDirectory.Text = ValleRa.StringLib.TrimDelimited(ImageFolder, "\", 80)

            GetAllFiles(NumFiles)
            lblNumFiles.Text = NumFiles


        End If

    End Sub

    ''' <summary>
    ''' In subfolder mode only files directly inside each top-level subfolder are counted;
    ''' ImageFolder's own files and deeper levels are ignored. Every subfolder is listed even if it
    ''' holds no FITS files, and ProcessDirectory then returns early for it.
    ''' </summary>
    Sub GetAllFiles(ByRef NumFiles As Integer)
        Dim FileExt As String
        Dim FolderName As String

        NumFiles = 0

        NumFolders = 0

        If rbOnlyInFolder.Checked Then
            For Each sFile As String In System.IO.Directory.GetFiles(ImageFolder)
                FileExt = System.IO.Path.GetExtension(sFile)
                ' UCase makes the extension match case-insensitive, so ".Fit" also counts.
                If UCase(FileExt) = ".FITS" Or UCase(FileExt) = ".FIT" Or UCase(FileExt) = ".FTS" Then
                    NumFiles = NumFiles + 1
                End If
            Next sFile

            SubFolderPath(0) = ImageFolder
            NumFolders = 1

        Else
            For Each sFolder As String In System.IO.Directory.GetDirectories(ImageFolder, "*.*", IO.SearchOption.TopDirectoryOnly)
                FolderName = sFolder
                For Each sFile As String In System.IO.Directory.GetFiles(sFolder)
                    FileExt = System.IO.Path.GetExtension(sFile)
                    If UCase(FileExt) = ".FITS" Or UCase(FileExt) = ".FIT" Or UCase(FileExt) = ".FTS" Then
                        NumFiles = NumFiles + 1
                    End If
                Next sFile
                ' The array grows by doubling: for example, at NumFolders = 1001 the upper bound
                ' of 1000 is exceeded, so it is resized to 0..2002.
                If NumFolders > UBound(SubFolderPath) Then ReDim Preserve SubFolderPath(2 * NumFolders)
                SubFolderPath(NumFolders) = FolderName
                NumFolders += 1
            Next sFolder
        End If

        lblNumFiles.Text = NumFiles

    End Sub

    Private Sub rbOnlySubfolders_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbOnlySubfolders.CheckedChanged
        Dim NumFiles As Integer

        ' A rescan happens only once a folder has been chosen. A change of selection raises
        ' CheckedChanged on both radio buttons, so the scan runs twice.
        If ImageFolder <> "" Then
            GetAllFiles(NumFiles)
        End If
    End Sub

    Private Sub rbOnlyInFolder_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbOnlyInFolder.CheckedChanged
        Dim NumFiles As Integer

        If ImageFolder <> "" Then
            GetAllFiles(NumFiles)
        End If
    End Sub


    Private Sub cmdStart_Click(sender As System.Object, e As System.EventArgs) Handles cmdStart.Click
        Dim FolderName As String
        Dim NumFiles As Integer
        Dim N As Integer

        If ImageFolder = "" Then
            MsgBox("Please specify an image folder")
            Exit Sub
        End If

        If DarkFileName = "" Then
            MsgBox("Please specify a dark frame")
            Exit Sub
        End If

        ' The button caption serves as the run state: "Start" means idle.
        If cmdStart.Text = "Start" Then
            Kill = False
            cmdStart.Text = "Stop"
            Application.DoEvents()

            'this counts all the files in the image folder (+subfolder) and returns the count
            'also creates array of subfolders for ProcessDirectory
            GetAllFiles(NumFiles)
            lblNumFiles.Text = NumFiles

            ' Kill is tested before each folder, so Stop ends the run between folders as well as
            ' inside ProcessDirectory.
            For N = 0 To NumFolders - 1
                If Kill Then Exit For
                FolderName = SubFolderPath(N)
                ProcessDirectory(FolderName)

            Next


        Else
            ' This branch runs when Stop is clicked during a run, re-entering this handler through
            ' a DoEvents call inside the loop.
            Kill = True
            cmdStart.Text = "Start"
            Application.DoEvents()
        End If

        ' The caption returns to "Start" whether the loop finished, was stopped, or ended early.
        cmdStart.Text = "Start"


    End Sub

    '** This will process all files in the subfolder *****
    Private Sub ProcessDirectory(ByVal FolderName As String)
        Dim FitsFiles(1000) As String
        Dim NumFiles As Integer

        Dim FileExt As String

        Dim DName As String
        Dim DExt As String

        Dim DarImage As ValleRa.ImageLib.ImageType
        Dim Image As ValleRa.ImageLib.ImageType

        Dim DNaxis3 As Integer

        Dim NAxis3 As Integer

        Dim N As Integer
        Dim OK As Boolean
        Dim OutDir As String
        Dim ParentDir As String
        Dim ParentPos As Integer

        For Each sFile As String In System.IO.Directory.GetFiles(FolderName)
            FileExt = System.IO.Path.GetExtension(sFile)
            If UCase(FileExt) = ".FITS" Or UCase(FileExt) = ".FIT" Or UCase(FileExt) = ".FTS" Then
                ' FitsFiles grows by doubling, the same way as SubFolderPath. NumFiles starts at 0
                ' by VB default.
                If NumFiles > UBound(FitsFiles) Then ReDim Preserve FitsFiles(2 * NumFiles)
                FitsFiles(NumFiles) = sFile
                NumFiles += 1
            End If
        Next sFile

        If NumFiles = 0 Then
            Exit Sub
        End If

        ' In subfolder mode the subfolder's name is appended. For example, C:\Img\M31\a.fit goes
        ' to C:\Img\DarkSubtracted\M31\.
        OutDir = ImageFolder & "\DarkSubtracted\"
        If rbOnlySubfolders.Checked Then
            ParentDir = IO.Path.GetDirectoryName(FitsFiles(0))
            ParentDir = IO.Path.GetFileName(ParentDir)
            OutDir = OutDir + ParentDir + "\"
        End If

        If Not IO.Directory.Exists(OutDir) Then
            IO.Directory.CreateDirectory(OutDir)
        End If

        Dim Suffix As String

        '       Dark image
        Suffix = txtSuffix.Text

        lblStatus.Text = "Opening Dark Frame "
        lblStatus.ForeColor = Color.DarkRed
        Application.DoEvents()

        ' The dark is reopened once per folder. A frame with fewer than three axes is treated as
        ' one plane, so its depth is compared as 1.
        OK = ValleRa.ImageLib.OpenAnyImageType(DarkFileName, DarImage)
        DNaxis3 = DarImage.N3
        If DarImage.NAxis < 3 Then DNaxis3 = 1

        If Not OK Then
            MsgBox("Unable to open the dark frame")

            Exit Sub
        End If

        ' A failed open or a size mismatch shows a message and abandons the rest of this folder,
        ' but cmdStart_Click still moves on to the next folder.
        For N = 0 To NumFiles - 1
            If Kill Then Exit Sub
            Dim ImageName As String

            ImageName = FitsFiles(N)

            lblStatus.Text = "Opening Image " & N + 1 & " of " & NumFiles
            lblStatus.ForeColor = Color.DarkRed
            Application.DoEvents()

            OK = ValleRa.ImageLib.OpenAnyImageType(ImageName, Image)
            lblFileName.Text = ValleRa.StringLib.TrimDelimited(ImageName, "\", 100)
            NAxis3 = Image.N3
            If Image.NAxis < 3 Then NAxis3 = 1


            If Not OK Then
                MsgBox("Unable to open image: " & ImageName)
                Exit Sub
            End If


            If Not Image.N1 = DarImage.N1 Or Not Image.N2 = DarImage.N2 Or Not NAxis3 = DNaxis3 Then
                MsgBox("Dark is not the same size as image: " & ImageName)
                Exit Sub
            End If

            DExt = ValleRa.GenLib.GetExtension(ImageName)
            ' The output always gets a .fit extension. For example, a.fts with suffix "_d" becomes
            ' OutDir\a_d.fit.
            DName = ValleRa.GenLib.GetFileNameNoExtension(ImageName)
            DName = DName & Suffix & ".fit"
            DName = OutDir & DName

            ' Logs the centre pixel of the image and of the dark to fMain, using integer division
            ' for the centre indices.
            fMain.Put("DarkSub: Image:" & N & "  Val(N1/2,N2/2) = " & Image.Data(Image.N1 \ 2, Image.N2 \ 2) & " DarkVal(N1/2,N2/2) = " & DarImage.Data(Image.N1 \ 2, Image.N2 \ 2))
            lblStatus.Text = "Dark Subtracting Image " & N + 1
            lblStatus.ForeColor = Color.DarkRed
            Application.DoEvents()
            ' Nothing is written when DarkSubtract returns False. On success, BITPIX -32 and BZERO
            ' 0 are set in both the structure and the header, so the written file is 32-bit float
            ' with no offset.
            If ValleRa.ImageLib.DarkSubtract(Image, DarImage) Then
                Image.BitsPerPix = -32
                Image.BZero = 0.0

                ValleRa.ImageLib.ReplaceKeywordParmStr(Image.Header, Image.NumHeader, "BITPIX", "-32")
                ValleRa.ImageLib.ReplaceKeywordParmStr(Image.Header, Image.NumHeader, "BZERO", "0")
                ValleRa.ImageLib.WriteFITS(Image, DName, True)
            End If

            lblFileName.Text = ""

            ' The status is set to "Finished" after every image, not only after the last one.
            lblStatus.Text = "Finished"

        Next

    End Sub



End Class
