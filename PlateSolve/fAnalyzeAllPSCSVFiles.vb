' Scans a chosen folder, or each of its immediate subfolders, for plate-solve result CSV files
' whose names end in "_PA", and tallies each Gaia-matched star's signal-to-noise ratio across
' every image. GetAllFiles builds the folder list that cmdAnalyze_Click walks, and
' ProcessDirectory calls ProcessCSV once per file. Stars are keyed by Gaia serial number into a
' star index that is shared across all folders of one run, and PSSSNR is filled as an
' image-by-star grid. Once every folder is done, FindWorstStar and FindWorstImage report the star
' seen in the fewest images and the image holding the fewest stars that reach the minimum SNR.
Imports ValleRa.INI
Imports System.Math
Imports ValleRa.Conversions
Imports ValleRa.StringLib
Imports ValleRa.GenLib
Imports ValleRa.GaiaEDR3
Imports ValleRa

Public Class fAnalyzeAllPSCSVFiles
    Public ImageFolder As String
    Public NumFiles As Integer
    ''' <summary>
    ''' This starts with room for 1001 folder paths, filled and grown by GetAllFiles.
    ''' </summary>
    Private SubFolderPath(1000) As String
    Private NumFolders As Integer
    Private OutputFileName As String
    Private GaiaEDR3CSVName As String
    Private GaiaEDR3Cat(2000) As GaiaEDR3Type
    Private NumGaiaEDR3 As Integer
    Private GaiaEDR3OK As Boolean
    ''' <summary>
    ''' PSSGaiaNum maps a star index to its Gaia serial number, and PSSSNR is indexed (image, star),
    ''' where the image index counts CSV files across every folder of the run; a star absent from an
    ''' image keeps SNR 0.
    ''' </summary>
    Private PSSGaiaNum(3000) As Integer, PSSSNR(3000, 3000) As Double
    Private PSSRemaining(3000) As Integer
    ''' <summary>
    ''' Both Used arrays are set True for all entries at the start of each analysis and act as
    ''' include filters in the two Find functions.
    ''' </summary>
    Private PSSCSVUsed(3000) As Boolean
    Private PSSUsed(3000) As Boolean
    Private NumPSS As Integer
    Private CSVFileName(3000) As String
    Private NumCSVFiles As Integer
    Private MinSNR, MaxRadiusPercent, Saturation As Double
    Private RejectSaturated As Boolean

    ''' <summary>
    ''' Header values from one CSV, read from column 0 of rows 0 through 22 by ProcessCSV; fields
    ''' whose cell is not numeric keep their previous value.
    ''' </summary>
    Structure ImageParmsType
        Dim NumMatched, NumExtracted As Integer
        Dim VersionNum As String
        Dim Filter As String
        Dim Airmass, JDObs As Double
        Dim N1, N2 As Integer
        Dim RAImCenRad, DecImCenRad, WRMS, AveBG, ImScale As Double 'pixels per radian
        Dim MagOffset, Exposure, ApRadius, BG0Radius, BG1Radius As Double 'ArcSecs
        Dim DateObsStr As String
        Dim Alt, Az, Theta As Double
        Dim FileName As String
    End Structure


    ''' <summary>
    ''' ProcessCSV fills Xcen through GaiaSN, and ProcessDirectory copies a subset into its
    ''' star-by-image grid before adding Radius, the raw elongation components and Use.
    ''' </summary>
    Structure StarType
        ' The first few items are read from a PlatSolve CSV file and should not change
        Dim Xcen, Ycen As Double
        Dim RARad As Double
        Dim DecRad As Double
        Dim Total As Double
        Dim Max As Double
        Dim RMS As Double
        Dim SNR As Double
        Dim AR As Double
        Dim BGAve As Double
        Dim BGSig As Double
        Dim Theta As Double
        Dim Radius, RARadRMS, DecRadRMS, SEMPRad As Double
        Dim ImageNum As Integer
        Dim GaiaSN As Integer
        Dim Use As Boolean
        Dim NumUsed, NumImages As Integer
        Dim StarIsOK As Boolean
        Dim GaiaRARad, GaiaDecRad, GaiaGMag, GaiaDistErrRad As Double
        Dim GaiaEDR3index As Integer
        Dim ElongX_AS, ElongY_AS As Double 'Raw elongation in Arc Seconds. 
        Dim ResElongX_AS, ResElongY_AS, ResElong_AS, ResElongTheta, ResElongSD As Double 'Residual elongation relative to most other stars in the same image
    End Structure

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        ' This local shadows the public NumFiles field, so the count shown here does not update
        ' that field.
        Dim NumFiles As Integer
        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.AddExtension = False
        ' With existence checks off, the user can accept the placeholder name, and only the
        ' directory part of the returned path is kept.
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Filter = ""
        OpenFileDialog1.Title = "Please select folder where CSV PlateSolve results are contained."
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ImageFolder = GetDirectory(OpenFileDialog1.FileName)
            lblImageDirectory.Text = TrimDelimited(ImageFolder, "\", 80)
            GetAllFiles(NumFiles)
            lblNumFiles.Text = NumFiles
            lblNumFolders.Text = NumFolders
        End If
    End Sub

    ''' <summary>
    ''' Counts matching CSVs and rebuilds SubFolderPath; the match needs a ".CSV" extension in any
    ''' case and a name ending exactly in "_PA", so "M42_001_PA.csv" counts and "m42_pa.CSV" does
    ''' not.
    ''' </summary>
    Sub GetAllFiles(ByRef NumFiles As Integer)
        Dim FileName, SubDirectory As String
        NumFiles = 0
        NumFolders = 0
        If rbOnlyInFolder.Checked Then
            For Each FileName In IO.Directory.GetFiles(ImageFolder)
                Dim Ext As String = IO.Path.GetExtension(FileName)
                SubDirectory = Strings.Right(GetFileNameNoExtension(FileName), 3)
                If UCase(Ext) = ".CSV" And SubDirectory = "_PA" Then
                    NumFiles += 1
                End If
            Next
            SubFolderPath(0) = ImageFolder
            NumFolders = 1
        Else
            For Each OnlySubFolder As String In IO.Directory.GetDirectories(ImageFolder, "*.*", IO.SearchOption.TopDirectoryOnly)
                For Each FileName In IO.Directory.GetFiles(OnlySubFolder)
                    Dim Ext As String = IO.Path.GetExtension(FileName)
                    SubDirectory = Strings.Right(GetFileNameNoExtension(FileName), 3)
                    If UCase(Ext) = ".CSV" And SubDirectory = "_PA" Then
                        NumFiles += 1
                    End If
                Next
                ' When the array is full it doubles: at NumFolders 1001 against an upper bound of
                ' 1000, it is resized to 0..2002.
                If NumFolders > UBound(SubFolderPath) Then ReDim Preserve SubFolderPath(2 * NumFolders)
                SubFolderPath(NumFolders) = OnlySubFolder
                NumFolders += 1
            Next
        End If
        lblNumFiles.Text = NumFiles
        lblNumFolders.Text = NumFolders
    End Sub

    ''' <summary>
    ''' Toggling the scope recounts at once, but only after a folder has been chosen.
    ''' </summary>
    Private Sub rbOnlySubfolders_CheckedChanged(sender As Object, e As EventArgs) Handles rbOnlySubfolders.CheckedChanged
        Dim NumFiles As Integer
        If ImageFolder <> "" Then
            GetAllFiles(NumFiles)
        End If
    End Sub

    Private Sub rbOnlyInFolder_CheckedChanged(sender As Object, e As EventArgs) Handles rbOnlyInFolder.CheckedChanged
        Dim NumFiles As Integer
        If ImageFolder <> "" Then
            GetAllFiles(NumFiles)
        End If
    End Sub

    Private Sub cmdGaiaEDR3CSV_Click(sender As Object, e As EventArgs) Handles cmdGaiaEDR3CSV.Click
        OpenFileDialog2.Title = "Select the CSV Input File"
        OpenFileDialog2.Filter = "CSV files|*.CSV"
        OpenFileDialog2.Filter += "|All files|*.*"
        OpenFileDialog2.FilterIndex = 1
        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            GaiaEDR3CSVName = OpenFileDialog2.FileName
            lblGaiaEDR3CSV.Text = TrimDelimited(GaiaEDR3CSVName, "\", 80)
        End If
    End Sub

    Private Sub cmdAnalyze_Click(sender As Object, e As EventArgs) Handles cmdAnalyze.Click
        Dim NumFiles As Integer
        ' An empty ImageFolder means Browse was never used.
        If ImageFolder = "" Then
            MsgBox("Please specify an image folder")
            Exit Sub
        End If
        ' The Gaia catalogue is optional; a failed read is reported but analysis carries on.
        If GaiaEDR3CSVName <> "" Then
            GaiaEDR3OK = ReadGaiaEDR3CSV(GaiaEDR3CSVName, GaiaEDR3Cat, NumGaiaEDR3)
            If Not GaiaEDR3OK Then
                MsgBox("Could not read Gaia EDR3 CSV File")
            End If
        End If

        ' The count and folder list are rebuilt here so that the current radio-button choice
        ' applies.
        GetAllFiles(NumFiles)
        If NumFiles = 0 Then
            MsgBox("There are no files to process.")
            Exit Sub
        End If
        ' Resets the whole 3001 by 3001 SNR grid and all inclusion flags, so results from an
        ' earlier run cannot carry into this one.
        For PSS As Integer = 0 To 3000
            PSSUsed(PSS) = True
            PSSCSVUsed(PSS) = True
            For Im As Integer = 0 To 3000
                PSSSNR(PSS, Im) = 0.0
            Next
        Next

        NumCSVFiles = 0
        NumPSS = 0
        ' These implicit string-to-Double conversions throw if a box holds non-numeric text.
        Saturation = txtSatVal.Text
        RejectSaturated = chkRejectSaturated.Checked
        MinSNR = txtMinSNR.Text
        MaxRadiusPercent = txtInclusionCirclePercent.Text
        ' NumPSS and NumCSVFiles are not reset between folders, so star and image indices keep
        ' growing across the whole run.
        For n As Integer = 0 To NumFolders - 1
            Dim FolderName As String = SubFolderPath(n)
            ProcessDirectory(FolderName)
        Next

        lblStatus.Text = "Finished..."
        lblStatus.ForeColor = Color.DarkGreen
        Application.DoEvents()
        Put("NumPSS = " & NumPSS)
        Put("NumCSVFiles = " & NumCSVFiles)

        Dim WorstStar, WorstImage As Integer, ImagesIncluded, StarsIncluded As Integer

        ' Each Find function returns the first entry with the lowest count; when there are no
        ' stars or images it returns 0, and the count stays at 100000.
        WorstStar = FindWorstStar(MinSNR, ImagesIncluded)
        WorstImage = FindWorstImage(MinSNR, StarsIncluded)
        Put("WorstStar = " & WorstStar & "  ImagesIncluded = " & ImagesIncluded)
        Put("WorstImage = " & WorstImage & "  NumGoodStars = " & StarsIncluded)
        ' Diagnostic dump of the first 11 images by 11 stars, in the same (image, star) order used
        ' to fill PSSSNR.
        For PSS As Integer = 0 To 10
            For ImNum As Integer = 0 To 10
                Put("ImageNum, StarNum, SNR = " & ImNum & "  " & PSS & "  " & Math.Round(PSSSNR(ImNum, PSS), 2))
            Next
        Next

    End Sub

    ''' <summary>
    ''' For each included image, counts included stars with SNR at or above MinSNR, and returns the
    ''' image with the smallest count. For example, counts of 40, 12 and 12 return image 1.
    ''' </summary>
    Private Function FindWorstImage(MinSNR As Double, ByRef NumGoodStars As Integer) As Integer
        Dim TotalSNR As Double, MinSNRStar As Integer
        NumGoodStars = 100000
        For Im As Integer = 0 To NumCSVFiles - 1
            If PSSCSVUsed(Im) Then
                MinSNRStar = 0
                For s As Integer = 0 To NumPSS - 1
                    If PSSUsed(s) And PSSSNR(Im, s) >= MinSNR Then
                        MinSNRStar += 1
                    End If
                Next
                If MinSNRStar < NumGoodStars Then
                    FindWorstImage = Im
                    NumGoodStars = MinSNRStar
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Mirror of FindWorstImage: for each included star, counts included images where its SNR meets
    ''' MinSNR, and keeps the lowest.
    ''' </summary>
    Private Function FindWorstStar(MinSNR As Double, ByRef ImagesIncluded As Integer) As Integer
        Dim TotalSNR As Double, MinSNRImages As Integer
        ImagesIncluded = 100000
        For s As Integer = 0 To NumPSS - 1
            If PSSUsed(s) Then
                MinSNRImages = 0
                For Im As Integer = 0 To NumCSVFiles - 1
                    If PSSCSVUsed(Im) And PSSSNR(Im, s) >= MinSNR Then
                        MinSNRImages += 1
                    End If
                Next
                If MinSNRImages < ImagesIncluded Then
                    FindWorstStar = s
                    ImagesIncluded = MinSNRImages
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Reads every "_PA" CSV in one folder, merges the stars into the run-wide star index, and
    ''' fills a folder-local grid plus the global PSSSNR grid.
    ''' </summary>
    Private Sub ProcessDirectory(FolderName As String)
        Dim i As Integer, NumStars As Integer, ImParms(1000) As ImageParmsType, Star(1) As StarType
        Dim ImageParms As ImageParmsType
        Dim ArrayStar(1, 1) As StarType
        Dim PSCount(10000) As Integer
        Dim StarList(10000) As StarType
        Dim PSNum As Integer, PSSNum As Integer, NumFilesFound As Integer
        Dim FileName, FileName2, ObsName, SaveObsDate1 As String, DaysSinceBest, BestMatchDays As Double
        Dim Theta, XCen, YCen, RadiusSquaredFromCenter, Area, TotalSNR, Airmass, AM As Double
        Dim JD, JD0, JDValid, Area1, Radius, CosBD As Double
        Dim SerialNum, ImNum As Integer
        Dim BestMatchSerialNum, BestMatchImNum As Integer
        Dim CSVFileList(1000) As String
        Put("")
        Put("Folder: " & TrimDelimited(FolderName, "\", 100))
        lblStatus.Text = "Processing folder: " & TrimDelimited(FolderName, "\", 60)
        lblStatus.ForeColor = Color.DarkRed
        Application.DoEvents()
        NumFilesFound = 0
        For Each FileName In IO.Directory.GetFiles(FolderName)
            Dim Ext As String = IO.Path.GetExtension(FileName)
            Dim SubDirectory As String = Strings.Right(GetFileNameNoExtension(FileName), 3)
            If UCase(Ext) = ".CSV" And SubDirectory = "_PA" Then
                ' Same doubling growth as SubFolderPath in GetAllFiles.
                If NumFilesFound > UBound(CSVFileList) Then ReDim Preserve CSVFileList(2 * NumFilesFound)
                CSVFileList(NumFilesFound) = FileName
                NumFilesFound += 1
            End If
        Next
        Put("   Numfiles: " & NumFilesFound)
        ' ImParms needs a slot for each file found, so it is enlarged when the folder holds more
        ' than 1001 files.
        If NumFilesFound > UBound(ImParms) Then ReDim Preserve ImParms(NumFilesFound)
        If NumFilesFound = 0 Then
            Exit Sub
        End If
        ' The last path segment becomes the observation name: for "C:\Data\Night1" this gives
        ' "Night1", and the output name becomes ImageFolder\Night1_ANALYSIS.CSV.
        ObsName = IO.Path.GetDirectoryName(CSVFileList(0))
        SerialNum = InStrRev(ObsName, "\")
        ObsName = Strings.Right(ObsName, ObsName.Length - SerialNum)
        OutputFileName = ImageFolder & "\" & ObsName & "_ANALYSIS.CSV"

        ' Rows are run-wide star indices and columns are file positions within this folder.
        ReDim ArrayStar(10000, NumFilesFound)

        For n As Integer = 0 To NumFilesFound - 1
            FileName = CSVFileList(n)
            ProcessCSV(FileName, Star, NumStars, ImParms(n))
            CSVFileName(NumCSVFiles) = FileName
            ' Accumulates a running total of each per-image header value across the folder's
            ' files.
            With ImageParms
                .JDObs += ImParms(n).JDObs
                .Airmass += ImParms(n).Airmass
                .Alt += ImParms(n).Alt
                .Az += ImParms(n).Az
                .NumMatched += ImParms(n).NumMatched
                .NumExtracted += ImParms(n).NumExtracted
                .WRMS += ImParms(n).WRMS
                .Exposure += ImParms(n).Exposure
                .RAImCenRad += ImParms(n).RAImCenRad
                .DecImCenRad += ImParms(n).DecImCenRad
                .ImScale += ImParms(n).ImScale
                .MagOffset += ImParms(n).MagOffset
                .ApRadius += ImParms(n).ApRadius
                .BG0Radius += ImParms(n).BG0Radius
                .BG1Radius += ImParms(n).BG1Radius
                .Theta += ImParms(n).Theta
                .N1 += ImParms(n).N1
                .N2 += ImParms(n).N2
            End With
            Dim Xim, Yim, InclusionRadius As Double
            Xim = ImParms(n).N1 / 2.0
            Yim = ImParms(n).N2 / 2.0
            ' The radius is a percentage of half the shorter image side; for example, 4096 by 3072
            ' at 80 percent gives 0.8 × 1536 = 1228.8 pixels.
            InclusionRadius = (txtInclusionCirclePercent.Text / 100.0) * (Min(ImParms(n).N1, ImParms(n).N2) / 2.0)
            For i = 0 To NumStars - 1
                PSNum = Star(i).GaiaSN
                ' Linear search for this Gaia serial number among stars already seen in any
                ' folder; if it is not found, the star gets the next index.
                For PSS As Integer = 0 To NumPSS - 1
                    If PSNum = PSSGaiaNum(PSS) Then
                        PSSNum = PSS
                        GoTo FoundIt
                    End If
                Next
                PSSNum = NumPSS
                PSSGaiaNum(PSSNum) = PSNum
                NumPSS += 1
FoundIt:
                ArrayStar(PSSNum, n).GaiaSN = Star(i).GaiaSN
                ArrayStar(PSSNum, n).RARad = Star(i).RARad
                ArrayStar(PSSNum, n).DecRad = Star(i).DecRad
                ArrayStar(PSSNum, n).SNR = Star(i).SNR
                ArrayStar(PSSNum, n).RMS = Star(i).RMS
                ArrayStar(PSSNum, n).Total = Star(i).Total
                ArrayStar(PSSNum, n).AR = Star(i).AR
                ArrayStar(PSSNum, n).Theta = Star(i).Theta
                ArrayStar(PSSNum, n).Xcen = Star(i).Xcen
                ArrayStar(PSSNum, n).Ycen = Star(i).Ycen
                ArrayStar(PSSNum, n).Max = Star(i).Max
                ' Distance in pixels from the image centre, which is compared with InclusionRadius
                ' below.
                ArrayStar(PSSNum, n).Radius = Sqrt((ArrayStar(PSSNum, n).Xcen - Xim) ^ 2 + (ArrayStar(PSSNum, n).Ycen - Yim) ^ 2)
                ' RMS in pixels divided by the scale in pixels per radian gives radians, and
                ' 206264.806 converts that to arcseconds. For example, RMS 2, AR 1.2 and a scale
                ' of 206264.8 give 2 × 2 × 0.2 = 0.8 arcsec, all along X when Theta is 0.
                ArrayStar(PSSNum, n).ElongX_AS = Star(i).RMS * 2.0 * 206264.80624709636 * (Star(i).AR - 1.0) / ImParms(n).ImScale * Cos(Star(i).Theta)
                ArrayStar(PSSNum, n).ElongY_AS = Star(i).RMS * 2.0 * 206264.80624709636 * (Star(i).AR - 1.0) / ImParms(n).ImScale * Sin(Star(i).Theta)
                ' An elongation axis at Theta and at Theta plus 180 degrees is the same, so the
                ' vector is flipped to keep X non-negative.
                If ArrayStar(PSSNum, n).ElongX_AS < 0 Then
                    ArrayStar(PSSNum, n).ElongX_AS = -ArrayStar(PSSNum, n).ElongX_AS
                    ArrayStar(PSSNum, n).ElongY_AS = -ArrayStar(PSSNum, n).ElongY_AS
                End If
                ' Use becomes False if any test fails: outside the inclusion circle, below minimum
                ' SNR, or above the saturation value while rejection is checked.
                ArrayStar(PSSNum, n).Use = True
                If ArrayStar(PSSNum, n).Radius > InclusionRadius Then
                    ArrayStar(PSSNum, n).Use = False

                End If
                If ArrayStar(PSSNum, n).SNR < txtMinSNR.Text Then
                    ArrayStar(PSSNum, n).Use = False
                End If
                If ArrayStar(PSSNum, n).Max > txtSatVal.Text And chkRejectSaturated.Checked Then
                    ArrayStar(PSSNum, n).Use = False
                End If
                ' SNR is stored whether or not Use is True, so the Find functions apply their own
                ' MinSNR test.
                PSSSNR(NumCSVFiles, PSSNum) = ArrayStar(PSSNum, n).SNR
                PSCount(PSSNum) += 1
            Next
            NumCSVFiles += 1
        Next

    End Sub

    ''' <summary>
    ''' Appends one line to the on-form log list.
    ''' </summary>
    Private Sub Put(S As String)
        ListBox1.Items.Add(S)
    End Sub

    ''' <summary>
    ''' Star is replaced with a fresh 10001-element array on each call, so the caller's small
    ''' placeholder array is discarded.
    ''' </summary>
    Sub ProcessCSV(FileName As String, ByRef Star() As StarType, ByRef NumStars As Integer, ByRef ImParms As ImageParmsType)
        Dim parms(10000, 100) As String, NumRows, NumColumns As Integer
        ReDim Star(10000)
        NumStars = 0
        ' The whole file is read into a string grid of up to 10001 rows by 101 columns.
        StringLib.ReadCSV(FileName, parms, NumRows, NumColumns)

        With ImParms
            .VersionNum = parms(0, 0)
            If IsNumeric(parms(1, 0)) Then .NumMatched = parms(1, 0)
            If IsNumeric(parms(2, 0)) Then .RAImCenRad = parms(2, 0)
            If IsNumeric(parms(3, 0)) Then .DecImCenRad = parms(3, 0)
            If IsNumeric(parms(4, 0)) Then .NumExtracted = parms(4, 0)
            If IsNumeric(parms(5, 0)) Then .WRMS = parms(5, 0)
            If IsNumeric(parms(6, 0)) Then .ImScale = parms(6, 0)
            If IsNumeric(parms(7, 0)) Then .AveBG = parms(7, 0)
            If IsNumeric(parms(8, 0)) Then .MagOffset = parms(8, 0)
            If IsNumeric(parms(9, 0)) Then .Airmass = parms(9, 0)
            If IsNumeric(parms(10, 0)) Then .JDObs = parms(10, 0)
            If IsNumeric(parms(11, 0)) Then .Exposure = parms(11, 0)
            If IsNumeric(parms(12, 0)) Then .ApRadius = parms(12, 0)
            If IsNumeric(parms(13, 0)) Then .BG0Radius = parms(13, 0)
            If IsNumeric(parms(14, 0)) Then .BG1Radius = parms(14, 0)
            If IsNumeric(parms(15, 0)) Then .N1 = parms(15, 0)
            If IsNumeric(parms(16, 0)) Then .N2 = parms(16, 0)
            .DateObsStr = parms(17, 0)
            If IsNumeric(parms(18, 0)) Then .Alt = parms(18, 0)
            If IsNumeric(parms(19, 0)) Then .Az = parms(19, 0)
            If IsNumeric(parms(20, 0)) Then .Theta = parms(20, 0)
            ' Filter and FileName are copied as text without any numeric check.
            .Filter = parms(21, 0)
            .FileName = parms(22, 0)
        End With
        Dim Row As Integer
        ' Star rows start at row 24, with values in columns 2 through 14.
        For Row = 24 To NumRows - 1
            Star(NumStars).Xcen = parms(Row, 2)
            Star(NumStars).Ycen = parms(Row, 3)
            Star(NumStars).RARad = parms(Row, 4)
            Star(NumStars).DecRad = parms(Row, 5)
            Star(NumStars).Total = parms(Row, 6)
            Star(NumStars).Max = parms(Row, 7)
            Star(NumStars).RMS = parms(Row, 8)
            Star(NumStars).SNR = parms(Row, 9)
            Star(NumStars).AR = parms(Row, 10)
            Star(NumStars).BGAve = parms(Row, 11)
            Star(NumStars).BGSig = parms(Row, 12)
            Star(NumStars).Theta = parms(Row, 13)
            Star(NumStars).GaiaSN = parms(Row, 14)
            ' A row is kept only when its Gaia serial number is positive; otherwise NumStars stays
            ' put and the next row overwrites that slot.
            If Star(NumStars).GaiaSN > 0 Then NumStars += 1
        Next
    End Sub


End Class
