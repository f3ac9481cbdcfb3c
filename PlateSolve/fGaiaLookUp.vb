' Looks up each star from a CSV file in the local Gaia DR2 catalog and writes the matched Gaia
' entry to a new CSV file. The two file buttons store paths in the form's fields, and cmdStart
' needs both before it runs. For each input row, the code searches the catalog within the radius,
' sorts the hits by magnitude and takes the first. Every row is written to the output file and
' also shown in the list box. Option Strict Off lets rounded Doubles go into the String variables
' used for output.
Option Strict Off
Option Explicit On

Public Class fGaiaLookUp
    ''' <summary>
    ''' Set by cmdInputFile_Click and read by cmdStart_Click; stays Nothing until a file is chosen.
    ''' </summary>
    Dim InputFileName As String
    Dim OutputFileName As String
    Private Sub cmdInputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInputFile.Click
        OpenFileDialog1.Title = "Select the CSV Input File"
        OpenFileDialog1.Filter = "CSV files|*.CSV"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter + "|All files|*.*"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            InputFileName = OpenFileDialog1.FileName
            ' The label shows the path cut to 80 characters at a backslash.
            lblInputFile.Text = ValleRa.StringLib.TrimDelimited(InputFileName, "\", 80)
        End If
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        Dim HRNo As String
        Dim HHRA As String
        Dim DMDec As String
        Dim rd_rad, rd_rad_new, rd_in, dec_rad, dec_rad_new, dec_in, Dist As Double
        Dim NumStars As Integer
        Dim NumHeaderLines As Integer
        ' In VB, Nothing compares equal to "", so an unset path also stops the run.
        If InputFileName = "" Or OutputFileName = "" Then
            MsgBox("Please select an input file and an output file")
            Exit Sub
        End If
        ' ReadCSV fills this 50001 by 6 array; only columns 0 to 2 (name, RA, Dec) are used.
        Dim InputCSVData(50000, 5) As String
        ' The output file is opened before the Try, so the Finally closes it even if parsing or
        ' lookup throws.
        Dim OutputCSVFile = New System.IO.StreamWriter(OutputFileName)
        Try
        Dim Lpos As Integer
        Dim P As String
        Dim RadiusRad As Double
        ' Capacity 10000 matches the limit passed to MakeLocalUDCatalog.
        Dim UDCat(10000) As ValleRa.GaiaDR2.UDCatType
        Dim NumCatStars As Integer
        OutputCSVFile.WriteLine("Name,RA,Dec,GaiaSN,GaiaRA,GaiaDec,Dist(AS),GaiaGmag")
        ValleRa.StringLib.ReadCSV(InputFileName, InputCSVData, NumStars, NumHeaderLines)
        ' The same 206265 factor turns the distance back for the Dist(AS) column; for example, 5
        ' gives about 2.42e-5 radians.
        RadiusRad = CDbl(txtRadius.Text) / 206265
        Dim RASeq, DecSeq As Double
        Dim Mag As Double
        Dim Epoch As Double = CDbl(txtEpoch.Text)
        For I = 0 To NumStars - 1
            HRNo = InputCSVData(I, 0)
            rd_rad = ValleRa.StringLib.StrToRARad(InputCSVData(I, 1))
            ' Wraps a negative RA into 0 to 2π, so -0.1 becomes about 6.183.
            If rd_rad < 0 Then rd_rad = rd_rad + 2 * Math.PI
            dec_rad = ValleRa.StringLib.StrToDecRad(InputCSVData(I, 2))
            ValleRa.GaiaDR2.MakeLocalUDCatalog(rd_rad, dec_rad, RadiusRad, 20.0R, UDCat, NumCatStars, 10000)
            HHRA = ValleRa.StringLib.RARadtoStrHrMinSec(rd_rad, 3, False)
            DMDec = ValleRa.StringLib.DecRadtoStrDegMinSec(dec_rad, 3, False)
            ' Sexagesimal text is the default and is replaced when the Radians or Degrees option
            ' is checked.
            If rbRadians.Checked Then
                HHRA = Math.Round(rd_rad, 9)
                DMDec = Math.Round(dec_rad, 9)
            End If
            If rbDegrees.Checked Then
                HHRA = Math.Round(ValleRa.MathLib.RadToDeg(rd_rad), 9)
                DMDec = Math.Round(ValleRa.MathLib.RadToDeg(dec_rad), 9)
            End If
            ' After sorting, UDCat(0) is the entry reported as the match.
            If NumCatStars > 1 Then ValleRa.GaiaDR2.SortUDcatByMag(UDCat, NumCatStars)
            If NumCatStars > 0 Then
                ValleRa.GaiaDR2.GetUDcatRARadDecRadMag(UDCat(0), rd_rad_new, dec_rad_new, Mag, Epoch)
                Dim rd_new = ValleRa.StringLib.RARadtoStrHrMinSec(rd_rad_new, 3, False)
                Dim DecNew = ValleRa.StringLib.DecRadtoStrDegMinSec(dec_rad_new, 3, False)
                If rbRadians.Checked Then
                    rd_new = Math.Round(rd_rad_new, 9)
                    DecNew = Math.Round(dec_rad_new, 9)
                End If
                If rbDegrees.Checked Then
                    rd_new = Math.Round(ValleRa.MathLib.RadToDeg(rd_rad_new), 9)
                    DecNew = Math.Round(ValleRa.MathLib.RadToDeg(dec_rad_new), 9)
                End If
                ' The separation in radians is scaled by 206265 and rounded to 3 decimals.
                Dist = Math.Round(ValleRa.MathLib.DistanceRADec(rd_rad, dec_rad, rd_rad_new, dec_rad_new) * 206265, 3)
                P = HRNo & "," & HHRA & "," & DMDec & "," & UDCat(0).SeqNum & "," & rd_new & "," & DecNew & "," & Dist & "," & Mag
            Else
                ' With no catalog hit, five empty fields keep the row at eight columns, matching
                ' the header.
                P = HRNo & "," & HHRA & "," & DMDec & "," _
                    & "," & "," & "," & ","
            End If
            Put(P)
            OutputCSVFile.WriteLine(P)
        Next
        Finally
            OutputCSVFile.Close()
        End Try
    End Sub

    Private Sub cmdOutputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutputFile.Click
        SaveFileDialog1.Title = "Select the CSV Output File"
        SaveFileDialog1.Filter = "CSV files|*.CSV"
        SaveFileDialog1.Filter = SaveFileDialog1.Filter + "|All files|*.*"
        SaveFileDialog1.FilterIndex = 1
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            OutputFileName = SaveFileDialog1.FileName
            lblOutputFile.Text = ValleRa.StringLib.TrimDelimited(OutputFileName, "\", 80)
        End If
    End Sub

    ''' <summary>
    ''' Appends a line to ListBox1 as a running log of the output rows.
    ''' </summary>
    Private Sub Put(ByVal S As String)
        ListBox1.Items.Add(S)
    End Sub
End Class
