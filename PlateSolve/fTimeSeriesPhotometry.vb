' Builds a differential time-series photometry table from the per-image star-measurement CSV files
' in one folder. ReadFiles loads every CSV except Photometry.CSV into Phot, and FindMinMax and
' GetNumSelected then flag the images whose quality figures pass the limits on the form. On
' Continue, GenStarTable merges plate stars from the selected images into StarTable, by sequence
' number or by sky distance, and marks the entries seen in every selected image as common.
' ComputePhotometry then divides each entry's flux by an SNR-weighted average of the other common
' stars on each image, writes Photometry.CSV and lists statistics. The stages must run in that
' order, because each one reads the Selected, TableNum and Num values the previous one set.
Imports System.IO
Imports ValleRa


Public Class fTimeSeriesPhotometry
    ''' <summary>
    ''' One image: header values read from its CSV, plus its plate stars in Star, which holds
    ''' NumPlate entries in use. GetNumSelected sets Selected, and ComputePhotometry fills the comp
    ''' fields.
    ''' </summary>
    Public Structure PhotType
        Public NumMatched As Integer
        Public RARad As Double
        Public DecRad As Double
        Public NumPlate As Integer
        Public AveRMS As Double
        Public PixPerRad As Double
        Public RMSDiamAS As Double
        Public BGNoise As Double
        Public MagOffset As Double
        Public BGMagEst As Double
        Public JD As Double
        Public JDHelio As Double
        Public Exposure As Double
        Public ApRad As Double
        Public BG0 As Double
        Public BG1 As Double
        Public N1 As Integer
        Public N2 As Integer
        Public AirMass As Double
        Public DateStr As String
        Public Star() As StarType
        Public Selected As Boolean
        Public NumComp As Integer
        Public CompTotal As Double
        Public CompAverage As Double
        Public Rotation As Double
        Public Filter As String
    End Structure
    ''' <summary>
    ''' One star merged across images. Total and Num accumulate each matched plate star's flux and
    ''' count, and CommonStar is true when Num equals NumImagesSelected. Photometry and AveComp are
    ''' indexed by image number and hold zeros for unselected images.
    ''' </summary>
    Public Structure StarTableType
        Public SeqNum As Long
        Public RARad As Double
        Public DecRad As Double
        Public Num As Integer
        Public Total As Double
        Public AveRelFlux As Double
        Public RMSRelFlux As Double
        Public NormalizedRMSRelFlux As Double
        Public CommonStar As Boolean
        Public Photometry() As Double
        Public AveComp() As Double
    End Structure
    ''' <summary>
    ''' One measured star on one image. TableNum links it to its StarTable entry; it is -1 when the
    ''' edge or saturation test rejected the star or no entry matched.
    ''' </summary>
    Public Structure StarType
        Public SeqNum As Long
        Public Xcen As Double
        Public YCen As Double
        Public RARad As Double
        Public DecRad As Double
        Public Total As Double
        Public Max As Double
        Public RMS As Double
        Public SNR As Double
        Public AR As Double
        Public BGAve As Double
        Public BGSig As Double
        Public Theta As Double
        Public TableNum As Integer
    End Structure

    ''' <summary>
    ''' Paths of the CSV files found, indexed the same way as Phot.
    ''' </summary>
    Public CSVFileNames(1000) As String
    Public NumFiles As Integer
    ''' <summary>
    ''' ReadFiles resizes this to NumFiles+1 entries, and only indices below NumFiles are used.
    ''' </summary>
    Public Phot(1) As PhotType
    Public MinZeroPoint As Double
    Public MaxZeroPoint As Double
    Public MinMatched As Integer
    Public MaxMatched As Integer
    Public MinAveDiamAS As Double
    Public MaxAveDiamAS As Double
    Public MinBGNoise As Double
    Public MaxBGNoise As Double
    Public NumImagesSelected As Integer
    ''' <summary>
    ''' Fixed at 10001 entries; NumStars counts the filled ones, and AddStar writes at index
    ''' NumStars.
    ''' </summary>
    Public StarTable(10000) As StarTableType
    Public NumStars As Integer


    ''' <summary>
    ''' Appends one line of text output to ListBox1.
    ''' </summary>
    Private Sub Put(ByVal S As String)
        ListBox1.Items.Add(S)
    End Sub
    Private Sub ConfigToForm()
        lblImageFolder.Text = StringLib.TrimDelimited(Config.TSImageFolder, "\", 75)
    End Sub

    ''' <summary>
    ''' Writes a row of SeqNums, then a row of RA and Dec strings, then one row per image with each
    ''' entry's ratio rounded to five decimals. Every image index gets a row, so unselected images
    ''' give rows of zeros.
    ''' </summary>
    Public Sub WriteOutputCSV(ByVal OutputFileName As String)
        Dim SW As New StreamWriter(OutputFileName)
        Dim Sep As String = ","
        Dim OutStr As String = "ImNum"
        Dim RAStr As String, DecStr As String
        Dim I As Integer, J As Integer
        For I = 0 To NumStars - 1
            OutStr = OutStr & Sep & StarTable(I).SeqNum
        Next I
        SW.WriteLine(OutStr)
        OutStr = "ImNum"
        For J = 0 To NumStars - 1
            RAStr = StringLib.RARadtoStrHrMinSec(StarTable(J).RARad, 2, False)
            DecStr = StringLib.DecRadtoStrDegMinSec(StarTable(J).DecRad, 1, False)
            OutStr = OutStr & Sep & RAStr & "  " & DecStr
        Next J
        SW.WriteLine(OutStr)
        ' Each row is labelled with the file index I, which matches CSVFileNames(I).
        For I = 0 To NumFiles - 1
            OutStr = CStr(I)
            For J = 0 To NumStars - 1
                OutStr = OutStr & Sep & Math.Round(StarTable(J).Photometry(I), 5)
            Next J
            SW.WriteLine(OutStr)
        Next I
        SW.Close()
    End Sub
    ''' <summary>
    ''' Assigns each usable plate star of the selected images to a StarTable entry through FindStar,
    ''' then marks the entries found in every selected image as common. A star is usable when its
    ''' centre lies inside the image shrunk on each side by the edge-exclusion percentage and its
    ''' peak pixel is below the saturation level.
    ''' </summary>
    Private Sub GenStarTable()
        Dim Star As StarType, X1 As Integer, X2 As Integer, Y1 As Integer, Y2 As Integer, SatFac As Double
        Dim I As Integer, J As Integer, SatLevel As Double
        ' Example: txtEdgeExclude 5 on a 2000 by 1500 image gives X1 100, X2 1900, Y1 75 and Y2
        ' 1425, and a centre must lie strictly between these bounds.
        SatFac = CDbl(txtEdgeExclude.Text) / 100.0
        SatLevel = CDbl(txtMaxPixelVal.Text)
        ' Starting from zero rebuilds the table, so AddStar overwrites earlier entries and resets
        ' their sums.
        NumStars = 0
        For I = 0 To NumFiles - 1
            lblImNum.Text = I + 1
            Application.DoEvents()
            If Phot(I).Selected Then
                X1 = Phot(I).N1 * SatFac
                X2 = Phot(I).N1 - X1
                Y1 = Phot(I).N2 * SatFac
                Y2 = Phot(I).N2 - Y1
                For J = 0 To Phot(I).NumPlate - 1
                    Star = Phot(I).Star(J)
                    ' Reset first so that a rejected star never keeps an index from an earlier
                    ' run.
                    Phot(I).Star(J).TableNum = -1
                    If (Star.Xcen > X1) And (Star.Xcen < X2) And (Star.YCen > Y1) And (Star.YCen < Y2) Then
                        If Star.Max < SatLevel Then
                            Phot(I).Star(J).TableNum = FindStar(Star, True)
                        End If
                    End If
                Next J
            End If
        Next I

        ' The second pass tries only usable stars whose TableNum is still below zero. With Add
        ' False they can join an existing entry but never create one.
        For I = 0 To NumFiles - 1
            lblImNum.Text = I + 1
            Application.DoEvents()
            If Phot(I).Selected Then
                X1 = Phot(I).N1 * SatFac
                X2 = Phot(I).N1 - X1
                Y1 = Phot(I).N2 * SatFac
                Y2 = Phot(I).N2 - Y1
                For J = 0 To Phot(I).NumPlate - 1
                    Star = Phot(I).Star(J)
                    If (Star.Xcen > X1) And (Star.Xcen < X2) And (Star.YCen > Y1) And (Star.YCen < Y2) _
                        And (Star.Max < SatLevel) And (Star.TableNum < 0) Then
                        Phot(I).Star(J).TableNum = FindStar(Star, False)
                    End If
                Next J
            End If
        Next I

        Dim NumCommon As Integer
        ' Num counts matched plate stars, so an entry is common only when that count equals the
        ' number of selected images.
        For I = 0 To NumStars - 1
            StarTable(I).CommonStar = False
            If StarTable(I).Num = NumImagesSelected Then
                StarTable(I).CommonStar = True
                NumCommon = NumCommon + 1
            End If
        Next I
        lblStarsInEveryImage.Text = NumCommon
        Application.DoEvents()
        Dim AveThisStar As Double, RAStr As String, DecStr As String
        Put("")
        Put("All Stars:  N  Num  Ave  SeqNum  RA  Dec  Common")
        For I = 0 To NumStars - 1
            ' Average flux per match, used only for this listing; every entry that AddStar created
            ' has a Num of at least 1.
            AveThisStar = StarTable(I).Total / StarTable(I).Num
            RAStr = StringLib.RARadtoStrHrMinSec(StarTable(I).RARad, 2, False)
            DecStr = StringLib.DecRadtoStrDegMinSec(StarTable(I).DecRad, 1, False)
            Put(I & "  " & StarTable(I).Num & "  " & Math.Round(AveThisStar, 2) & "  " & StarTable(I).SeqNum _
                & "  " & RAStr & "  " & DecStr & "  " & StarTable(I).CommonStar)
        Next I
    End Sub
    ''' <summary>
    ''' For every StarTable entry and selected image, computes the entry's flux divided by the
    ''' SNR-weighted mean flux of the other common stars on that image. It then computes per-image
    ''' and per-entry comparison statistics, relying on the TableNum, Num and CommonStar values set
    ''' by GenStarTable.
    ''' </summary>
    Private Sub ComputePhotometry()
        Dim Star As StarType
        Dim CommonStar As Integer
        For I As Integer = 0 To NumStars - 1
            CommonStar = StarTable(I).SeqNum
            ' An upper bound of NumFiles gives one slot per image plus a spare, and slots for
            ' unselected images stay zero.
            ReDim StarTable(I).Photometry(NumFiles)
            ReDim StarTable(I).AveComp(NumFiles)
            For J As Integer = 0 To NumFiles - 1
                ' CommonMag starts at 0 on each pass, so when no plate star in this image has the
                ' entry's SeqNum it stays 0.
                Dim WeightedSum As Double = 0.0, WeightSum As Double = 0.0, Weight As Double, CommonMag As Double = 0.0
                If Phot(J).Selected Then
                    For K As Integer = 0 To Phot(J).NumPlate - 1
                        Star = Phot(J).Star(K)
                        If (Star.TableNum >= 0) Then
                            If StarTable(Star.TableNum).CommonStar Then
                                ' The entry itself is left out, so a star is never compared
                                ' against its own flux.
                                If Star.TableNum <> I Then
                                    ' Example: comp stars with SNR 100 and 50 and totals 2000 and
                                    ' 1000 give (200000+50000)/150 = 1666.67.
                                    Weight = Star.SNR
                                    WeightedSum = WeightedSum + Weight * Star.Total
                                    WeightSum = WeightSum + Weight
                                End If
                            End If
                        End If
                        ' The star's own total is found by SeqNum, and also by TableNum when the
                        ' SeqNum is negative; the last matching plate star in the image wins.
                        If Star.SeqNum = CommonStar AndAlso (CommonStar >= 0 OrElse Star.TableNum = I) Then
                            CommonMag = Star.Total
                        End If
                    Next K
                    Dim AveComp As Double
                    ' When the image has no other common star, both sums are zero and the Double
                    ' division yields NaN.
                    AveComp = WeightedSum / WeightSum
                    StarTable(I).AveComp(J) = AveComp
                    ' Example: an own total of 3333.33 over an AveComp of 1666.67 gives a ratio of
                    ' 2.0.
                    StarTable(I).Photometry(J) = CommonMag / AveComp
                End If
            Next J
        Next I

        ' ReadFiles skips this file name, so reloading the folder never treats the output as an
        ' image.
        Dim OutputFileName As String = Config.TSImageFolder & "\Photometry.CSV"
        WriteOutputCSV(OutputFileName)

        Dim RAStr As String
        Dim DecStr As String
        Dim StarPho As Double
        Dim StarComp As Double
        ' Lists at most the first six entries, indices 0 to 5; when NumStars is zero the loop does
        ' not run.
        For I As Integer = 0 To Math.Min(5, NumStars - 1)
            CommonStar = StarTable(I).SeqNum
            RAStr = StringLib.RARadtoStrHrMinSec(StarTable(I).RARad, 0, False)
            DecStr = StringLib.DecRadtoStrDegMinSec(StarTable(I).DecRad, 0, False)
            Put("")
            Put("Photometry for SeqNum = " & CommonStar & "  Coords: " & RAStr & "   " & DecStr)
            For J As Integer = 0 To NumFiles - 1
                StarPho = StarTable(I).Photometry(J)
                StarComp = StarTable(I).AveComp(J)
                Put(J & "  " & Math.Round(StarPho, 5) & "   " & StarComp)
            Next J
        Next I

        ' Per-image comparison level: the unweighted mean Total of all plate stars whose entry
        ' appears in every selected image.
        For I As Integer = 0 To NumFiles - 1
            Phot(I).NumComp = 0
            Phot(I).CompTotal = 0.0
            If Phot(I).Selected Then
                For J As Integer = 0 To Phot(I).NumPlate - 1
                    Star = Phot(I).Star(J)
                    If Star.TableNum >= 0 Then
                        If StarTable(Star.TableNum).Num = NumImagesSelected Then
                            Phot(I).NumComp += 1
                            Phot(I).CompTotal += Star.Total
                        End If
                    End If
                Next J
                ' When NumComp is zero this is 0/0, and CompAverage becomes NaN.
                Phot(I).CompAverage = Phot(I).CompTotal / Phot(I).NumComp
            End If
        Next I

        ' Each common entry's relative flux on an image is Total / CompAverage; the next loops
        ' average it and take its RMS over the selected images.
        Dim CompStarRelFlux As Double
        For I As Integer = 0 To NumFiles - 1
            If Phot(I).Selected Then
                For J As Integer = 0 To Phot(I).NumPlate - 1
                    Star = Phot(I).Star(J)
                    If Star.TableNum >= 0 Then
                        If StarTable(Star.TableNum).Num = NumImagesSelected Then
                            ' AddStar set AveRelFlux to zero, so this sum covers only the current
                            ' run.
                            StarTable(Star.TableNum).AveRelFlux = StarTable(Star.TableNum).AveRelFlux + Star.Total / Phot(I).CompAverage
                        End If
                    End If
                Next J
            End If
        Next I

        For I As Integer = 0 To NumStars - 1
            StarTable(I).AveRelFlux = StarTable(I).AveRelFlux / NumImagesSelected
        Next I

        For I As Integer = 0 To NumFiles - 1
            If Phot(I).Selected Then
                For J As Integer = 0 To Phot(I).NumPlate - 1
                    Star = Phot(I).Star(J)
                    If Star.TableNum >= 0 Then
                        If StarTable(Star.TableNum).Num = NumImagesSelected Then
                            CompStarRelFlux = Star.Total / Phot(I).CompAverage
                            ' Sums squared deviations from the mean computed just above, so this
                            ' pass must come after the averaging.
                            StarTable(Star.TableNum).RMSRelFlux = StarTable(Star.TableNum).RMSRelFlux + _
                               ((CompStarRelFlux - StarTable(Star.TableNum).AveRelFlux) ^ 2)
                        End If
                    End If
                Next J
            End If
        Next I

        For I As Integer = 0 To NumStars - 1
            ' Takes the population RMS and its ratio to the mean. Example: relative fluxes 1.0 and
            ' 1.2 give a mean of 1.1, an RMS of sqrt(0.02/2) = 0.1 and a normalized value of
            ' 0.0909. For non-common entries both values are zero, so the ratio is NaN.
            StarTable(I).RMSRelFlux = Math.Sqrt(StarTable(I).RMSRelFlux / CDbl(NumImagesSelected))
            StarTable(I).NormalizedRMSRelFlux = StarTable(I).RMSRelFlux / StarTable(I).AveRelFlux
        Next I

        Put("")
        Put("Comp Star Stats, by image:  N  NumComp  CompAverage")
        For I As Integer = 0 To NumFiles - 1
            If Phot(I).Selected Then
                Put(I & "  " & Phot(I).NumComp & "  " & Math.Round(Phot(I).CompAverage, 2))
            End If
        Next I

        Put("")
        Put("Comp Stars: N  SeqNum  RA  Dec  AveRelFlux  RMSRelFlux  NormalizedRMSRelFlux")

        ' Only common entries are listed, since only they received statistics.
        For I As Integer = 0 To NumStars - 1
            If StarTable(I).Num = NumImagesSelected Then
                RAStr = StringLib.RARadtoStrHrMinSec(StarTable(I).RARad, 0, False)
                DecStr = StringLib.DecRadtoStrDegMinSec(StarTable(I).DecRad, 0, False)
                Put(I & "  " & StarTable(I).SeqNum & "  " & RAStr & "  " & DecStr & "  " & _
                    Math.Round(StarTable(I).AveRelFlux, 3) & "  " & Math.Round(StarTable(I).RMSRelFlux, 4) & "  " _
                    & Math.Round(StarTable(I).NormalizedRMSRelFlux, 5))
            End If
        Next I
    End Sub

    ''' <summary>
    ''' Returns the StarTable index for a plate star and adds its Total, plus one to Num, to the
    ''' entry it matches. A non-negative SeqNum matches by SeqNum alone, while a negative one
    ''' matches the nearest entry if it lies within txtMaxDist arcseconds. With no match, Add True
    ''' creates an entry and Add False returns -1.
    ''' </summary>
    Private Function FindStar(ByVal Star As StarType, ByVal Add As Boolean) As Integer
        Dim MaxDistStr As String
        Dim MaxDist As Double
        Dim Index As Integer
        Dim Dist As Double
        MaxDistStr = txtMaxDist.Text
        MaxDist = CDbl(MaxDistStr)
        Index = -1
        If Star.SeqNum >= 0 Then
            For I As Integer = 0 To NumStars - 1
                If Star.SeqNum = StarTable(I).SeqNum Then
                    StarTable(I).Total = StarTable(I).Total + Star.Total
                    StarTable(I).Num = StarTable(I).Num + 1
                    Index = I
                    Return Index
                End If
            Next I
            If Add Then
                Index = AddStar(Star)
            End If
        Else
            Dim ClosestIndex As Integer
            Dim ClosestDist As Double = 1.0E+30
            ' The nearest-entry search covers every entry, including those with a non-negative
            ' SeqNum. With an empty table, ClosestDist stays at 1E30, so the star is either added
            ' or rejected.
            For I As Integer = 0 To NumStars - 1
                Dist = MathLib.ArcLengthRADec(Star.RARad, Star.DecRad, StarTable(I).RARad, StarTable(I).DecRad)
                If Dist < ClosestDist Then
                    ClosestDist = Dist
                    ClosestIndex = I
                End If
            Next I
            ' 206264.806... is the number of arcseconds per radian, so this converts the arc
            ' length to arcseconds. Example: 1E-5 rad is about 2.06 arcsec, which matches when
            ' txtMaxDist is 3.
            If ClosestDist * 206264.806247096 < MaxDist Then
                StarTable(ClosestIndex).Total = StarTable(ClosestIndex).Total + Star.Total
                StarTable(ClosestIndex).Num = StarTable(ClosestIndex).Num + 1
                Index = ClosestIndex
            Else
                If Add Then
                    Index = AddStar(Star)
                End If
            End If
        End If
        Return Index
    End Function

    ''' <summary>
    ''' Appends a new entry at index NumStars with this star's SeqNum, position and Total and a Num
    ''' of 1, then returns that index. The label shows the count from before the append.
    ''' </summary>
    Private Function AddStar(ByVal Star As StarType) As Integer
        Dim Index As Integer = NumStars
        lblTotalStars.Text = NumStars
        Application.DoEvents()
        StarTable(NumStars).SeqNum = Star.SeqNum
        StarTable(NumStars).RARad = Star.RARad
        StarTable(NumStars).DecRad = Star.DecRad
        StarTable(NumStars).Total = Star.Total
        StarTable(NumStars).Num = 1
        StarTable(NumStars).AveRelFlux = 0.0
        StarTable(NumStars).RMSRelFlux = 0.0
        NumStars += 1
        Return Index
    End Function
    ''' <summary>
    ''' Picks a folder through a file dialog. Existence and name checks are off so the placeholder
    ''' name can be accepted, and the folder part of whatever name comes back is used. Cancel
    ''' returns an empty string.
    ''' </summary>
    Private Function SelectDirectory(ByVal StartDir As String) As String
        Dim SelectedDir As String
        OpenFileDialog1.InitialDirectory = StartDir
        OpenFileDialog1.Filter = "CSV files|*.CSV"
        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.Title = "Select any file within the desired folder"
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.ValidateNames = False
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SelectedDir = System.IO.Path.GetDirectoryName(OpenFileDialog1.FileName)
        Else
            SelectedDir = ""
        End If
        Return SelectedDir
    End Function

    ''' <summary>
    ''' A cancelled dialog stores an empty path in Config but skips reloading.
    ''' </summary>
    Private Sub cmdBrwsImageFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrwsImageFolder.Click
        Config.TSImageFolder = SelectDirectory(Config.TSImageFolder)
        lblImageFolder.Text = StringLib.TrimDelimited(Config.TSImageFolder, "\", 75)
        If Config.TSImageFolder <> "" Then ReadFiles()
    End Sub
    ''' <summary>
    ''' Loads every .CSV in the image folder except Photometry.CSV, in the order GetFiles returns
    ''' them, then sets the default limits and selection. ReDim Phot discards the data from any
    ''' earlier folder.
    ''' </summary>
    Private Sub ReadFiles()
        NumFiles = 0
        Dim Dir As String = Config.TSImageFolder
        Dim di As New IO.DirectoryInfo(Dir)
        Dim diar1 As IO.FileInfo() = di.GetFiles("*.*")
        Dim Filename As String
        For Each dra As IO.FileInfo In diar1
            Filename = dra.FullName
            If UCase(GenLib.GetExtension(Filename)) = ".CSV" AndAlso UCase(dra.Name) <> "PHOTOMETRY.CSV" Then
                ' CSVFileNames grows when it is full.
                If NumFiles > CSVFileNames.GetUpperBound(0) Then ReDim Preserve CSVFileNames(NumFiles * 2)
                CSVFileNames(NumFiles) = Filename
                NumFiles += 1
            End If
        Next dra
        lblNumFiles.Text = NumFiles
        Application.DoEvents()
        ReDim Phot(NumFiles)
        For I As Integer = 0 To NumFiles - 1
            lblReadingFile.Text = I + 1 & " / " & NumFiles
            ReadFile(CSVFileNames(I), Phot(I))
            Application.DoEvents()
        Next I
        lblReadingFile.Text = "Finished"
        Application.DoEvents()
        FindMinMax()
        gbStarSelection.Enabled = True
    End Sub
    ''' <summary>
    ''' Fills one PhotType with header values from CSV(0,0) through CSV(21,0) and one star from each
    ''' CSV(25+I, 1..13). If ReadCSV fails, the entry keeps its default values; NumPlate is then
    ''' zero, so the star loops skip it.
    ''' </summary>
    Private Sub ReadFile(ByVal Filename As String, ByRef Photometry As PhotType)
        Dim CSV(10000, 100) As String
        Dim NumPar As Integer
        Dim NumRows As Integer, index As Integer
        Dim OK As Boolean = StringLib.ReadCSV(Filename, CSV, NumPar, NumRows)
        If OK Then
            Photometry.NumMatched = CInt(CSV(0, 0))
            Photometry.RARad = CDbl(CSV(1, 0))
            Photometry.DecRad = CDbl(CSV(2, 0))
            Photometry.NumPlate = CInt(CSV(3, 0))
            Photometry.AveRMS = CDbl(CSV(4, 0))
            Photometry.PixPerRad = CDbl(CSV(5, 0))
            Photometry.RMSDiamAS = CDbl(CSV(6, 0))
            Photometry.BGNoise = CDbl(CSV(7, 0))
            Photometry.MagOffset = CDbl(CSV(8, 0))
            Photometry.BGMagEst = CDbl(CSV(9, 0))
            Photometry.JD = CDbl(CSV(10, 0))
            Photometry.Exposure = CDbl(CSV(11, 0))
            Photometry.ApRad = CDbl(CSV(12, 0))
            Photometry.BG0 = CDbl(CSV(13, 0))
            Photometry.BG1 = CDbl(CSV(14, 0))
            Photometry.N1 = CInt(CSV(15, 0))
            Photometry.N2 = CInt(CSV(16, 0))
            Photometry.JDHelio = CDbl(CSV(17, 0))
            Photometry.DateStr = CSV(18, 0)
            Photometry.AirMass = CDbl(CSV(19, 0))
            Photometry.Rotation = CDbl(CSV(20, 0))
            Photometry.Filter = CSV(21, 0)

            ' An upper bound of NumPlate leaves one spare slot.
            ReDim Photometry.Star(Photometry.NumPlate)
            Application.DoEvents()
            index = 25
            For I As Integer = 0 To Photometry.NumPlate - 1
                Photometry.Star(I).SeqNum = CLng(CSV(index + I, 1))
                Photometry.Star(I).Xcen = CDbl(CSV(index + I, 2))
                Photometry.Star(I).YCen = CDbl(CSV(index + I, 3))
                Photometry.Star(I).RARad = CDbl(CSV(index + I, 4))
                Photometry.Star(I).DecRad = CDbl(CSV(index + I, 5))
                Photometry.Star(I).Total = CDbl(CSV(index + I, 6))
                Photometry.Star(I).Max = CDbl(CSV(index + I, 7))
                Photometry.Star(I).RMS = CDbl(CSV(index + I, 8))
                Photometry.Star(I).SNR = CDbl(CSV(index + I, 9))
                Photometry.Star(I).AR = CDbl(CSV(index + I, 10))
                Photometry.Star(I).BGAve = CDbl(CSV(index + I, 11))
                Photometry.Star(I).BGSig = CDbl(CSV(index + I, 12))
                Photometry.Star(I).Theta = CDbl(CSV(index + I, 13))
            Next I

        End If
    End Sub
    ''' <summary>
    ''' Finds the range of zero point, match count, star diameter and background noise across all
    ''' loaded images and shows it. It then sets default limits that pass every image except those
    ''' with fewer than 10 matches.
    ''' </summary>
    Public Sub FindMinMax()
        MinZeroPoint = 1.0E+30
        MaxZeroPoint = -1.0E+30
        MinMatched = 100000
        MaxMatched = 0
        MinAveDiamAS = 1.0E+30
        MaxAveDiamAS = 0.0
        MinBGNoise = 1.0E+30
        MaxBGNoise = 0.0
        For I = 0 To NumFiles - 1
            If Phot(I).MagOffset < MinZeroPoint Then MinZeroPoint = Phot(I).MagOffset
            If Phot(I).MagOffset > MaxZeroPoint Then MaxZeroPoint = Phot(I).MagOffset
            If Phot(I).NumMatched < MinMatched Then MinMatched = Phot(I).NumMatched
            If Phot(I).NumMatched > MaxMatched Then MaxMatched = Phot(I).NumMatched
            If Phot(I).RMSDiamAS > MaxAveDiamAS Then MaxAveDiamAS = Phot(I).RMSDiamAS
            If Phot(I).RMSDiamAS < MinAveDiamAS Then MinAveDiamAS = Phot(I).RMSDiamAS
            If Phot(I).BGNoise > MaxBGNoise Then MaxBGNoise = Phot(I).BGNoise
            If Phot(I).BGNoise < MinBGNoise Then MinBGNoise = Phot(I).BGNoise
        Next I
        lblZPMmax.Text = Math.Round(MaxZeroPoint, 2)
        lblZPMmin.Text = Math.Round(MinZeroPoint, 2)
        ' Each assignment fires a TextChanged handler, so GetNumSelected runs as each limit is
        ' filled in; the final call below sees all four limits.
        txtZPMLim.Text = Math.Round(MinZeroPoint - 0.1, 2)
        lblNumMatchedMax.Text = MaxMatched
        lblNumMatchedMin.Text = MinMatched
        txtNumMatchedLim.Text = Math.Max(MinMatched, 10)
        lblAveDiamMax.Text = Math.Round(MaxAveDiamAS, 2)
        lblAveDiamMin.Text = Math.Round(MinAveDiamAS, 2)
        txtAveDiamLim.Text = Math.Round(MaxAveDiamAS + 0.01, 2)
        lblBGNmax.Text = Math.Round(MaxBGNoise, 2)
        lblBGNmin.Text = Math.Round(MinBGNoise, 2)
        txtBGNoiseLim.Text = Math.Round(MaxBGNoise + 0.01, 2)
        GetNumSelected()
    End Sub
    ''' <summary>
    ''' Flags the images that meet all four limits and returns how many there are. If any limit is
    ''' not numeric, it returns -1, sets NumImagesSelected to -1 and leaves every Selected flag
    ''' unchanged. No StarTable entry can then count as common, because every Num is at least 1.
    ''' </summary>
    Private Function GetNumSelected() As Integer
        lblNumSelected.Text = "-----"
        NumImagesSelected = -1
        Dim ZPMLim As Double, NumMatchedLim As Double, AveDiamLim As Double, BGNlim As Double
        If IsNumeric(txtZPMLim.Text) Then
            ZPMLim = CDbl(txtZPMLim.Text)
        Else
            Return -1
        End If
        If IsNumeric(txtNumMatchedLim.Text) Then
            NumMatchedLim = CDbl(txtNumMatchedLim.Text)
        Else
            Return -1
        End If
        If IsNumeric(txtAveDiamLim.Text) Then
            AveDiamLim = CDbl(txtAveDiamLim.Text)
        Else
            Return -1
        End If
        If IsNumeric(txtBGNoiseLim.Text) Then
            BGNlim = CDbl(txtBGNoiseLim.Text)
        Else
            Return -1
        End If
        NumImagesSelected = 0
        lblNumSelected.Text = "0"
        For I = 0 To NumFiles - 1
            ' Zero point and match count are lower limits, while diameter and background noise are
            ' upper limits; all four tests are inclusive.
            If (Phot(I).MagOffset >= ZPMLim) And (Phot(I).NumMatched >= NumMatchedLim) And (Phot(I).RMSDiamAS <= AveDiamLim) And (Phot(I).BGNoise <= BGNlim) Then
                Phot(I).Selected = True
                NumImagesSelected += 1
            Else
                Phot(I).Selected = False
            End If
        Next I
        lblNumSelected.Text = NumImagesSelected & " / " & NumFiles
        Return NumImagesSelected
    End Function

    ''' <summary>
    ''' The selection is recomputed on every edit to a limit box.
    ''' </summary>
    Private Sub txtZPMLim_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZPMLim.TextChanged
        GetNumSelected()
    End Sub

    Private Sub txtNumMatchedLim_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumMatchedLim.TextChanged
        GetNumSelected()
    End Sub

    Private Sub txtAveDiamLim_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAveDiamLim.TextChanged
        GetNumSelected()
    End Sub

    Private Sub txtBGNoiseLim_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBGNoiseLim.TextChanged
        GetNumSelected()
    End Sub

    ''' <summary>
    ''' Runs the two stages in order, because ComputePhotometry needs the TableNum and CommonStar
    ''' values that GenStarTable sets.
    ''' </summary>
    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        gbAnalyzing.Enabled = True
        GenStarTable()
        ComputePhotometry()
    End Sub
End Class
