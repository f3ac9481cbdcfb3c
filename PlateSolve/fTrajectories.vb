Imports ValleRa.MathLib
Imports ValleRa.GenLib
Imports ValleRa.StringLib
Public Class fTrajectories
    Public Structure StarType
        Public Xcen As Double
        Public Ycen As Double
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
        Public RARadRMS As Double
        Public DecRadRMS As Double
        Public ARRMS As Double
        Public ThetaRMS As Double
        Public RMSRMS As Double
        Public Instances As Integer
        Public SeqNum As Integer
        Public NumObs As Integer
        Public GaiaDR2SN As Integer
        Public SEMP As Double
        Public JD As Double
    End Structure

    Public Structure ObsType
        Public Star() As StarType
        Public NumStars As Integer
    End Structure

    Public Obs(1000) As ObsType
    Public NumObs As Integer
    Public SeqNum(10000) As Integer
    Public NumSeqNum As Integer
    Private Stats(10000) As StarType
    Private MaxPoints As Integer = 1000
    Private Points(MaxPoints) As TrajPointType
    Private NumFiles As Integer
    Private OutputFileName As String
    Private ObsFolder As String
    Private FileNames(1000) As String


    Public Sub ProcessCSV(FileName As String, ByRef Star() As StarType, ByRef NumStars As Integer)
        Dim S(10000, 100) As String
        ' Star is reallocated on every call, so each file gets its own array of 10001 entries.
        ReDim Star(10000)
        NumStars = 0
        Put("Processing CSV file " & FileName)
        Dim NumRows, NumCols As Integer
        StringLib.ReadCSV(FileName, S, NumRows, NumCols)
        ' Rows 0 to 3 are header rows; star data starts at row 4.
        For Row = 4 To NumRows - 1
            ' JD comes from the header cell S(1,0), so every star in one file gets the same JD.
            Star(NumStars).JD = CDbl(S(1, 0))
            Star(NumStars).SeqNum = CInt(S(Row, 0))
            Star(NumStars).NumObs = CInt(S(Row, 1))
            Star(NumStars).RARad = CDbl(S(Row, 2))
            Star(NumStars).DecRad = CDbl(S(Row, 3))
            Star(NumStars).SNR = CDbl(S(Row, 4))
            Star(NumStars).Max = CDbl(S(Row, 5))
            Star(NumStars).GaiaDR2SN = CInt(S(Row, 18))
            Star(NumStars).SEMP = CDbl(S(Row, 9))
            ' A row with a negative SeqNum is not counted, and the next row overwrites its slot.
            If Star(NumStars).SeqNum >= 0 Then NumStars += 1
        Next
        Put("NumStars = " & NumStars)
    End Sub


    Public Sub ProcessTrajectories(FitOrder As Integer)
        'stores the number of unique GaiaDR2Nums observed
        Dim NumSN As Integer
        Dim i As Integer

        'maximum Expected number of unique GiaiDR2Nums
        Const MaxSN As Integer = 10000

        'maximum expected number of observations of each unique GaiaDR2Num
        Const MaxPoints As Integer = 1000

        'variable to store index values used in processing
        Dim SNIndex, k As Integer

        'stores all of the unique GaiaDR2Nums
        Dim SNArray(MaxSN) As Integer

        'stores the position (x,y) and Jds of the trajectories of each unique GaiaDR2Nums -> this is then converted to AR/Theta trajectories and store back into this array.
        Dim Pts(MaxSN, MaxPoints) As TrajPointType

        'number of observations of each unique GaiaDR2Num
        Dim NumPoints(MaxSN) As Integer

        'average raRad/DecRad of observations of each unique GaiaDR2Num. These averages are the true positions for each GiaiDR2Num. This is then used to convert to 
        'AR/Theta and placed back into the Pts(x.y) array.
        Dim AveRARad(MaxSN) As Double, AveDecRad(MaxSN) As Double

        'arcsecond x,y coordinates offset from the true positions
        Dim ARCSECX, ARCSECY As Double

        'Variable to form message
        Dim Mess As String

        ' Grouping here is by GaiaDR2SN, while ProcessObservationStats groups by SeqNum.
        For i = 0 To NumObs - 1
            For j = 0 To Obs(i).NumStars - 1
                'pick up GaiaDR2sn
                k = Obs(i).Star(j).GaiaDR2SN

                'search the sn table for this GaiaDR2Sn
                For n = 0 To NumSN - 1
                    If k = SNArray(n) Then
                        SNIndex = n
                        GoTo DoneSN
                    End If
                Next n

                'Since it was not found in the table, add it to the table
                SNIndex = NumSN
                SNArray(SNIndex) = k
                NumSN += 1
