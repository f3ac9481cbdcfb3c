' Builds a supplement table for the UD catalog from Gaia DR2 data. For each of 1800 bands it reads
' the matching UD and Gaia files. For every UD star it scans the Gaia stars for the first one
' whose RA and Dec each lie within MaxRad. That star's BP and RP magnitudes and its parallax are
' stored as scaled shorts at the UD star's SeqNum. The Start button toggles a Kill flag, which is
' polled once per band, while DoEvents keeps clicks flowing.
Imports MathLib

Public Class fUDSupCat
    Private Kill As Boolean
    ''' <summary>
    ''' BPmagInt and RPmagInt hold magnitude × 1000, and ParaInt holds parallax × 10.
    ''' </summary>
    Public Structure UDSupCatType
        Dim BPmagInt As Short
        Dim RPmagInt As Short
        Dim ParaInt As Short
    End Structure

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        ' The button caption doubles as run state.
        If cmdStart.Text = "Start" Then
            Me.Kill = False
            cmdStart.Text = "Stop"
            MakeUDSupCat()
        Else
            ' The run stops only after the current band finishes.
            cmdStart.Text = "Stopping"
            Me.Kill = True
        End If

    End Sub

    Private Sub MakeUDSupCat()
        Dim UDFileName As String
        Dim UDCat(100000) As GaiaDR2.UDCatType
        Dim UDNumStars As Integer
        Dim NumStars As Integer
        Dim UDRARad As Double
        Dim UDDecRad As Double
        Dim UDMag As Double
        Dim GaiaDR2RARad As Double
        Dim GaiaDR2DecRad As Double
        Dim GaiaDR2Mag As Double
        Dim MaxRad As Double
        Dim GaiaCat(1000000) As GaiaDR2.GaiaDR2Type
        Dim GaiaDR2NC As Integer
        Dim NumFound As Integer
        Dim Para As Double
        Dim BPmag As Short
        Dim RPmag As Short
        Dim Parallax As Short
        Dim Idx As Integer

        ' Indexed by SeqNum, so every SeqNum must fall in 0..NumUDStars.
        Dim UDSupCat(GaiaDR2.NumUDStars) As UDSupCatType

        ' RA and Dec are compared separately against this, giving a square box in coordinate
        ' space.
        MaxRad = 4.854368932038835E-06 / 100

        For i = 0 To 1799
            UDFileName = GaiaDR2.UDcatDir & "\" & GaiaDR2.MakeUDFileNameFromBand(i)
            Dim GaiaFileName As String
            GaiaFileName = GaiaDR2.GaiaDR2Dir & "\" & GaiaDR2.MakeGaiaDR2FileNameFromBand(i)
            GaiaDR2.ReadUDFile(UDFileName, UDCat, UDNumStars)                  'UDNumStars can be less than GaiaDR2.NumUDStars due to stars missing from UD
            GaiaDR2.ReadGaiaDR2File(GaiaFileName, GaiaCat, GaiaDR2NC)
            lblBand.Text = CStr(i)
            lblNumRec.Text = CStr(UDNumStars)
            Application.DoEvents()
            lblGaiaNumCat.Text = CStr(GaiaDR2NC)
            Application.DoEvents()
            NumStars = NumStars + UDNumStars
            lblNumStars.Text = CStr(NumStars)
            Application.DoEvents()

            For j = 0 To UDNumStars - 1
                GaiaDR2.GetUDcatRARadDecRadMag(UDCat(j), UDRARad, UDDecRad, UDMag, 0.0#)
                Idx = UDCat(j).SeqNum
                ' Linear scan where the first qualifying Gaia star wins.
                For k = 0 To GaiaDR2NC - 1
                    GaiaDR2.GaiaDR2RARadDecRadMag(GaiaCat(k), GaiaDR2RARad, GaiaDR2DecRad, GaiaDR2Mag, 0.0#)
                    If Math.Abs(GaiaDR2RARad - UDRARad) < MaxRad And Math.Abs(GaiaDR2DecRad - UDDecRad) < MaxRad Then
                        Para = GaiaCat(k).Parallax
                        If Para < 0 Then Para = 0.0#
                        ' A parallax of 12.34 gives CShort(123.4) = 123. Negative parallaxes
                        ' become 0, and any scaled value above 32767 makes CShort throw.
                        Parallax = CShort(Para * 10.0#)
                        BPmag = CShort(GaiaCat(k).BPmag * 1000.0!)
                        RPmag = CShort(GaiaCat(k).RPmag * 1000.0!)
                        UDSupCat(Idx).BPmagInt = BPmag
                        UDSupCat(Idx).ParaInt = Parallax
                        UDSupCat(Idx).RPmagInt = RPmag
                        NumFound += 1
                        Exit For
                    End If
                Next k

            Next j
            lblNumFound.Text = CStr(NumFound)
            Application.DoEvents()
            ' Checked only here, after each band's labels are updated.
            If Kill Then
                cmdStart.Text = "Start"
                Return
            End If
        Next i
        cmdStart.Text = "Start"
    End Sub
    ''' <summary>
    ''' Appends one line to ListBox1.
    ''' </summary>
    Private Sub Put(S As String)
        ListBox1.Items.Add(S)
    End Sub
End Class
