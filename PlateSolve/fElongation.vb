' Lets the user pick a folder of CSV results and counts the CSV files, either in that folder alone
' or in each of its immediate subfolders. It then reads every CSV file and logs each file's star
' count to ListBox1. The browse and radio-button handlers call GetAllFiles, which fills the shared
' SubFolderPath and NumFolders. cmdAnalyze_Click walks those folders in order and hands each one
' to ProcessDirectory, which passes each CSV path to ProcessCSV. ProcessCSV parses the header rows
' into one ImageParmsType and the star rows into a StarType array.
Option Explicit On
Imports System.IO
Imports ValleRa.GenLib
Imports ValleRa.StringLib

Public Class fElongation
    Public ImageFolder As String
    Public NumFiles As Integer
    ''' <summary>
    ''' Only the first NumFolders entries are meaningful; GetAllFiles resets the count on each call
    ''' and doubles the array when it is full.
    ''' </summary>
    Dim SubFolderPath(1000) As String
    Dim NumFolders As Integer
    ''' <summary>
    ''' ProcessDirectory sets this per folder: ImageFolder "...\Data" and a folder named "Night1"
    ''' give "...\Data\Night1_Obs.CSV".
    ''' </summary>
    Dim OutputFileName As String

    ''' <summary>
    ''' Each field comes from column 0 of one header row (rows 0 to 22) in the order ProcessCSV
    ''' assigns them.
    ''' </summary>
    Structure ImageParmsType
        Dim NumMatched As Integer
        Dim NumExtracted As Integer
        Dim VersionNum As String
        Dim Filter As String
        Dim Airmass As Double
        Dim JDObs As Double
        Dim N1 As Integer
        Dim N2 As Integer
        Dim RAImCenRad As Double
        Dim DecImCenRad As Double
        Dim WRMS As Double
        Dim AveBG As Double
        Dim ImScale As Double
        Dim MagOffset As Double
        Dim Exposure As Double
        Dim ApRadius As Double
        Dim BG0Radius As Double
        Dim BG1Radius As Double
        Dim DateObsStr As String
        Dim Alt As Double
        Dim Az As Double
        Dim Theta As Double
        Dim FileName As String
    End Structure

    ''' <summary>
    ''' ProcessCSV fills only Xcen through GaiaSN; the other fields keep their default values.
    ''' </summary>
    Public Structure StarType
        Dim Xcen As Double
        Dim Ycen As Double
        Dim RARad As Double
        Dim DecRad As Double
        Dim Total As Double
        Dim Max As Double
        Dim RMS As Double
        Dim SNR As Double
        Dim AR As Double   'AxisRatio
        Dim BGAve As Double
        Dim BGSig As Double
        Dim Theta As Double
        Dim Radius As Double
        Dim RARadRMS As Double
        Dim DecRadRMS As Double
        Dim SEMPRad As Double
        Dim ImageNum As Integer
        Dim GaiaSN As Integer
        Dim Use As Boolean
        Dim NumUsed As Integer
        Dim NumImages As Integer
        Dim StarIsOK As Boolean
        Dim GaiaRARad As Double
        Dim GaiaDecRad As Double
        Dim GaiaGMag As Double
        Dim GaiaDistErrRad As Double
        Dim GaiaEDR3index As Integer
    End Structure

    ''' <summary>
    ''' Exits before any directory scan when no folder has been chosen.
    ''' </summary>
    Private Sub cmdAnalyze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnalyze.Click
        Dim FolderName As String
        Dim N As Integer

        If ImageFolder = "" Then
            MsgBox("Please specify an image folder")
            Exit Sub
        End If

        ListBox1.Items.Clear()
        ' The count returned in N is not used; the call refreshes SubFolderPath and NumFolders so
        ' they match the current radio-button choice.
        GetAllFiles(N)
        For j = 0 To NumFolders - 1
            FolderName = SubFolderPath(j)
            Call ProcessDirectory(FolderName)
        Next j

    End Sub

    Private Sub ProcessDirectory(ByVal FolderName As String)

        Dim FileName As String
        Dim ImParmsArray(1000) As ImageParmsType
        ' Its size here does not matter, because ProcessCSV re-dimensions it to 10001 elements.
        Dim Star(1) As StarType
        Dim NumStars As Integer

        Dim Folder As String
        Dim K As Integer
        Dim N As Integer
        Dim NumFiles As Integer
        Dim FileArray(1000) As String

        Put("")
        Put("Folder: " + TrimDelimited(FolderName, "\", 100))

        'Get the number of CSV files in this folder
        NumFiles = 0
        For Each SdrFileName As String In Directory.GetFiles(FolderName)
            ' UCase makes the extension match case-insensitive. FileArray grows as needed.
            If UCase(Path.GetExtension(SdrFileName)) = ".CSV" Then
                ' Doubling example: the 1002nd file gives NumFiles 1001, which exceeds the upper
                ' bound of 1000, so the array grows to an upper bound of 2002.
                If NumFiles > UBound(FileArray) Then ReDim Preserve FileArray(2 * NumFiles)
                FileArray(NumFiles) = SdrFileName
                NumFiles += 1
            End If
        Next

        Put("   Numfiles: " & NumFiles)
        ' Keeps one ImParmsArray slot for each file index 0 to NumFiles-1.
        If NumFiles > UBound(ImParmsArray) Then ReDim Preserve ImParmsArray(NumFiles)
        If NumFiles <> 0 Then
            Folder = Path.GetDirectoryName(FileArray(0))
            ' InStrRev finds the last backslash, and Right keeps the text after it, so
            ' "...\Night1" becomes "Night1".
            K = InStrRev(Folder, "\")
            Folder = Strings.Right(Folder, Folder.Length - K)
            OutputFileName = ImageFolder + "\" + Folder + "_Obs.CSV"

            For N = 0 To NumFiles - 1
                FileName = FileArray(N)
                ' Star and NumStars are overwritten on each call; only ImParmsArray keeps a
                ' separate result per file.
                Call ProcessCSV(FileName, Star, NumStars, ImParmsArray(N))
                Put("File " & N & "  NumStars:" & NumStars)
                ' Star(0) holds a kept row only when NumStars is positive.
                If NumStars > 0 Then Put(Star(0).Xcen & "  " & Star(0).Ycen & "  " & Star(0).AR & "  " & Star(0).Theta)

            Next N

        End If

    End Sub

    ''' <summary>
    ''' Parsing relies on implicit conversion from the String grid to numeric fields. A cell that is
    ''' not numeric raises an exception.
    ''' </summary>
    Sub ProcessCSV(ByVal FileName As String, ByRef Star() As StarType, ByRef NumStars As Integer, ByRef ImParms As ImageParmsType)
        Dim N As Integer
        Dim NumHdrRows As Integer
        Dim NumHdrCols As Integer
        Dim S(10000, 100) As String

        ' Star rows are written from index 0 and advance only on kept rows.
        ReDim Star(10000)
        NumStars = 0
        StringLib.ReadCSV(FileName, S, NumHdrRows, NumHdrCols)
        ImParms.VersionNum = S(0, 0)
        ImParms.NumMatched = S(1, 0)
        ImParms.RAImCenRad = S(2, 0)
        ImParms.DecImCenRad = S(3, 0)
        ImParms.NumExtracted = S(4, 0)
        ImParms.WRMS = S(5, 0)
        ImParms.ImScale = S(6, 0)
        ImParms.AveBG = S(7, 0)
        ImParms.MagOffset = S(8, 0)
        ImParms.Airmass = S(9, 0)
        ImParms.JDObs = S(10, 0)
        ImParms.Exposure = S(11, 0)
        ImParms.ApRadius = S(12, 0)
        ImParms.BG0Radius = S(13, 0)
        ImParms.BG1Radius = S(14, 0)
        ImParms.N1 = S(15, 0)
        ImParms.N2 = S(16, 0)
        ImParms.DateObsStr = S(17, 0)
        ImParms.Alt = S(18, 0)
        ImParms.Az = S(19, 0)
        ImParms.Theta = S(20, 0)
        ImParms.Filter = S(21, 0)
        ImParms.FileName = S(22, 0)
        ' Star rows start at row 24, so row 23 is skipped. The data sits in columns 2 to 14.
        For N = 24 To NumHdrRows - 1
            Star(NumStars).Xcen = S(N, 2)
            Star(NumStars).Ycen = S(N, 3)
            Star(NumStars).RARad = S(N, 4)
            Star(NumStars).DecRad = S(N, 5)
            Star(NumStars).Total = S(N, 6)
            Star(NumStars).Max = S(N, 7)
            Star(NumStars).RMS = S(N, 8)
            Star(NumStars).SNR = S(N, 9)
            Star(NumStars).AR = S(N, 10)
            Star(NumStars).BGAve = S(N, 11)
            Star(NumStars).BGSig = S(N, 12)
            Star(NumStars).Theta = S(N, 13)
            Star(NumStars).GaiaSN = S(N, 14)
            ' A row is kept only when GaiaSN is positive; otherwise the next row overwrites its
            ' slot. GaiaSN values 5, 0, 7 leave Star(0) and Star(1) holding the first and third
            ' rows, with NumStars 2.
            If Star(NumStars).GaiaSN > 0 Then NumStars += 1
        Next N

    End Sub

    ''' <summary>
    ''' The file dialog works as a folder picker: CheckFileExists is off, so the user can accept the
    ''' "Select Folder" name, and GetDirectory keeps only its folder part.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim N As Integer

        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.AddExtension = False
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Filter = ""
        OpenFileDialog1.Title = "Please select folder where CSV PlateSolve results are contained."
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ImageFolder = ValleRa.GenLib.GetDirectory(OpenFileDialog1.FileName)
            lblImageDirectory.Text = TrimDelimited(ImageFolder, "\", 80)
            GetAllFiles(N)
            lblNumFiles.Text = N
        End If
    End Sub

    ''' <summary>
    ''' In subfolder mode, each subfolder is listed even if it holds no CSV files, and CSV files
    ''' directly in ImageFolder are neither counted nor processed.
    ''' </summary>
    Public Sub GetAllFiles(ByRef NumFiles As Integer)
        'Get all pathnames for the CSV file that needs analysis
        NumFiles = 0
        NumFolders = 0
        If rbOnlyInFolder.Checked Then
            'Only files in this folder
            For Each SdrFileName As String In Directory.GetFiles(ImageFolder)
                If UCase(Path.GetExtension(SdrFileName)) = ".CSV" Then
                    NumFiles += 1
                End If
            Next
            SubFolderPath(0) = ImageFolder
            NumFolders = 1
        Else
            'Only files in all imediate subfolders
            For Each subFolderName As String In Directory.GetDirectories(ImageFolder, "*.*", SearchOption.TopDirectoryOnly)
                For Each SdrFileName As String In Directory.GetFiles(subFolderName)
                    If UCase(Path.GetExtension(SdrFileName)) = ".CSV" Then
                        NumFiles = NumFiles + 1
                    End If
                Next
                ' The array doubles in the same way as FileArray, so there is no fixed limit on
                ' the number of subfolders.
                If NumFolders > UBound(SubFolderPath) Then ReDim Preserve SubFolderPath(2 * NumFolders)
                SubFolderPath(NumFolders) = subFolderName
                NumFolders += 1
            Next
        End If
        lblNumFiles.Text = NumFiles
    End Sub

    ''' <summary>
    ''' Recounts when the option changes, unless no folder has been chosen yet.
    ''' </summary>
    Private Sub rbOnlySubfolders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOnlySubfolders.CheckedChanged
        Dim NumFiles As Integer
        If ImageFolder = "" Then Exit Sub

        Call GetAllFiles(NumFiles)
        lblNumFiles.Text = NumFiles

    End Sub

    Private Sub rbOnlyInFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbOnlyInFolder.CheckedChanged
        Dim NumFiles As Integer
        If ImageFolder = "" Then Exit Sub
        Call GetAllFiles(NumFiles)
        lblNumFiles.Text = NumFiles
    End Sub

    ''' <summary>
    ''' Appends one line to the ListBox1 log that ProcessDirectory writes to.
    ''' </summary>
    Sub Put(ByVal S As String)
        ListBox1.Items.Add(S)
    End Sub
End Class