DoneSN:         'found it. Add data point to this GaiaDR2Num
                ' Sums are stored here and turned into averages only after every file has been
                ' read.
                Pts(SNIndex, NumPoints(SNIndex)).SEMP = Obs(i).Star(j).SEMP
                AveRARad(SNIndex) += Obs(i).Star(j).RARad
                AveDecRad(SNIndex) += Obs(i).Star(j).DecRad
                Pts(SNIndex, NumPoints(SNIndex)).JD = Obs(i).Star(j).JD
                Pts(SNIndex, NumPoints(SNIndex)).X = Obs(i).Star(j).RARad
                Pts(SNIndex, NumPoints(SNIndex)).Y = Obs(i).Star(j).DecRad
                NumPoints(SNIndex) += 1
            Next j
        Next i


        'calculate the average RARad/DecRad for each GaiaDR2Num. This is the true RARad/DecRad for this GaiaDR2Num
        For SNIndex = 0 To NumSN - 1
            ' Never divides by zero, since an entry is only added to SNArray together with its
            ' first point.
            AveRARad(SNIndex) /= NumPoints(SNIndex)
            AveDecRad(SNIndex) /= NumPoints(SNIndex)
        Next

        'Now that we calculated the average RARad/DecRad find the difference from this average and store these as arcsec offsets from the center in Pts(x,y)
        For SNIndex = 0 To NumSN - 1
            For j = 0 To NumPoints(SNIndex) - 1
                ' RA difference is scaled by cos(Dec) so it becomes an on-sky angle; RadToDeg
                ' times 3600000 gives milliarcseconds. Example: 1e-8 rad is about 2.06 mas.
                ARCSECX = RadToDeg((Pts(SNIndex, j).X - AveRARad(SNIndex)) * Math.Cos(AveDecRad(SNIndex))) * 3600000
                ARCSECY = RadToDeg(Pts(SNIndex, j).Y - AveDecRad(SNIndex)) * 3600000

                Pts(SNIndex, j).X = ARCSECX 'this is now AR
                Pts(SNIndex, j).Y = ARCSECY 'this is now Theta
            Next j
        Next

        Put("NumSN = " & NumSN)

        For n = 0 To NumSN - 1
            Put(n & "  " & SNArray(n) & "  " & NumPoints(n) & "  " & AveRARad(n) & "  " & AveDecRad(n))
            For j = 0 To NumPoints(n) - 1
                Mess = Math.Round(Pts(n, j).X, 4) & "  " & Math.Round(Pts(n, j).Y, 4) & "  " & Math.Round(Pts(n, j).SEMP, 4) & "  " & Math.Round(Pts(n, j).JD, 1)
                Put(Mess)
            Next
        Next


    End Sub

    Public Sub ProcessObservationStats()
        Dim ObsIndex, SNIndex As Integer
        Dim SN As Integer

        'start from an empty table; all loaded observations are accumulated again below
        NumSeqNum = 0
        ReDim Stats(10000)

        'first accumulate observations to the structure and count the number of instances per SN.
        For i = 0 To NumObs - 1
            For j = 0 To Obs(i).NumStars - 1
                'pick up SN
                SN = Obs(i).Star(j).SeqNum

                'search the sn table for this SN
                For n = 0 To NumSeqNum - 1
                    If SN = SeqNum(n) Then
                        SNIndex = n
                        GoTo DoneSN
                    End If
                Next n

                'Since it was not found in the table, add it to the table
                SNIndex = NumSeqNum
                SeqNum(SNIndex) = SN
                NumSeqNum += 1
