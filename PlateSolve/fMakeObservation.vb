' Builds one averaged astrometric observation file per folder of per-image star CSV files whose
' names end in "_PA". GetAllFiles fills the shared SubFolderPath and NumFolders, and
' cmdAnalyze_Click then hands each folder to ProcessDirectory. ProcessDirectory reads every file
' with ProcessCSV and lines up each Gaia sequence number across images in the Link grid. It
' averages and filters the stars, fits polynomial plate and elongation surfaces per image for
' listing in the form, and calls WriteOutputCSV. WriteOutputCSV writes to the OutputFileName that
' ProcessDirectory set just before, and it uses the EDR3 catalog that cmdAnalyze_Click loaded.
Imports System.IO
Imports ValleRa

Public Class fMakeObservation
    ''' <summary>
    ''' Set only by cmdBrowse_Click. Every search, and every output file path, starts from this
    ''' folder.
    ''' </summary>
    Public ImageFolder As String
    Public NumFiles As Integer
    ''' <summary>
    ''' Folders to process, filled by GetAllFiles from index 0 to NumFolders - 1. It is doubled with
    ''' ReDim Preserve when more than 1001 subfolders are found.
    ''' </summary>
    Dim SubFolderPath(1000) As String
    Private NumFolders As Integer
    ''' <summary>
    ''' Set per folder by ProcessDirectory and read by WriteOutputCSV, so the writer must run after
    ''' ProcessDirectory has named the file.
    ''' </summary>
    Dim OutputFileName As String
    Private GaiaEDR3CSVName As String
    ''' <summary>
    ''' Filled by ReadGaiaEDR3CSV in cmdAnalyze_Click. WriteOutputCSV reads Parallax, BPmag and
    ''' RPmag from it through the index stored in each star's GaiaEDR3index.
    ''' </summary>
    Private GaiaEDR3Cat(2000) As ValleRa.GaiaEDR3.GaiaEDR3Type
    Private NumGaiaEDR3 As Integer
    ''' <summary>
    ''' False unless the last read of the EDR3 CSV succeeded. When False, every star gets
    ''' GaiaEDR3index = -1 and the EDR3 columns are left out.
    ''' </summary>
    Private GaiaEDR3OK As Boolean

    ''' <summary>
    ''' Header values of one solved image, read from rows 0 to 22 of its CSV. ProcessDirectory also
    ''' uses one instance as a running sum and then as the per-folder average.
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
    ''' Serves three roles: one detection from ProcessCSV, one star-by-image cell in Link, and one
    ''' per-star aggregate in Stats. Each role fills only some of the fields.
    ''' </summary>
    Structure StarType
        Dim Xcen As Double
        Dim Ycen As Double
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
        Dim ElongX_AS As Double
        Dim ElongY_AS As Double
        Dim ResElongX_AS As Double
        Dim ResElongY_AS As Double
        Dim ResElong_AS As Double
        Dim ResElongTheta As Double
        Dim ResElongSD As Double
    End Structure

    ''' <summary>
    ''' Needs a folder from cmdBrowse_Click. Reloads the optional EDR3 catalog, rebuilds the folder
    ''' list, then processes each folder in turn, writing one output CSV for each.
    ''' </summary>
    Private Sub cmdAnalyze_Click(sender As Object, e As EventArgs) Handles cmdAnalyze.Click
        Dim j As Integer
        Dim NumCSVFiles As Integer

        If ImageFolder = "" Then
            MsgBox("Please specify an image folder")
            Exit Sub
        End If

        ' A failed read only warns. Processing continues with GaiaEDR3OK False, so the output
        ' simply lacks the EDR3 columns.
        If GaiaEDR3CSVName <> "" Then
            GaiaEDR3OK = ValleRa.GaiaEDR3.ReadGaiaEDR3CSV(GaiaEDR3CSVName, GaiaEDR3Cat, NumGaiaEDR3)
            If Not GaiaEDR3OK Then MsgBox("Could not read Gaia EDR3 CSV File")
        End If

        ListBox1.Items.Clear()          'To clear the output Text window

        Dim Directory As String

        ' This must run before the loop below, because it refills SubFolderPath and NumFolders
        ' according to the radio buttons.
        Call GetAllFiles(NumCSVFiles)              'To get all the CSV files in the folder

        If NumCSVFiles = 0 Then
            MsgBox("There are no files to process.")
            Exit Sub
        End If

        For j = 0 To NumFolders - 1             'Loop over each directory and process all the files in the directory
            Directory = SubFolderPath(j)
            Call ProcessDirectory(Directory)    'Process 1 folder at a time.  Creates one output file for each folder
        Next j


        lblStatus.Text = "Finished..."
        lblStatus.ForeColor = Color.DarkGreen
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Processes one folder in stages. It reads each file, links detections by Gaia sequence number
    ''' and filters each detection and each star. It sigma-clips on SEMP and fits the plate and
    ''' elongation surfaces per image. Finally it writes the result. Arrays are sized to fixed
    ''' limits: 10001 linked stars and 1001 images.
    ''' </summary>
    Private Sub ProcessDirectory(FolderName As String)
        Dim Star(0 To 1) As StarType
        Dim ImParms(0 To 1000) As ImageParmsType
        Dim AveImParms As ImageParmsType
        Dim NumImages As Integer
        Dim SeqNum(0 To 10000) As Integer
        Dim NumSeqNum As Integer
        Dim SeqIndex As Integer
        Dim StarMatched As Integer
        Dim Link(0 To 1, 0 To 1) As StarType
        Dim NumJ(0 To 10000) As Integer
        Dim CSVFileName As String
        Dim NumAcceptedStars As Integer
        Dim AveSEMP As Double
        Dim NumSEMPStars As Double
        Dim NS As Integer
        Dim Sigma As Double
        Dim AveSEMPMAS As Double
        Dim SigmaLimit As Double
        Dim Stats(0 To 10000) As StarType
        Dim CSVFile(0 To 1000) As String
        Dim NumCSVFiles As Integer
        Dim P As Integer
        Dim TempStr As String
        Dim NumGaiaFound As Integer
        Dim NumGaiaNotFound As Integer
        Dim OK As Boolean
        Dim EpochStr As String
        Dim Radius As Double

        ' The epoch text is passed unchanged to the catalog lookups below.
        EpochStr = txtEpoch.Text

        Put("")
        Put("Folder: " & StringLib.TrimDelimited(FolderName, "\", 100))

        lblStatus.Text = "Processing folder: " & ValleRa.StringLib.TrimDelimited(FolderName, "\", 60)
        lblStatus.ForeColor = Color.DarkRed
        Application.DoEvents()

        Dim i, j As Integer
        NumCSVFiles = 0

        ' Only the folder itself is searched, not its subfolders. The files are taken in the order
        ' Directory.GetFiles returns them, and that order becomes the image index used in Link and
        ' in the "Fitting image" lines.
        For Each T As String In Directory.GetFiles(FolderName)
            Dim extension As String = Path.GetExtension(T)
            Dim RightStr As String
            RightStr = Strings.Right(GenLib.GetFileNameNoExtension(T), 3)

            ' The extension test ignores case. The file name without its extension must end in
            ' "_PA".
            If UCase(extension) = ".CSV" And RightStr = "_PA" Then
                'OK, we have a file extension we like
                If NumCSVFiles > UBound(CSVFile) Then ReDim Preserve CSVFile(2 * NumCSVFiles)
                CSVFile(NumCSVFiles) = T
                NumCSVFiles += 1
            End If
        Next
        Put("   Numfiles: " & NumCSVFiles)
        ' Keeps one header slot per image when there are more than 1001 files.
        If NumCSVFiles > UBound(ImParms) Then ReDim Preserve ImParms(NumCSVFiles)


        If NumCSVFiles = 0 Then Exit Sub


        Dim iPos As Integer

        NumImages = NumCSVFiles

        ' Names the output after the last folder of the first file's path. For example,
        ' C:\Img\Night1\a_PA.csv gives TempStr "Night1" and the output file
        ' ImageFolder\Night1_Obs.CSV.
        TempStr = Path.GetDirectoryName(CSVFile(0))
        iPos = InStrRev(TempStr, "\")
        TempStr = Strings.Right(TempStr, TempStr.Length - iPos)
        OutputFileName = ImageFolder & "\" & TempStr & "_Obs.CSV"


        'This code makes observations of all the stars found in the files.
        'The output is a file which has the results for all the stars.

        'Link() holds each star (row) in each image (column).
        'SeqNum() holds the Gaia sequence number of each star, NumSeqNum is the number of stars.

        ReDim Link(0 To 10000, 0 To NumImages)

        'This reads in each CSV file, and fills the variables with the data
        For i = 0 To NumImages - 1
            ' ProcessCSV re-dimensions Star and resets NS on every call, so Star holds only the
            ' current image's matched detections.
            CSVFileName = CSVFile(i)
            Call ProcessCSV(CSVFileName, Star, NS, ImParms(i))

            ' Sums every header field here. They are divided by NumImages after the loop to give
            ' the folder averages written to the output.
            AveImParms.JDObs += ImParms(i).JDObs
            AveImParms.Airmass += ImParms(i).Airmass
            AveImParms.Alt += ImParms(i).Alt
            AveImParms.Az += ImParms(i).Az

            AveImParms.NumMatched += ImParms(i).NumMatched
            AveImParms.NumExtracted += ImParms(i).NumExtracted

            AveImParms.WRMS += ImParms(i).WRMS
            AveImParms.Exposure += ImParms(i).Exposure

            AveImParms.RAImCenRad += ImParms(i).RAImCenRad
            AveImParms.DecImCenRad += ImParms(i).DecImCenRad
            AveImParms.ImScale += ImParms(i).ImScale
            AveImParms.MagOffset += ImParms(i).MagOffset

            AveImParms.ApRadius += ImParms(i).ApRadius
            AveImParms.BG0Radius += ImParms(i).BG0Radius
            AveImParms.BG1Radius += ImParms(i).BG1Radius
            AveImParms.Theta += ImParms(i).Theta
            AveImParms.N1 += ImParms(i).N1
            AveImParms.N2 += ImParms(i).N2

            ' The image centre in pixels. Radius below is each detection's distance from it.
            Dim xNcen As Double = ImParms(i).N1 / 2.0
            Dim yNcen As Double = ImParms(i).N2 / 2.0
            ' A circle whose radius is a percentage of half the shorter image side. For example,
            ' with 4000x3000 pixels and 90 percent, the radius is 0.9*1500 = 1350 pixels around
            ' (2000,1500).
            Dim InclusionCircleRad As Double = (CDbl(txtInclusionCirclePercent.Text) / 100.0) * (Math.Min(ImParms(i).N1, ImParms(i).N2) / 2.0)

            For j = 0 To NS - 1
                StarMatched = Star(j).GaiaSN

                ' Searches the stars already seen for this Gaia sequence number. A match reuses
                ' its Link row, and the GoTo skips the append below.
                For P = 0 To NumSeqNum - 1
                    If StarMatched = SeqNum(P) Then
                        SeqIndex = P
                        GoTo FoundNumSeqNum
                    End If
                Next P


                ' The first appearance of a sequence number gets the next free row. Row indexes
                ' therefore follow the order of first sighting across the images.
                SeqIndex = NumSeqNum  'Star is not yet in the array, so add it
                SeqNum(SeqIndex) = StarMatched
                NumSeqNum += 1

' A star absent from an image leaves its Link cell at default values: GaiaSN 0 and Use False.
' Later loops test both to skip such cells.
FoundNumSeqNum:
                Link(SeqIndex, i).GaiaSN = Star(j).GaiaSN
                Link(SeqIndex, i).RARad = Star(j).RARad
                Link(SeqIndex, i).DecRad = Star(j).DecRad
                Link(SeqIndex, i).SNR = Star(j).SNR
                Link(SeqIndex, i).RMS = Star(j).RMS
                Link(SeqIndex, i).Total = Star(j).Total
                Link(SeqIndex, i).AR = Star(j).AR
                Link(SeqIndex, i).Theta = Star(j).Theta
                Link(SeqIndex, i).Xcen = Star(j).Xcen
                Link(SeqIndex, i).Ycen = Star(j).Ycen

                Link(SeqIndex, i).Max = Star(j).Max
                Link(SeqIndex, i).Radius = Math.Sqrt((Link(SeqIndex, i).Xcen - xNcen) ^ 2 + (Link(SeqIndex, i).Ycen - yNcen) ^ 2)

                ' The elongation size is RMS*2*(AR-1), scaled by the radian-to-arcsecond factor
                ' and divided by ImScale, and its direction is Theta. A round star with AR = 1
                ' gives zero in both axes.
                Link(SeqIndex, i).ElongX_AS = Star(j).RMS * 2 * 206264.80624709636 * (Star(j).AR - 1.0) / ImParms(i).ImScale * Math.Cos(Star(j).Theta)
                Link(SeqIndex, i).ElongY_AS = Star(j).RMS * 2 * 206264.80624709636 * (Star(j).AR - 1.0) / ImParms(i).ImScale * Math.Sin(Star(j).Theta)

                ' An elongation axis has no sign, so the vector is turned to non-negative X. For
                ' example, Theta = 200 degrees has a negative cosine, is flipped, and ends up
                ' equal to Theta = 20 degrees.
                If Link(SeqIndex, i).ElongX_AS < 0 Then        'Rotate the elongation to be in the +X direction
                    Link(SeqIndex, i).ElongX_AS = -Link(SeqIndex, i).ElongX_AS
                    Link(SeqIndex, i).ElongY_AS = -Link(SeqIndex, i).ElongY_AS
                End If
                ' The detection is usable unless one of the three tests below clears Use. These
                ' tests are the inclusion circle, the minimum SNR and, when enabled, saturation.
                Link(SeqIndex, i).Use = True

                If Link(SeqIndex, i).Radius > InclusionCircleRad Then
                    Link(SeqIndex, i).Use = False
                End If

                If Link(SeqIndex, i).SNR < CDbl(txtMinSNR.Text) Then
                    Link(SeqIndex, i).Use = False
                End If


                If (Link(SeqIndex, i).Max > CDbl(txtSatVal.Text)) And chkRejectSaturated.Checked Then  'Reject the star as saturated
                    Link(SeqIndex, i).Use = False

                End If


                ' Counts the images where the star was matched, whether or not it passed. This
                ' count later becomes NumImages and the divisor for the residual elongation
                ' averages.
                NumJ(SeqIndex) += 1  'Add one to the number of observations of this star

            Next j
        Next i


        'Average the image parameters

        AveImParms.JDObs /= NumImages
        AveImParms.Airmass /= NumImages
        AveImParms.Alt /= NumImages
        AveImParms.Az /= NumImages
        AveImParms.NumMatched /= NumImages
        AveImParms.NumExtracted /= NumImages

        AveImParms.WRMS /= NumImages
        AveImParms.Exposure /= NumImages
        AveImParms.RAImCenRad /= NumImages
        AveImParms.DecImCenRad /= NumImages
        AveImParms.ImScale /= NumImages
        AveImParms.MagOffset /= NumImages

        AveImParms.ApRadius /= NumImages
        AveImParms.BG0Radius /= NumImages
        AveImParms.BG1Radius /= NumImages
        AveImParms.Theta /= NumImages
        ' For Integer fields, /= converts the Double quotient back with rounding to even. For
        ' example, N1 summing to 8001 over 2 images gives 4000.5, which is stored as 4000.
        AveImParms.N1 /= NumImages
        AveImParms.N2 /= NumImages

        AveSEMP = 0                 'Calculate the average SEMP of all the stars (in radians).
        NumSEMPStars = 0

        For i = 0 To NumSeqNum - 1
            ' The statistics start from zero for each star. Only cells with Use True add to them.
            Stats(i).NumImages = NumJ(i)          'Start by initializing to the number of images the star appears
            Stats(i).NumUsed = 0
            Stats(i).Total = 0                      'Total ADUs
            Stats(i).RARad = 0
            Stats(i).DecRad = 0
            Stats(i).SNR = 0
            Stats(i).Max = 0
            Stats(i).Radius = 0
            Stats(i).AR = 0
            Stats(i).StarIsOK = False
            Stats(i).GaiaSN = SeqNum(i)

            'Find the Gaia Star position
            Call ValleRa.GaiaDR2.GetUDcatRARadDecRadMag(ValleRa.GaiaDR2.ReadUDRecordBySeqNum(Stats(i).GaiaSN), Stats(i).GaiaRARad, Stats(i).GaiaDecRad, Stats(i).GaiaGMag, EpochStr)

            ' Looks up the star's catalog position first. With the EDR3 catalog loaded, it matches
            ' that position against EDR3 and stores the index, where a negative value means not
            ' found.
            If GaiaEDR3OK Then              'Find the GaiaEDR3 star and put the index in the star structure
                Dim SepFromNominal_AS As Double
                Dim Index As Integer = ValleRa.GaiaEDR3.FindGaiaEDR3(GaiaEDR3Cat, NumGaiaEDR3, Stats(i).GaiaRARad, Stats(i).GaiaDecRad, 1, EpochStr, SepFromNominal_AS)
                Stats(i).GaiaEDR3index = Index
                If Index >= 0 Then
                    NumGaiaFound += 1
                Else
                    NumGaiaNotFound += 1
                End If
            Else
                Stats(i).GaiaEDR3index = -1
            End If

            For j = 0 To NumImages - 1          'Now look through all the images for the star
                If Link(i, j).Use Then          'The star is OK to use by passing all the criteria
                    Stats(i).NumUsed += 1
                    Stats(i).Total += Link(i, j).Total
                    Stats(i).RARad += Link(i, j).RARad
                    Stats(i).DecRad += Link(i, j).DecRad
                    Stats(i).SNR += Link(i, j).SNR
                    Stats(i).Max += Link(i, j).Max
                    Stats(i).Radius += Link(i, j).Radius
                    Stats(i).AR += Link(i, j).AR
                    ' This is the same value as SeqNum(i) for this row, since only cells with this
                    ' star's number were stored here.
                    Stats(i).GaiaSN = Link(i, j).GaiaSN
                End If
            Next j

            ' A star with no usable detections keeps zero sums and NumUsed 0. The percentage test
            ' below rejects it unless that percentage is zero.
            If Stats(i).NumUsed > 0 Then        'At least one image said the star was useful, so average the results.
                Stats(i).Total /= Stats(i).NumUsed
                Stats(i).RARad /= Stats(i).NumUsed
                Stats(i).DecRad /= Stats(i).NumUsed
                Stats(i).SNR /= Stats(i).NumUsed
                Stats(i).Max /= Stats(i).NumUsed
                Stats(i).Radius /= Stats(i).NumUsed
                Stats(i).AR /= Stats(i).NumUsed
            End If

            ' Needs usable detections in at least the given share of all images in the folder. For
            ' example, 80 percent of 10 images needs NumUsed of 8 or more.
            If Stats(i).NumUsed >= CDbl(txtMustAppearInPercent.Text) / 100.0 * NumImages Then  'The star passed.
                Stats(i).StarIsOK = True
                NumAcceptedStars += 1
            End If

            If Stats(i).StarIsOK Then
                Stats(i).GaiaDistErrRad = ValleRa.MathLib.DistanceRADec(Stats(i).RARad, Stats(i).DecRad, Stats(i).GaiaRARad, Stats(i).GaiaDecRad) 'The Gaia error
            End If
            Stats(i).RARadRMS = 0
            Stats(i).DecRadRMS = 0

            ' The RMS is taken about the mean position, over the usable detections only, and
            ' divided by NumUsed rather than NumUsed - 1.
            If Stats(i).StarIsOK Then           'Find the RMS dispersions
                For j = 0 To NumImages - 1
                    If Link(i, j).Use Then
                        Stats(i).RARadRMS += (Link(i, j).RARad - Stats(i).RARad) ^ 2
                        Stats(i).DecRadRMS += (Link(i, j).DecRad - Stats(i).DecRad) ^ 2
                    End If
                Next j

                Stats(i).RARadRMS = Math.Sqrt(Stats(i).RARadRMS / Stats(i).NumUsed)
                Stats(i).DecRadRMS = Math.Sqrt(Stats(i).DecRadRMS / Stats(i).NumUsed)

                ' The standard error of the mean position combines RA scaled by cos(Dec) with Dec,
                ' then divides by sqrt(NumUsed). For example, 3e-7 and 4e-7 radians give 5e-7, and
                ' with 4 images that becomes 2.5e-7 radians.
                Stats(i).SEMPRad = Math.Sqrt((Math.Cos(Stats(i).DecRad) * Stats(i).RARadRMS) ^ 2 + (Stats(i).DecRadRMS) ^ 2) / Math.Sqrt(Stats(i).NumUsed) 'The SEMP in radians
                AveSEMP += Stats(i).SEMPRad
                NumSEMPStars += 1
            End If
        Next i

        If GaiaEDR3OK Then
            Put("GaiaEDR3 stars found = " & NumGaiaFound & " / " & NumGaiaFound + NumGaiaNotFound)
        Else
            Put("GaiaEDR3 catalog not found")
        End If

        ' NumSEMPStars counts only stars that passed, so the average and its sigma come from
        ' accepted stars only.
        AveSEMP /= NumSEMPStars                           'Find the average SEMP
        AveSEMPMAS = AveSEMP * 206000 * 1000.0 'Average SEMP in mAS

        Sigma = 0

        For i = 0 To NumSeqNum - 1      'Calculate the sigma from the average of all the stars that passed.
            If Stats(i).StarIsOK Then
                Sigma += (Stats(i).SEMPRad - AveSEMP) ^ 2
            End If
        Next i

        Sigma = Math.Sqrt(Sigma / NumSEMPStars)   'Sigma of SEMP radians

        ' Stars with SEMP above the mean plus the chosen number of sigmas are dropped. For
        ' example, a mean of 100 mas, a sigma of 20 mas and a factor of 2 give a limit of 140 mas.
        SigmaLimit = AveSEMP + CDbl(txtSigmaToss.Text) * Sigma      'The radians that are OK -- average + SigmaToss * sigma

        Dim Count As Integer = 0
        For i = 0 To NumSeqNum - 1      'Toss out any stars outside of SigmaLimit
            If Stats(i).StarIsOK Then
                If Stats(i).SEMPRad > SigmaLimit Then
                    Stats(i).StarIsOK = False
                    NumAcceptedStars -= 1
                    Count += 1
                End If
            End If
        Next i

        'Find the new AveSEMP After the tosses

        AveSEMP = 0
        For i = 0 To NumSeqNum - 1           'Calculate the average SEMP of those that passed.
            If Stats(i).StarIsOK Then
                AveSEMP += Stats(i).SEMPRad
            End If
        Next i

        ' The average is recomputed over the survivors, with NumAcceptedStars already lowered for
        ' each star dropped.
        AveSEMP /= NumAcceptedStars     'Average SEMP in radians

        AveSEMPMAS = AveSEMP * 206000 * 1000.0        'Average SEMP in mAS

        Put("   NumStarsOK = " & NumAcceptedStars & "  AveSEMPmAS = " & Math.Round(AveSEMPMAS, 2))
        Put("      Index GaiaSN RARadAve DecRadAve GaiaDistError(mAS) SNR RARMS(mAS) DecRMS(mas) SEMP(mAS) NumImages / NumUsed")
        For i = 0 To NumSeqNum - 1       'Print out the stars that are OK
            If Stats(i).StarIsOK Then
                Dim GSN As Integer = Stats(i).GaiaSN
                Dim RARadAve As Double = Stats(i).RARad
                Dim DecRadAve As Double = Stats(i).DecRad
                Dim GaiaDistErrMAS As Double = 206000000.0 * Stats(i).GaiaDistErrRad
                Dim RARMSmas As Double = Stats(i).RARadRMS * 206000 * 1000.0
                Dim DecRMSmAS As Double = Stats(i).DecRadRMS * 206000 * 1000.0
                Dim SEMPmAS As Double = Stats(i).SEMPRad * 206000 * 1000.0

                Put("      " & i & "  " & GSN & "  " & Math.Round(RARadAve, 9) & "  " & Math.Round(DecRadAve, 9) & "  " & Math.Round(GaiaDistErrMAS, 2) & "  " & Math.Round(Stats(i).SNR, 1) & "  " & Math.Round(RARMSmas, 2) & "  " & Math.Round(DecRMSmAS, 2) & "  " & Math.Round(SEMPmAS, 3) & "  " & Stats(i).NumImages & " / " & Stats(i).NumUsed)

            End If
        Next i

        ' Scratch arrays for the fits, reused for each image and again by the elongation fit. They
        ' have one slot per linked star, so any image's selection fits.
        Dim CCDu(0 To NumSeqNum) As Double
        Dim CCDv(0 To NumSeqNum) As Double
        Dim Sig(0 To NumSeqNum) As Double
        ' The projection is recentred on each image below. It turns catalog RA and Dec into
        ' tangent-plane screen coordinates for the fit.
        Dim TP As New ValleRa.Projection(True)
        TP.SetScreen(0, 0, 1)
        Dim RA(0 To NumSeqNum) As Double
        Dim Dec(0 To NumSeqNum) As Double
        Dim TransBi(0 To 1000) As MatchLib.TransformType

        'Put in the coordinates of the PS stars.  We use the catalog coordinates since the P1 and P2 screen coordinates are not correct.
        'Find the bipolynomial fit.
        'Find the Gaia - PlateSolve (U,V) coordinates for the PS stars
        Dim Order As Integer = CInt(txtOrder.Text)
        ' The number of terms in a two-variable polynomial of total degree Order. For example,
        ' Order 2 gives (4+6+2)/2 = 6 and Order 3 gives 10.
        Dim NumCoef As Integer = (Order ^ 2 + 3 * Order + 2) / 2
        Put("")
        Put("   Refitting PS stars to order " & Order & " with NumCoef = " & NumCoef)
        ' Each image gets its own transform, centred on that image's solved centre and sized to
        ' its pixel dimensions.
        For J = 0 To NumImages - 1
            Put("")
            Put("   ** Fitting image " & J)

            Dim NumStarsUsed As Integer = 0
            TransBi(J).Px = ImParms(J).N1
            TransBi(J).Py = ImParms(J).N2
            TransBi(J).RACen = ImParms(J).RAImCenRad
            TransBi(J).DecCen = ImParms(J).DecImCenRad
            TransBi(J).NumCoef = NumCoef
            TP.SetProjectionJ2000(TransBi(J).RACen, TransBi(J).DecCen, 0)

            Dim RADec As MathLib.Vect2
            ' Half the image diagonal. Pixel coordinates are divided by it to keep the fit
            ' variables near unit size, for example 4000x3000 gives 2500.
            Radius = Math.Sqrt(Math.Pow(TransBi(J).Px, 2) + Math.Pow(TransBi(J).Py, 2)) / 2
            For i = 0 To NumSeqNum - 1       'Use the stars that are OK
                ' Only accepted stars detected in this image take part. The clipping of detections
                ' by Use does not apply here.
                If Stats(i).StarIsOK And Link(i, J).GaiaSN > 0 Then
                    CCDu(NumStarsUsed) = Link(i, J).Xcen / Radius
                    CCDv(NumStarsUsed) = Link(i, J).Ycen / Radius
                    Dim RAGaiaP1 As Double = Stats(i).GaiaRARad
                    Dim DecGaiaP1 As Double = Stats(i).GaiaDecRad
                    ' With the SEMP weighting option, a star with a SEMP of 3.9 mas gets weight
                    ' 1/sqrt(3.9+0.1) = 0.5. Otherwise every star weighs 1.
                    If rbSqrtSEMP.Checked Then
                        Sig(NumStarsUsed) = 1.0 / Math.Sqrt(Stats(i).SEMPRad * 206285 * 1000 + 0.1)
                    Else
                        Sig(NumStarsUsed) = 1.0
                    End If

                    ' Uses the catalog position rather than the image-solved one, so each fit
                    ' links measured pixels to catalog sky coordinates.
                    RADec = TP.J2000ToScreen(RAGaiaP1, DecGaiaP1, OK)
                    RA(NumStarsUsed) = RADec.X
                    Dec(NumStarsUsed) = RADec.Y

                    NumStarsUsed += 1
                End If
            Next
            Dim NPSStars As Integer = NumStarsUsed
            Put("       NumPSstars = " & NPSStars)
            ' The first two fits map normalized pixels to sky coordinates, and the other two map
            ' sky coordinates back to pixels. Each returns its RMS residual and fills the
            ' coefficient arrays of TransBi(J).
            Dim RMSFitU As Double = MathLib.BiPolyFitW(Sig, CCDu, CCDv, RA, NPSStars, TransBi(J).UCoef, TransBi(J).NumCoef)
            Dim RMSFitV As Double = MathLib.BiPolyFitW(Sig, CCDu, CCDv, Dec, NPSStars, TransBi(J).VCoef, TransBi(J).NumCoef)
            Dim RMSFitX As Double = MathLib.BiPolyFitW(Sig, RA, Dec, CCDu, NPSStars, TransBi(J).XCoef, TransBi(J).NumCoef)
            Dim RMSFitY As Double = MathLib.BiPolyFitW(Sig, RA, Dec, CCDv, NPSStars, TransBi(J).YCoef, TransBi(J).NumCoef)

            ' The reverse fits work in normalized units, so multiplying by Radius gives pixels.
            Put("       RMS Fit Error, X,Y (pixels): " & Radius * RMSFitX & "  " & Radius * RMSFitY)
            Put("       RMS Fit Error, U,V (mAS): " & RMSFitU * 206285000.0 & "  " & RMSFitV * 206285000.0)


            Dim SumEL As Double = 0     'Add up the residual elongations
            Dim SumES As Double = 0     'Add up the expected elongations
            Dim SumWeights As Double = 0
            Dim uDifCK As Double
            Dim vDifCK As Double
            Dim uTrans As Double
            Dim vTrans As Double
            Dim uCK As Double
            Dim vCK As Double
            Dim EL As Double
            ' Evaluates the fitted surfaces at each star and compares them with the targets: sky
            ' for the forward fits, pixels for the reverse ones. It accumulates weighted squared
            ' residuals.
            For i = 0 To NPSStars - 1
                uCK = CCDu(i)
                vCK = CCDv(i)
                uTrans = MathLib.BipolySurface(TransBi(J).UCoef, NumCoef, uCK, vCK)
                vTrans = MathLib.BipolySurface(TransBi(J).VCoef, NumCoef, uCK, vCK)
                uDifCK = RA(i)
                vDifCK = Dec(i)

                EL = (uTrans - uDifCK) ^ 2 + (vTrans - vDifCK) ^ 2  'Residual in radians
                SumEL += Sig(i) * EL
                uTrans = MathLib.BipolySurface(TransBi(J).XCoef, NumCoef, uDifCK, vDifCK)
                vTrans = MathLib.BipolySurface(TransBi(J).YCoef, NumCoef, uDifCK, vDifCK)

                EL = (uTrans - uCK) ^ 2 + (vTrans - vCK) ^ 2  'Residual in pixel units
                SumES += Sig(i) * EL
                SumWeights += Sig(i)

            Next i

            ' The weighted RMS is sqrt(sum of w*r^2 / sum of w), converted to mas for sky and
            ' scaled by Radius for pixels.
            SumEL = Math.Sqrt(SumEL / SumWeights)
            Dim mAS As Double = SumEL * 206285 * 1000.0
            SumES = Radius * Math.Sqrt(SumES / SumWeights)
            Put("       Fit Error (pixels): " & Math.Round(SumES, 3) & "  Fit Error (mAS): " & Math.Round(mAS, 2))

        Next J

        'Fit the Elongation
        Dim OrderAR As Integer = CInt(txtOrderAR.Text)
        ' The same term count formula as the plate fit, applied to the elongation order.
        Dim NumCoefAR As Integer = (OrderAR ^ 2 + 3 * OrderAR + 2) / 2
        Dim ElongX(0 To 10000) As Double
        Dim ElongY(0 To 10000) As Double
        Dim BiX(0 To 100) As Double
        Dim BiY(0 To 100) As Double
        Put("")
        Put("   Fitting the Elongation to order " & OrderAR & " with NumCoefAR = " & NumCoefAR)
        For J = 0 To NumImages - 1
            Put("")
            Put("   ** Fitting image " & J)

            Dim NumStarsUsed As Integer = 0
            ' The same half-diagonal normalization as the plate fit, so both fits use the same
            ' scaled pixel coordinates.
            Radius = Math.Sqrt(ImParms(J).N1 ^ 2 + ImParms(J).N2 ^ 2) / 2
            For i = 0 To NumSeqNum - 1       'Use the stars that are OK
                If Stats(i).StarIsOK Then
                    CCDu(NumStarsUsed) = Link(i, J).Xcen / Radius
                    CCDv(NumStarsUsed) = Link(i, J).Ycen / Radius
                    ElongX(NumStarsUsed) = Link(i, J).ElongX_AS
                    ElongY(NumStarsUsed) = Link(i, J).ElongY_AS
                    ' Brighter detections count more. SNR 100 gives weight 10 and SNR 25 gives
                    ' weight 5.
                    Sig(NumStarsUsed) = Math.Sqrt(Link(i, J).SNR)
                    NumStarsUsed += 1
                End If
            Next
            Dim NPSStars As Integer = NumStarsUsed
            Put("       NumPSstars = " & NPSStars)
            ' Fits a smooth field pattern of elongation, in arcseconds, over the image separately
            ' for X and Y. The coefficients are overwritten for each image.
            Dim RMSFitX As Double = MathLib.BiPolyFitW(Sig, CCDu, CCDv, ElongX, NPSStars, BiX, NumCoefAR)
            Dim RMSFitY As Double = MathLib.BiPolyFitW(Sig, CCDu, CCDv, ElongY, NPSStars, BiY, NumCoefAR)

            Put("       Elongation RMS Fit Error in AS, X,Y: " & RMSFitX & "  " & RMSFitY)

            'Now we find the residual elongation after the correction

            Dim AveS As Double
            Dim AveElM As Double = 0
            Dim AveElA1 As Double = 0

            Dim Cnt As Double = 0
            Dim xs As Double
            Dim ys As Double
            Dim ElX As Double
            Dim ElY As Double
            Dim difX As Double
            Dim difY As Double
            Dim Dif As Double

            ' This runs over every star, not only accepted ones, so residual elongations exist for
            ' every row in each image where the star appears. Only accepted stars enter the RMS.
            For i = 0 To NumSeqNum - 1       'Find the correction of the elongation for each star
                ' Skips rows where the star was not detected in this image.
                If Link(i, J).GaiaSN = 0 Then Continue For
                xs = Link(i, J).Xcen / Radius
                ys = Link(i, J).Ycen / Radius
                ElX = MathLib.BipolySurface(BiX, NumCoefAR, xs, ys)
                ElY = MathLib.BipolySurface(BiY, NumCoefAR, xs, ys)

                difX = Link(i, J).ElongX_AS - ElX
                difY = Link(i, J).ElongY_AS - ElY
                Dif = Math.Sqrt(difX ^ 2 + difY ^ 2)

                Link(i, J).ResElongX_AS = difX
                Link(i, J).ResElongY_AS = difY

                ' The sums run over the images the star appears in and are divided later by the
                ' number of those images.
                Stats(i).ResElongX_AS += difX
                Stats(i).ResElongY_AS += difY


                ' Compares the RMS elongation before correction with the RMS of the residuals
                ' after subtracting the fitted field, over accepted stars only.
                If Stats(i).StarIsOK Then
                    AveElM += Link(i, J).ElongX_AS ^ 2 + Link(i, J).ElongY_AS ^ 2
                    AveElA1 += difX ^ 2 + difY ^ 2
                    Cnt += 1
                End If
            Next

            AveS = Math.Sqrt(AveElM / Cnt)
            Dim Ave1 As Double = Math.Sqrt(AveElA1 / Cnt)
            Put("RMSNum = " & Cnt & "  RMSElong = " & AveS & "   RMSRes = " & Ave1)
        Next

        'Find the resultant full elongation rotated to have elongation along the X axis
        For i = 0 To NumSeqNum - 1
            ' Turns the sums over images into averages. NumImages counts the images where the star
            ' was matched.
            Stats(i).ResElongX_AS /= Stats(i).NumImages
            Stats(i).ResElongY_AS /= Stats(i).NumImages

            'This is the calculation for a single, average elongation
            Stats(i).ResElongTheta = Math.Atan2(Stats(i).ResElongY_AS, Stats(i).ResElongX_AS)
            ' Theta from Atan2 lies between -pi and pi, and the length is the size of the averaged
            ' residual vector.
            Stats(i).ResElong_AS = Math.Sqrt(Stats(i).ResElongX_AS ^ 2 + Stats(i).ResElongY_AS ^ 2)
        Next

        'Now find the standard deviation about the  average elongation
        For i = 0 To NumSeqNum - 1
            Dim SDX As Double = 0
            Dim SDY As Double = 0


            ' Uses the same images as the averaging above, those where the star was detected.
            For j = 0 To NumImages - 1
                If Link(i, j).GaiaSN = 0 Then Continue For
                SDX += (Link(i, j).ResElongX_AS - Stats(i).ResElongX_AS) ^ 2
                SDY += (Link(i, j).ResElongY_AS - Stats(i).ResElongY_AS) ^ 2
            Next j
            ' Divides by the number of images rather than that number minus one, matching the
            ' averaging above.
            SDX /= Stats(i).NumImages
            SDY /= Stats(i).NumImages

            ' At this point SDX and SDY hold mean squared deviations, and they are summed
            ' before the root.
            Stats(i).ResElongSD = Math.Sqrt(SDX + SDY)
        Next i



        ' Writes to the OutputFileName set earlier in this method. Only stars still marked
        ' StarIsOK are written.
        Call WriteOutputCSV(Stats, NumSeqNum, AveImParms)       'Make the output CSV file


        lblStatus.Text = "Finished.  Stars = " & NumSeqNum
        lblStatus.ForeColor = Color.DarkGreen
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Writes a header block of averaged image values, then three header rows and one row per
    ''' accepted star. Values are in radians, mas or ADUs as the units row states. The file is
    ''' opened with StreamWriter, which replaces an existing file of that name.
    ''' </summary>
    Public Sub WriteOutputCSV(Stats() As StarType, NumSeqNum As Integer, ImParms As ImageParmsType)
        Dim SW As StreamWriter
        Dim Sep As String = ","
        Dim S As String

        Dim NumStars As Integer
        Dim AveSEMP As Double
        SW = New StreamWriter(OutputFileName)

        ' Recomputes the average SEMP from the accepted stars passed in, independent of the
        ' caller's own total.
        For i = 0 To NumSeqNum - 1      'Calculate the average SEMP of those that passed.
            If Stats(i).StarIsOK Then
                AveSEMP += Stats(i).SEMPRad
                NumStars += 1
            End If
        Next i
        AveSEMP /= NumStars     'Average SEMP in radians

        ' Each header line is written as value then label, so the first column holds the numbers.
        SW.WriteLine(ImParms.JDObs & ",AveJDObs")
        SW.WriteLine(ImParms.Airmass & ",AveAirmass")
        SW.WriteLine(ImParms.Alt & ",AveAltitude")
        SW.WriteLine(ImParms.Az & ",AveAz")
        SW.WriteLine(ImParms.NumMatched & ",AveNumMatched")
        SW.WriteLine(ImParms.NumExtracted & ",AveExtracted")
        SW.WriteLine(ImParms.WRMS & ",AveWRMS")
        SW.WriteLine(ImParms.Exposure & ",AveExposure")
        SW.WriteLine(ImParms.RAImCenRad & ",AveRAImCen")
        SW.WriteLine(ImParms.DecImCenRad & ",AveDecImCen")
        SW.WriteLine(ImParms.ImScale & ",AveImScale")
        SW.WriteLine(ImParms.MagOffset & ",AveMagOffset")

        SW.WriteLine(ImParms.ApRadius & ",AveApRadius")
        SW.WriteLine(ImParms.BG0Radius & ",AveBG0Radius")
        SW.WriteLine(ImParms.BG1Radius & ",AveBG1Radius")
        SW.WriteLine(ImParms.Theta & ",AveTheta")
        SW.WriteLine(ImParms.N1 & ",AveN1")
        SW.WriteLine(ImParms.N2 & ",AveN2")

        SW.WriteLine(NumStars & ",NumStars used in 2D LS Fit")
        SW.WriteLine(Math.Round(206000000 * AveSEMP, 2) & ",AveSEMP(mAS)")


        SW.WriteLine("")

        ' A grouping row over the column names, a names row and a units row follow. The star rows
        ' start after these three.
        SW.WriteLine(",,PS,PS,PS,PS,,,,,,,,,,Residual,Residual,Residual,GaiaEDR3,GaiaEDR3,GaiaEDR3")

        SW.WriteLine("GaiaSN,NumUsed,RaRad,DecRad,RA,Dec,SNR,Max,RASigma,DecSigma,SEMP,GaiaRA,GaiaDec,Gmag,GaiaDist,Elong,ElTheta,ElongSD,Parallax,BPMag,RPMag")
        SW.WriteLine(",,(rad),(rad),,,,ADUs,(mAS),(mAS),(mAS),(rad),(rad),,(mAS),(mAS),(rad),(mAS),(mAS),,,")


        For i = 0 To NumSeqNum - 1
            If Stats(i).StarIsOK Then 'This is a star that is on the list
                S = Stats(i).GaiaSN & Sep           'This is the GaiaDR2 sequence number
                S = S & Stats(i).NumUsed & Sep
                S = S & Math.Round(Stats(i).RARad, 10) & Sep & Math.Round(Stats(i).DecRad, 10) & Sep
                S = S & StringLib.RARadtoStrHrMinSec(Stats(i).RARad, 2, False) & Sep & StringLib.DecRadtoStrDegMinSec(Stats(i).DecRad, 1, False) & Sep
                S = S & Math.Round(Stats(i).SNR, 2) & Sep
                S = S & Math.Round(Stats(i).Max, 1)

                ' The RA dispersion is scaled by cos(Dec) to give an on-sky value in mas.
                Dim RARMSmas As Double = Math.Round(Math.Cos(Stats(i).DecRad) * Stats(i).RARadRMS * 206000 * 1000.0, 2)
                Dim DecRMSmas As Double = Math.Round(Stats(i).DecRadRMS * 206000 * 1000.0, 2)   'Gets the rounded RMS values
                S = S & Sep & RARMSmas & Sep & DecRMSmas

                Dim SEMPmAS As Double = Math.Round(Stats(i).SEMPRad * 206000 * 1000.0, 2)                             'Get SEMP in mAS
                S = S & Sep & SEMPmAS                                       'Put it in the output string

                S = S & Sep & Math.Round(Stats(i).GaiaRARad, 10) & Sep & Math.Round(Stats(i).GaiaDecRad, 10)
                S = S & Sep & Math.Round(Stats(i).GaiaGMag, 2)
                ' The angular separation between the catalog position and the mean measured
                ' position, converted to mas.
                Dim GDist As Double = ValleRa.MathLib.DistanceRADec(Stats(i).GaiaRARad, Stats(i).GaiaDecRad, Stats(i).RARad, Stats(i).DecRad)
                GDist = Math.Round(GDist * 206000 * 1000, 2)
                S = S & Sep & GDist                     'Gaia minus PlateSolve 
                S = S & Sep & Math.Round(Stats(i).ResElong_AS * 1000, 2)              'Residual Elongation in mAs
                S = S & Sep & Math.Round(Stats(i).ResElongTheta, 4) & Sep & Math.Round(Stats(i).ResElongSD * 1000, 2)

                'Only if Gaia EDR3 is OK
                Dim GaiaEDR3Index As Integer = Stats(i).GaiaEDR3index
                ' The three EDR3 fields are added only for matched stars, so unmatched rows end
                ' after the elongation SD.
                If GaiaEDR3Index > -1 Then
                    Dim Parallax As Single = GaiaEDR3Cat(GaiaEDR3Index).Parallax
                    S = S & Sep & Math.Round(Parallax, 3)
                    Dim BPmag As Single = GaiaEDR3Cat(GaiaEDR3Index).BPmag
                    Dim RPmag As Single = GaiaEDR3Cat(GaiaEDR3Index).RPmag
                    S = S & Sep & Math.Round(BPmag, 3) & Sep & Math.Round(RPmag, 3)

                End If


                SW.WriteLine(S)
            End If

        Next

        SW.Close()

    End Sub

    ''' <summary>
    ''' Header values are read from column 0 of rows 0 to 22. A non-numeric cell leaves the field at
    ''' its earlier value, and ImParms comes in fresh for each image. Star rows start at row 24, and
    ''' row 23 is not read.
    ''' </summary>
    Public Sub ProcessCSV(FileName As String, ByRef Star() As StarType, ByRef NumStars As Integer, ByRef ImParms As ImageParmsType)
        'This reads in one CSV file and extracts the image parms and the star information

        Dim Text(0 To 10000, 0 To 100) As String
        Dim NumRows As Integer
        Dim NumColumns As Integer
        ReDim Star(0 To 10000)
        NumStars = 0

        ' Text has a fixed size of 10001 rows and 101 columns, which caps the rows available to
        ' read.
        Call ValleRa.StringLib.ReadCSV(FileName, Text, NumRows, NumColumns)

        ImParms.VersionNum = Text(0, 0)

        If IsNumeric(Text(1, 0)) Then ImParms.NumMatched = CInt(Text(1, 0))
        If IsNumeric(Text(2, 0)) Then ImParms.RAImCenRad = CDbl(Text(2, 0))
        If IsNumeric(Text(3, 0)) Then ImParms.DecImCenRad = CDbl(Text(3, 0))
        If IsNumeric(Text(4, 0)) Then ImParms.NumExtracted = CInt(Text(4, 0))

        If IsNumeric(Text(5, 0)) Then ImParms.WRMS = CDbl(Text(5, 0))
        If IsNumeric(Text(6, 0)) Then ImParms.ImScale = CDbl(Text(6, 0))
        If IsNumeric(Text(7, 0)) Then ImParms.AveBG = CDbl(Text(7, 0))
        If IsNumeric(Text(8, 0)) Then ImParms.MagOffset = CDbl(Text(8, 0))

        If IsNumeric(Text(9, 0)) Then ImParms.Airmass = CDbl(Text(9, 0))
        If IsNumeric(Text(10, 0)) Then ImParms.JDObs = CDbl(Text(10, 0))

        If IsNumeric(Text(11, 0)) Then ImParms.Exposure = CDbl(Text(11, 0))
        If IsNumeric(Text(12, 0)) Then ImParms.ApRadius = CDbl(Text(12, 0))
        If IsNumeric(Text(13, 0)) Then ImParms.BG0Radius = CDbl(Text(13, 0))
        If IsNumeric(Text(14, 0)) Then ImParms.BG1Radius = CDbl(Text(14, 0))

        If IsNumeric(Text(15, 0)) Then ImParms.N1 = CInt(Text(15, 0))
        If IsNumeric(Text(16, 0)) Then ImParms.N2 = CInt(Text(16, 0))

        ImParms.DateObsStr = Text(17, 0)
        If IsNumeric(Text(18, 0)) Then ImParms.Alt = CDbl(Text(18, 0))
        If IsNumeric(Text(19, 0)) Then ImParms.Az = CDbl(Text(19, 0))
        If IsNumeric(Text(20, 0)) Then ImParms.Theta = CDbl(Text(20, 0))


        ImParms.Filter = Text(21, 0)
        ImParms.FileName = Text(22, 0)

        'We now have all the image parameters, on to the star records

        For ir = 24 To NumRows - 1
            ' Each star row must have numeric cells in columns 2 to 14, or CDbl and CInt throw.
            Star(NumStars).Xcen = CDbl(Text(ir, 2))
            Star(NumStars).Ycen = CDbl(Text(ir, 3))


            Star(NumStars).RARad = CDbl(Text(ir, 4))
            Star(NumStars).DecRad = CDbl(Text(ir, 5))
            Star(NumStars).Total = CDbl(Text(ir, 6))
            Star(NumStars).Max = CDbl(Text(ir, 7))
            Star(NumStars).RMS = CDbl(Text(ir, 8))
            Star(NumStars).SNR = CDbl(Text(ir, 9))
            Star(NumStars).AR = CDbl(Text(ir, 10))
            Star(NumStars).BGAve = CDbl(Text(ir, 11))
            Star(NumStars).BGSig = CDbl(Text(ir, 12))
            Star(NumStars).Theta = CDbl(Text(ir, 13))
            Star(NumStars).GaiaSN = CInt(Text(ir, 14))


            ' Rows with a Gaia number of 0 or less are not counted, so the next row overwrites
            ' that slot and only matched stars are returned.
            If Star(NumStars).GaiaSN > 0 Then NumStars += 1
        Next ir

    End Sub


    ''' <summary>
    ''' Recounts the files when the search mode changes, if a folder is already chosen.
    ''' </summary>
    Private Sub rbOnlySubfolders_CheckedChanged(sender As Object, e As EventArgs) Handles rbOnlySubfolders.CheckedChanged
        Dim NumCSVFiles As Integer
        If ImageFolder <> "" Then
            Call GetAllFiles(NumCSVFiles)
            lblNumFiles.Text = NumCSVFiles
        End If

    End Sub

    Private Sub rbOnlyInFolder_CheckedChanged(sender As Object, e As EventArgs) Handles rbOnlyInFolder.CheckedChanged
        Dim NumCSVFiles As Integer
        If ImageFolder <> "" Then
            Call GetAllFiles(NumCSVFiles)
            lblNumFiles.Text = NumCSVFiles
        End If
    End Sub

    ''' <summary>
    ''' Sets NumFiles, NumFolders and SubFolderPath for the chosen mode. In folder-only mode the
    ''' list holds just ImageFolder. In subfolder mode it holds each direct subfolder and counts
    ''' matching files one level down, while the top folder's own files are not counted.
    ''' </summary>
    Public Sub GetAllFiles(ByRef NumFiles As Integer)
        Dim D As String

        Dim RightStr As String

        NumFiles = 0            'Initialized to 0 files
        NumFolders = 0          'Initialized to 0 folders

        If rbOnlyInFolder.Checked Then              'We are only to check files in the image folder
            For Each D1 As String In Directory.GetFiles(ImageFolder)
                Dim extension As String = Path.GetExtension(D1)
                RightStr = Strings.Right(GenLib.GetFileNameNoExtension(D1), 3)  'Only count the _PA file names
                If UCase(extension) = ".CSV" And RightStr = "_PA" Then
                    'OK, we have a file extension we like
                    NumFiles += 1
                End If
            Next
            SubFolderPath(0) = ImageFolder
            NumFolders = 1
        Else                                            'We are checking all files in all the direct subfolders of the image folder
            'Count the number of files and directories.
            For Each D In Directory.GetDirectories(ImageFolder, "*.*", SearchOption.TopDirectoryOnly)
                ' Uses the same name test as ProcessDirectory, so the count shown matches the
                ' files that would be read.
                For Each D1 As String In Directory.GetFiles(D)    'one level down
                    Dim extension As String = Path.GetExtension(D1)
                    RightStr = Strings.Right(GenLib.GetFileNameNoExtension(D1), 3)
                    If UCase(extension) = ".CSV" And RightStr = "_PA" Then
                        'OK, we have a file extension we like
                        NumFiles += 1
                    End If
                Next
                ' Every direct subfolder is recorded, with or without matching files, and
                ' ProcessDirectory skips the empty ones. SubFolderPath grows as needed.
                If NumFolders > UBound(SubFolderPath) Then ReDim Preserve SubFolderPath(2 * NumFolders)
                SubFolderPath(NumFolders) = D               'Each of the subfolders is stored here.
                NumFolders += 1
            Next
        End If

        lblNumFiles.Text = NumFiles
    End Sub

    ''' <summary>
    ''' Picks a folder through a file dialog. The dummy file name, together with CheckFileExists
    ''' False, lets the user accept inside a folder, and GetDirectory then takes the folder part of
    ''' the returned path.
    ''' </summary>
    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        'This gets the Folder where the CSV files are located.

        OpenFileDialog1.FileName = "Select Folder"

        OpenFileDialog1.AddExtension = False
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Filter = ""
        OpenFileDialog1.Title = "Please select folder where CSV PlateSolve results are contained."
        Dim NumCSVFiles As Integer
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ImageFolder = ValleRa.GenLib.GetDirectory(OpenFileDialog1.FileName)
            lblImageDirectory.Text = ValleRa.StringLib.TrimDelimited(ImageFolder, "\", 80)
            Call GetAllFiles(NumCSVFiles)
            lblNumFiles.Text = NumCSVFiles

        End If


    End Sub

    ''' <summary>
    ''' Adds one line to the results list shown on the form.
    ''' </summary>
    Private Sub Put(S As String)
        ListBox1.Items.Add(S)
    End Sub

    ''' <summary>
    ''' Stores only the chosen path here. The catalog is read when the analysis starts.
    ''' </summary>
    Private Sub cmdGaiaEDR3CSV_Click(sender As Object, e As EventArgs) Handles cmdGaiaEDR3CSV.Click
        'This gets the Gaia EDR3 CSV file.

        OpenFileDialog2.Title = "Select the CSV Input File"

        ' The dialog opens on the CSV filter, and an all-files filter is added as a second choice.
        OpenFileDialog2.Filter = "CSV files|*.CSV"               'Pick only the .CSV files
        OpenFileDialog2.Filter = OpenFileDialog2.Filter & "|All files|*.*"
        OpenFileDialog2.FilterIndex = 1

        If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then
            GaiaEDR3CSVName = OpenFileDialog2.FileName
            lblGaiaEDR3CSV.Text = ValleRa.StringLib.TrimDelimited(GaiaEDR3CSVName, "\", 80)

        End If

    End Sub

End Class
