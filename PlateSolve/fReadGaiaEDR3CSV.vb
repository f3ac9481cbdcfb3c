' Lets the user pick a CSV file, then passes its path to GaiaEDR3.ReadGaiaEDR3CSV, which fills an
' array and a count, and lists each star's values and errors in ListBox1, one line per star.
Imports ValleRa
Public Class fReadGaiaEDR3CSV
    Private InputFileName, OutputFileName As String

    Private Sub cmdInputFile_Click(sender As System.Object, e As System.EventArgs) Handles cmdInputFile.Click
        OpenFileDialog1.Title = "Select the CSV Input File"
        OpenFileDialog1.Filter = "CSV files|*.CSV"
        OpenFileDialog1.Filter += "|All files|*.*"
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            InputFileName = OpenFileDialog1.FileName
            lblInputFile.Text = StringLib.TrimDelimited(InputFileName, "\", 80)
        End If
    End Sub

    Private Sub cmdStart_Click(sender As System.Object, e As System.EventArgs) Handles cmdStart.Click
        Dim S As String
        ' Gaia(2000) declares indices 0 through 2000, which is 2001 elements.
        Dim Gaia(2000) As GaiaEDR3.GaiaEDR3Type
        Dim ND As Integer
        ' TAB is three spaces, not a tab character.
        Dim TAB As String = "   "

        ' InputFileName is Nothing until a file is chosen, and in VB Nothing = "" is True, so this
        ' check covers both cases.
        If InputFileName = "" Then
            MsgBox("Please browse to the Gaia EDR3 CSV file")
            Exit Sub
        End If

        GaiaEDR3.ReadGaiaEDR3CSV(InputFileName, Gaia, ND)
        Put("NumStars = " & ND)

        ' When ND is 0 the loop does not run, so only the count line is listed.
        For N As Integer = 0 To ND - 1
            S = Gaia(N).RA & TAB & Gaia(N).Dec & TAB & Gaia(N).Parallax & TAB & Gaia(N).Gmag & TAB & _
                Gaia(N).BPmag & TAB & Gaia(N).RPmag & TAB & Gaia(N).PMRA & TAB & Gaia(N).PMDec
            S += "  Errors:  " & Gaia(N).RA_Err & TAB & Gaia(N).Dec_Err & TAB & Gaia(N).Parallax_Err & TAB & _
                 Gaia(N).PMRA_Err & TAB & Gaia(N).PMDec_Err
            Put(S)
        Next

    End Sub

    ''' <summary>
    ''' The list is never cleared, so each Start click adds to the lines already shown.
    ''' </summary>
    Sub Put(S As String)
        ListBox1.Items.Add(S)
    End Sub

End Class