DoneSN:         'found it. Add data to this SN
                Stats(SNIndex).GaiaDR2SN = Obs(i).Star(j).GaiaDR2SN
                Stats(SNIndex).SeqNum = Obs(i).Star(j).SeqNum
                Stats(SNIndex).RARad += Obs(i).Star(j).RARad
                Stats(SNIndex).DecRad += Obs(i).Star(j).DecRad
                Stats(SNIndex).SNR += Obs(i).Star(j).SNR
                Stats(SNIndex).RMS += Obs(i).Star(j).RMS
                Stats(SNIndex).Total += Obs(i).Star(j).Total
                Stats(SNIndex).AR += Obs(i).Star(j).AR
                Stats(SNIndex).Theta += Obs(i).Star(j).Theta
                Stats(SNIndex).Xcen += Obs(i).Star(j).Xcen
                Stats(SNIndex).Ycen += Obs(i).Star(j).Ycen
                ' Keeps the largest Max seen; the other fields are summed and averaged below.
                Stats(SNIndex).Max = Math.Max(Stats(SNIndex).Max, Obs(i).Star(j).Max)
                Stats(SNIndex).Instances += 1
            Next j
        Next i

        'now calculate the average
        For SNIndex = 0 To NumSeqNum - 1
            ' Instances is at least 1 for every table entry, so N is never zero here.
            Dim N As Integer = Stats(SNIndex).Instances
            Stats(SNIndex).RARad /= N
            Stats(SNIndex).DecRad /= N
            Stats(SNIndex).SNR /= N
            Stats(SNIndex).RMS /= N
            Stats(SNIndex).Xcen /= N
            Stats(SNIndex).Ycen /= N
            Stats(SNIndex).Total /= N
            Stats(SNIndex).AR /= N
            Stats(SNIndex).Theta /= N
        Next SNIndex

        'accumulate RMS values
        For i = 0 To NumObs - 1
            For j = 0 To Obs(i).NumStars - 1
                'pick up SN
                SN = Obs(i).Star(j).SeqNum

                'search the sn table for this SN
                For n = 0 To NumSeqNum - 1
                    If SN = SeqNum(n) Then
                        SNIndex = n
                        GoTo DoneSN2
                    End If
                Next n

                'it was not found in the table
                Put("Error: Could not find seqnum")
