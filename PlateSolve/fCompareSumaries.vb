' Merges star summary CSV files by star sequence number and reports how each star's measurements
' scatter across the files. Each Add loads one file into the next Obs slot through ProcessCSV,
' then ProcessObservations rebuilds Stats from every loaded slot: first per-star means, then RMS
' spread about those means. SeqNum and NumSeqNum map each sequence number to its Stats index and
' persist across loads, so a star keeps the same index as files are added. Saving needs an output
' path chosen first and writes one CSV row per Stats entry. A separate test button runs a
' trajectory fit on fixed synthetic points.
Imports System.Windows.Forms
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports ValleRa.MathLib
Imports ValleRa.QuadLib
Imports ValleRa.MathLib_LinearRegression
Imports ValleRa.StringLib
Imports System.IO

Public Class fCompareSumaries

    ''' <summary>
    ''' One loaded summary file: its stars in Star and how many are used in NumStars.
    ''' </summary>
    Structure ObsType
        Dim Star() As StarType
        Dim NumStars As Integer
    End Structure

    ''' <summary>
    ''' Per-star record used both for rows read from a file and, in Stats, for running sums that
    ''' become means and RMS values.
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
        Dim AR As Double                ' Aspect ratio = Sigx / Sigy
        Dim BGAve As Double
        Dim BGSig As Double
        Dim Theta As Double
        Dim RARadRMS As Double
        Dim DecRadRMS As Double
        Dim ARRMS As Double
        Dim ThetaRMS As Double
        Dim RMSRMS As Double
        Dim Instances As Integer
        Dim SeqNum As Integer
        Dim NumObs As Integer
    End Structure
    ''' <summary>
    ''' Slots filled in load order; NumObs is the next free slot, so at most 1001 files fit.
    ''' </summary>
    Public Obs(1000) As ObsType
    Public NumObs As Integer
    Public SeqNum(10000) As Integer
    Public NumSeqNum As Integer

    Public OutputFullFileName As String
    Dim Stats(10000) As StarType

    Dim MaxPoints As Integer = 1000
    Dim Points(MaxPoints) As TrajPointType

    ''' <summary>
    ''' Fills eight fixed points for cmdTestFit. JD is not in index order: point 6 has JD 1.5,
    ''' between points 1 and 2.
    ''' </summary>
    Sub MakeTestObs(ByRef P() As TrajPointType, ByRef NumP As Integer)
        NumP = 8
        P(0).X = -4.0
        P(0).Y = 3.0
        P(0).SEMP = 1.0
        P(0).JD = 0.0

        P(1).X = -5.0
        P(1).Y = 1.0
        P(1).SEMP = 1.0
        P(1).JD = 1.0

        P(2).X = -2.0
        P(2).Y = -2.0
        P(2).SEMP = 1.5
        P(2).JD = 2.0

        P(3).X = 1.0
        P(3).Y = -2.0
        P(3).SEMP = 1.0
        P(3).JD = 3.0

        P(4).X = 3.0
        P(4).Y = -3.0
        P(4).SEMP = 0.5
        P(4).JD = 4.0

        P(5).X = 6.0
        P(5).Y = -2.5
        P(5).SEMP = 1.5
        P(5).JD = 5.0

        P(6).X = -5.0
        P(6).Y = -1.1
        P(6).SEMP = 0.5
        P(6).JD = 1.5

        P(7).X = 8.0
        P(7).Y = 1.0
        P(7).SEMP = 1.0
        P(7).JD = 7.0

    End Sub

    ''' <summary>
    ''' Gives the first 101 observation slots room for 10001 stars each.
    ''' </summary>
    Sub InitObs()
        Dim N As Integer
        For N = 0 To 100
            ReDim _
               Obs(N).Star(10000)
        Next
    End Sub


    ''' <summary>
    ''' Stores the chosen path for cmdSaveResults; the label shows it shortened through
    ''' TrimDelimited.
    ''' </summary>
    Private Sub lblOutputFileName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOutputFileName.Click
        SaveFileDialog1.Title = "Save CSV file"
        SaveFileDialog1.Filter = "CSV files|*.CSV"
        SaveFileDialog1.Filter = SaveFileDialog1.Filter + "|All files|*.*"
        SaveFileDialog1.FilterIndex = 1

        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            OutputFullFileName = SaveFileDialog1.FileName
            lblOutputFileName.Text = TrimDelimited(OutputFullFileName, "\", 100)
        End If

    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        OpenSummary()
    End Sub

    ''' <summary>
    ''' Recomputes everything from all loaded files on each call.
    ''' </summary>
    Sub ProcessObservations()

        Dim I As Integer
        Dim S As Integer
        Dim I2 As Integer
        Dim S2 As Integer
        Dim Instances As Integer
        Dim Index As Integer

        ' Clears the old sums, so files already counted are not added twice. SeqNum is kept, so
        ' indexes match the previous run.
        ReDim Stats(10000)
        For I2 = 0 To NumObs - 1
            For S2 = 0 To Obs(I2).NumStars - 1
                S = Obs(I2).Star(S2).SeqNum
                ' Look here to see if stars are in common
                For I = 0 To NumSeqNum - 1         ' look for this star in our array
                    If S = SeqNum(I) Then
                        Index = I
                        GoTo GotSeqNumIndex
                    End If
                Next
                ' Not found: append S as a new distinct star.
                Index = NumSeqNum                     'this is a new star so we have to init its entry
                SeqNum(Index) = S
                NumSeqNum += 1
GotSeqNumIndex:
                Stats(Index).SeqNum = Obs(I2).Star(S2).SeqNum
                Stats(Index).RARad += Obs(I2).Star(S2).RARad
                Stats(Index).DecRad += Obs(I2).Star(S2).DecRad
                Stats(Index).SNR += Obs(I2).Star(S2).SNR
                Stats(Index).RMS += Obs(I2).Star(S2).RMS
                Stats(Index).Total += Obs(I2).Star(S2).Total
                Stats(Index).AR += Obs(I2).Star(S2).AR
                Stats(Index).Theta += Obs(I2).Star(S2).Theta
                Stats(Index).Xcen += Obs(I2).Star(S2).Xcen
                Stats(Index).Ycen += Obs(I2).Star(S2).Ycen
                ' Max is the largest value across instances, not averaged. It starts at zero after
                ' the ReDim.
                Stats(Index).Max = Math.Max(Stats(Index).Max, Obs(I2).Star(S2).Max)
                Stats(Index).Instances += 1
            Next
        Next


        ' Average

        For Index = 0 To NumSeqNum - 1

            ' Every index below NumSeqNum was registered from a star still in Obs, so Instances is
            ' at least 1 here.
            Instances = Stats(Index).Instances

            Stats(Index).RARad = Stats(Index).RARad / Instances
            Stats(Index).DecRad = Stats(Index).DecRad / Instances
            Stats(Index).SNR = Stats(Index).SNR / Instances
            Stats(Index).RMS = Stats(Index).RMS / Instances
            Stats(Index).Xcen = Stats(Index).Xcen / Instances
            Stats(Index).Ycen = Stats(Index).Ycen / Instances
            Stats(Index).Total = Stats(Index).Total / Instances
            Stats(Index).AR = Stats(Index).AR / Instances
            Stats(Index).Theta = Stats(Index).Theta / Instances
        Next
        ' Count of distinct sequence numbers across all loaded files. This includes stars seen in
        ' only one file.
        lblCommonStars.Text = (NumSeqNum)

        ' Get the RMS data
        For I2 = 0 To NumObs - 1
            ' Second pass over the same stars, now measuring each value's deviation from the means
            ' just computed.
            For S2 = 0 To Obs(I2).NumStars - 1
                S = Obs(I2).Star(S2).SeqNum
                For I = 0 To NumSeqNum - 1         ' look for this star in our array
                    If S = SeqNum(I) Then
                        Index = I
                        GoTo GotSeqNumIndex2
                    End If
                Next
                ' Reached only when the search finds no match. The first pass registered every
                ' sequence number present in Obs.
                Put("Error: Could not find seqnum")
GotSeqNumIndex2:
                Stats(Index).RARadRMS += Pow(Obs(I2).Star(S2).RARad - Stats(Index).RARad, 2)
                Stats(Index).DecRadRMS += Pow(Obs(I2).Star(S2).DecRad - Stats(Index).DecRad, 2)
                Stats(Index).ARRMS += Pow(Obs(I2).Star(S2).AR - Stats(Index).AR, 2)
                Stats(Index).ThetaRMS += Pow(Obs(I2).Star(S2).Theta - Stats(Index).Theta, 2)
                Stats(Index).RMSRMS += Pow(Obs(I2).Star(S2).RMS - Stats(Index).RMS, 2)
            Next
        Next

        ' Calc the RMS

        For Index = 0 To NumSeqNum - 1

            Instances = Stats(Index).Instances

            ' Population RMS, dividing by N. Example: RA values 1 and 3 give a mean of 2, squared
            ' deviations summing to 2, and sqrt(2/2) = 1.
            Stats(Index).RARadRMS = Sqrt(Stats(Index).RARadRMS / Instances)
            Stats(Index).DecRadRMS = Sqrt(Stats(Index).DecRadRMS / Instances)
            Stats(Index).ARRMS = Sqrt(Stats(Index).ARRMS / Instances)
            Stats(Index).ThetaRMS = Sqrt(Stats(Index).ThetaRMS / Instances)
            Stats(Index).RMSRMS = Sqrt(Stats(Index).RMSRMS / Instances)
        Next

    End Sub

    Private Sub OpenSummary()
        Dim FileName As String

        OpenFileDialog1.Title = "Select the summary CSV file"
        OpenFileDialog1.Filter = "CSV files|*.csv"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter + "|All files|*.*"
        OpenFileDialog1.FilterIndex = 1
        If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            FileName = OpenFileDialog1.FileName
            ListBox1.Items.Add(FileName)
            ' The slot's Star array and NumStars are passed ByRef, so ProcessCSV fills the slot in
            ' place. NumObs advances only afterwards.
            ProcessCSV(FileName, Obs(NumObs).Star, Obs(NumObs).NumStars)
            NumObs += 1
            ProcessObservations()
        End If
    End Sub

    ''' <summary>
    ''' Reads a summary CSV into Star. Only SeqNum, NumObs, RARad, DecRad, SNR and Max are filled,
    ''' from columns 0 to 5, with implicit string-to-number conversion.
    ''' </summary>
    Sub ProcessCSV(ByVal FileName As String, ByRef Star() As StarType, ByRef NumStars As Integer)
        Dim Buff(10000, 100) As String
        Dim R As Integer, C As Integer
        Dim I As Integer

        ReDim Star(10000)
        NumStars = 0
        ReadCSV(FileName, Buff, R, C)

        ' Rows 0 to 3 are skipped; data starts at row 4.
        For I = 4 To R - 1
            Star(NumStars).SeqNum = Buff(I, 0)
            Star(NumStars).NumObs = Buff(I, 1)
            Star(NumStars).RARad = Buff(I, 2)
            Star(NumStars).DecRad = Buff(I, 3)
            Star(NumStars).SNR = Buff(I, 4)
            Star(NumStars).Max = Buff(I, 5)
            ' A row with a negative SeqNum does not advance NumStars, so the next row overwrites
            ' it.
            If (Star(NumStars).SeqNum >= 0) Then
                NumStars += 1
            End If
        Next
    End Sub


    ''' <summary>
    ''' Messages go to the same ListBox that lists the loaded file names.
    ''' </summary>
    Public Sub Put(ByVal S As String)
        ListBox1.Items.Add(S)
    End Sub
    Private Sub cmdSaveResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveResults.Click
        Dim SW As System.IO.StreamWriter
        Dim I As Integer, S As Integer
        Dim S2 As String
        Dim NumI As Integer
        Dim RA, Dec As Double
        Dim PosErr As Double, SEOM As Double

        ' The path is set only through lblOutputFileName_Click.
        If (OutputFullFileName = "") Then
            MsgBox("Please enter an output file name")
            Exit Sub
        End If
        SW = New StreamWriter(OutputFullFileName)
        SW.WriteLine("SeqNum,NumObs,RaRad,DecRad,SNR,Max,RASigma(mAS),DecSigma(mAS),PosErr(mAS),SEOM(mAS),AR,Theta(rad),RMS,ARSigma,ThetaSigma(rad),RMSSigma,Xcen(pix),Ycen(pix)")
        For S = 0 To NumSeqNum - 1
            NumI = Stats(S).Instances
            ' RA spread is scaled by cos(Dec) and 206000, roughly arcseconds per radian, giving
            ' arcseconds on the sky. Example: RARadRMS 1e-6 at Dec 0 gives 0.206, written as 206
            ' mAS.
            RA = Cos(Stats(S).DecRad) * Stats(S).RARadRMS * 206000.0
            Dec = Stats(S).DecRadRMS * 206000.0
            ' Combined position error converted to mAS. SEOM divides it by sqrt(N), so PosErr 300
            ' with 4 instances gives 150.
            PosErr = 1000 * Sqrt((Pow(RA, 2) + Pow(Dec, 2)))
            SEOM = PosErr / Sqrt(Stats(S).Instances)
            S2 = SeqNum(S) & "," & NumI & "," & Round(Stats(S).RARad, 9) & "," & Round(Stats(S).DecRad, 9) & "," & Round(Stats(S).SNR, 2) & "," & Stats(S).Max
            S2 = S2 & "," & Round(RA * 1000, 3) & "," & Round(Dec * 1000, 3) & "," & Round(PosErr, 3) & "," & Round(SEOM, 3)
            S2 = S2 & "," & Round(Stats(S).AR, 3) & "," & Round(Stats(S).Theta, 3) & "," & Round(Stats(S).RMS, 3)
            S2 = S2 & "," & Round(Stats(S).ARRMS, 5) & "," & Round(Stats(S).ThetaRMS, 5) & "," & Round(Stats(S).RMSRMS, 5)
            S2 = S2 & "," & Round(Stats(S).Xcen, 3) & "," & Round(Stats(S).Ycen, 3)
            SW.WriteLine(S2)
        Next
        SW.Close()
    End Sub

    Private Sub cmdTestFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestFit.Click
        Dim P(100) As TrajPointType
        Dim NumP As Integer
        Dim Degree As Integer, MaxPoints As Integer
        Dim SEMP As Double, FitOK As Boolean
        Dim Ax(10) As Double, Ay(10) As Double
        Dim FitErr As Double, I As Integer, X As Double
        Dim Y As Double, MedianSEMP As Double, MaxJD As Double
        Dim TrajLength As Double

        ' Evaluates the fitted curve at each point's time offset from P(0).JD, using the same
        ' Degree and Ax, Ay arrays that were passed to FitBiPolyTrajectory. This allows a
        ' comparison with the input X, Y.
        MakeTestObs(P, NumP)
        Degree = 3
        FitOK = FitBiPolyTrajectory(P, NumP, Degree, Ax, Ay, FitErr, MedianSEMP, TrajLength)
        Put("FitOK = " & FitOK & "  Err = " & Round(FitErr, 3) & "  MedianSEMP = " & Round(MedianSEMP, 3) & "  TrajLength = " & TrajLength)

        For I = 0 To NumP - 1
            CalcTrajPoint(Ax, Ay, Degree, P(I).JD - P(0).JD, X, Y)
            Put(I & "  " & Round(X, 3) & "  " & Round(Y, 3))
        Next
    End Sub


End Class