DoneSN2:        'found it. Add data to this SN
                Stats(SNIndex).RARadRMS += CDbl((Obs(i).Star(j).RARad - Stats(SNIndex).RARad) ^ 2)
                Stats(SNIndex).DecRadRMS += CDbl((Obs(i).Star(j).DecRad - Stats(SNIndex).DecRad) ^ 2)
                Stats(SNIndex).ARRMS += CDbl((Obs(i).Star(j).AR - Stats(SNIndex).AR) ^ 2)
                Stats(SNIndex).ThetaRMS += CDbl((Obs(i).Star(j).Theta - Stats(SNIndex).Theta) ^ 2)
                Stats(SNIndex).RMSRMS += CDbl((Obs(i).Star(j).RMS - Stats(SNIndex).RMS) ^ 2)
            Next j
        Next i

        For SNIndex = 0 To NumSeqNum - 1
            Dim N As Integer = Stats(SNIndex).Instances
            ' Divides by N rather than N-1, giving the population standard deviation.
            Stats(SNIndex).RARadRMS = Math.Sqrt(Stats(SNIndex).RARadRMS / N)
            Stats(SNIndex).DecRadRMS = Math.Sqrt(Stats(SNIndex).DecRadRMS / N)
            Stats(SNIndex).ARRMS = Math.Sqrt(Stats(SNIndex).ARRMS / N)
            Stats(SNIndex).ThetaRMS = Math.Sqrt(Stats(SNIndex).ThetaRMS / N)
            Stats(SNIndex).RMSRMS = Math.Sqrt(Stats(SNIndex).RMSRMS / N)
        Next SNIndex


    End Sub

    Private Sub SaveResults()
        Dim FH As IO.StreamWriter = New IO.StreamWriter(OutputFileName)

        ' Column order here must match the field order written in each row below.
        FH.WriteLine("SeqNum,GaiaDR2SN,NumObs,RaRad,DecRad,SNR,Max,RASigma(mAS),DecSigma(mAS),PosErr(mAS),SEOM(mAS),AR,Theta(rad),RMS,ARSigma,ThetaSigma(rad),RMSSigma,Xcen(pix),Ycen(pix)")
        For SNIndex = 0 To NumSeqNum - 1
            Dim TS As String
            Dim N As Integer = Stats(SNIndex).Instances
            ' 206000 converts radians to arcseconds (close to 206265). RA scatter is multiplied by
            ' cos(Dec) so it is an on-sky angle. Example: RARadRMS 1e-8 at Dec 0 gives Sigma1 =
            ' 0.00206 arcsec, written as 2.06 mas.
            Dim Sigma1 As Double = Math.Cos(Stats(SNIndex).DecRad) * (Stats(SNIndex).RARadRMS) * 206000
            Dim Sigma2 As Double = (Stats(SNIndex).DecRadRMS) * 206000
            ' Sigma1 and Sigma2 are in arcseconds; the factor 1000 puts SigmaTot in
            ' milliarcseconds.
            Dim SigmaTot As Double = 1000 * Math.Sqrt(Sigma1 ^ 2 + Sigma2 ^ 2)
            ' Standard error of the mean. Example: SigmaTot 10 mas over 4 instances gives SEOM 5
            ' mas.
            Dim SEOM As Double = SigmaTot / Math.Sqrt(Stats(SNIndex).Instances)

            TS = SeqNum(SNIndex) & "," & Stats(SNIndex).GaiaDR2SN & "," & N & "," & Math.Round(Stats(SNIndex).RARad, 9) & "," & Math.Round(Stats(SNIndex).DecRad, 9) & "," & Math.Round(Stats(SNIndex).SNR, 2) & "," & Stats(SNIndex).Max
            ' Sigma1 and Sigma2 are multiplied by 1000 here so that all four sigma columns are in
            ' milliarcseconds.
            TS &= "," & Math.Round(Sigma1 * 1000, 3) & "," & Math.Round(Sigma2 * 1000, 3) & "," & Math.Round(SigmaTot, 3) & "," & Math.Round(SEOM, 3)
            TS &= "," & Math.Round(Stats(SNIndex).AR, 3) & "," & Math.Round(Stats(SNIndex).Theta, 3) & "," & Math.Round(Stats(SNIndex).RMS, 3)
            TS &= "," & Math.Round(Stats(SNIndex).ARRMS, 5) & "," & Math.Round(Stats(SNIndex).ThetaRMS, 5) & "," & Math.Round(Stats(SNIndex).RMSRMS, 5)
            TS &= "," & Math.Round(Stats(SNIndex).Xcen, 3) & "," & Math.Round(Stats(SNIndex).Ycen, 3)
            FH.WriteLine(TS)
        Next

        FH.Close()
    End Sub

    Private Sub lblImageDirectory_Click(sender As Object, e As EventArgs) Handles lblImageDirectory.Click
        Dim Ext As String
        Dim extension As String


        ' The file dialog acts as a folder picker; only the directory of the chosen name is used,
        ' so the file does not need to exist.
        OpenFileDialog1.FileName = "Select Folder"
        OpenFileDialog1.AddExtension = False
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Filter = ""
        OpenFileDialog1.Title = "Please select folder where CSV files are contained."

        ' The file list is rebuilt from scratch on each folder choice, even if the dialog is
        ' cancelled.
        NumFiles = 0
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            'Get the image directory from the filename
            ObsFolder = GetDirectory(OpenFileDialog1.FileName)
            lblImageDirectory.Text = TrimDelimited(ObsFolder, "\", 100)

            Dim info As New System.IO.DirectoryInfo(ObsFolder)
            For Each f As System.IO.FileInfo In info.GetFiles("*.*")
                Ext = f.FullName
                ' UCase already normalises the case, so the upper-case test is the one that
                ' matches.
                extension = UCase(GetExtension(Ext))
                If extension = ".CSV" Or extension = ".csv" Then
                    ' FileNames holds at most 1001 entries.
                    FileNames(NumFiles) = Ext
                    NumFiles += 1
                End If
            Next

            lblNumFiles.Text = NumFiles

        Else
            Exit Sub
        End If
    End Sub

    Private Sub cmdAnalyze_Click(sender As Object, e As EventArgs) Handles cmdAnalyze.Click

        ' NumObs is not reset here, so each click adds these files after any loaded before.
        For I = 0 To NumFiles - 1
            ProcessCSV(FileNames(I), Obs(NumObs).Star, Obs(NumObs).NumStars)
            NumObs += 1
        Next


        ProcessObservationStats()
        ' The argument is not used inside ProcessTrajectories.
        ProcessTrajectories(3)


        ' Results are written only once an output file has been chosen; the analysis still runs
        ' and logs without one.
        If OutputFileName <> "" Then
            SaveResults()
        End If

    End Sub

    Private Sub lblOutputFileName_Click(sender As Object, e As EventArgs) Handles lblOutputFileName.Click
        Dim Name As String
        SaveFileDialog1.Title = "Save CSV file"
        SaveFileDialog1.Filter = "CSV files|*.CSV"
        SaveFileDialog1.Filter = SaveFileDialog1.Filter & "|All files|*.*"
        SaveFileDialog1.FilterIndex = 1
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Name = SaveFileDialog1.FileName
            ' The file is not created until Analyze runs SaveResults.
            OutputFileName = Name
            lblOutputFileName.Text = TrimDelimited(Name, "\", 100)
        End If
    End Sub

    ''' <summary>
    ''' All progress and result lines go to the list box on the form.
    ''' </summary>
    Public Sub Put(S As String)
        ListBox1.Items.Add(S)
    End Sub
End Class
