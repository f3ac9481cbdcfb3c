' Matches stars from a per-band UD catalog against the same band of Gaia DR2 and fills an
' in-memory table of scaled integer BP and RP magnitudes and parallax, indexed by each UD star's
' sequence number. The Start button runs the work on the UI thread, and its DoEvents calls let a
' Stop click set Kill, which is checked after each band. For every UD star, the first Gaia star
' found inside a small RA/Dec box wins.
Imports ValleRa

Public Class fUDSupCat1
    Private Sub cmdStart_Click(sender As System.Object, e As System.EventArgs) Handles cmdStart.Click

        If cmdStart.Text = "Start" Then
            ' Running blocks a second run from starting while DoEvents handles clicks during the
            ' current run.
            If Running Then Exit Sub
            Kill = False
            cmdStart.Text = "Stop"
            Running = True
            MakeUDSupCat()
            Running = False
            cmdStart.Text = "Start"
        Else
            cmdStart.Text = "Start"
            Kill = True
        End If

    End Sub

    ''' <summary>
    ''' Magnitudes are stored times 1000 and parallax times 10 as Short.
    ''' </summary>
    Public Structure UDSupCatType
        Dim BPmagInt As Short
        Dim RPmagInt As Short
        Dim ParaInt As Short

    End Structure
    Private Kill As Boolean
    Private Running As Boolean
    Private Sub MakeUDSupCat()

        Dim GDR2dir, SupCatDir As String
        Dim UDCatName, GaiaDR2File As String
        Dim Band, GDR2Band, Cnt, NumRead As Integer
        Dim AvgUDRa, AvgUDDec, UDMag As Double
        Dim GaiaStarRA, GaiaStarDec, GaiaStarMag As Double
        Dim GaiaNumCat, NumRec, GaiaNumRead, GaiaCnt As Integer
        Dim Parallax As Double
        Dim Err, SearchDist As Double
        Dim UDCatArr(100000) As GaiaDR2.UDCatType
        Dim GaiaDR2Arr(1000000) As GaiaDR2.GaiaDR2Type
        Dim SeqNum, NumFound As Integer
        Dim BP, RP As Single
        Dim Para As Double

        Dim BPmagInt, RPmagInt, ParaInt As Short
        Dim UDSupCatArr(GaiaDR2.NumUDStars) As UDSupCatType

        ' Half-width of the match box, in the same units as the returned RA and Dec; about
        ' 4.85E-08.
        SearchDist = 4.854368932038835E-06 / 100.0#

        For Band = 0 To 1799

            ' The UD and Gaia files for a band are paired one to one.
            GDR2Band = Band
            UDCatName = GaiaDR2.UDcatDir & "\" & GaiaDR2.MakeUDFileNameFromBand(Band)
            GaiaDR2File = GaiaDR2.GaiaDR2Dir & "\" & GaiaDR2.MakeGaiaDR2FileNameFromBand(GDR2Band)

            GaiaDR2.ReadUDFile(UDCatName, UDCatArr, NumRead)
            GaiaDR2.ReadGaiaDR2File(GaiaDR2File, GaiaDR2Arr, GaiaNumCat)

            lblBand.Text = Band
            lblNumRec.Text = NumRead
            Application.DoEvents()
            lblGaiaNumCat.Text = GaiaNumCat
            Application.DoEvents()


            NumRec = NumRec + NumRead

            lblNumStars.Text = NumRec
            Application.DoEvents()

            For Cnt = 0 To NumRead - 1

                GaiaDR2.GetUDcatRARadDecRadMag(UDCatArr(Cnt), AvgUDRa, AvgUDDec, UDMag, 0.0#)

                SeqNum = UDCatArr(Cnt).SeqNum

                ' Linear scan of every Gaia star; Exit For keeps only the first hit.
                For GaiaCnt = 0 To GaiaNumCat - 1
                    GaiaDR2.GaiaDR2RARadDecRadMag(GaiaDR2Arr(GaiaCnt), GaiaStarRA, GaiaStarDec, GaiaStarMag, 0.0#)
                    If Math.Abs(GaiaStarRA - AvgUDRa) < SearchDist And Math.Abs(GaiaStarDec - AvgUDDec) < SearchDist Then
                        Parallax = GaiaDR2Arr(GaiaCnt).Parallax
                        ' Clamping keeps ParaInt non-negative; for example, a parallax of 12.34
                        ' becomes CShort(123.4) = 123.
                        If Parallax < 0 Then Parallax = 0
                        ParaInt = CShort(Parallax * 10)

                        ' A magnitude above 32.767 overflows Short.
                        BPmagInt = CShort(GaiaDR2Arr(GaiaCnt).BPmag * 1000)
                        RPmagInt = CShort(GaiaDR2Arr(GaiaCnt).RPmag * 1000)


                        ' Indexed by SeqNum, not Cnt, so SeqNum must not exceed
                        ' GaiaDR2.NumUDStars.
                        UDSupCatArr(SeqNum).BPmagInt = BPmagInt
                        UDSupCatArr(SeqNum).ParaInt = ParaInt
                        UDSupCatArr(SeqNum).RPmagInt = RPmagInt

                        NumFound = NumFound + 1
                        Exit For
                    End If
                Next

            Next Cnt

            lblNumFound.Text = NumFound
            Application.DoEvents()

            ' A stop only takes effect after a whole band has finished.
            If Kill = True Then
                cmdStart.Text = "Start"
                Exit Sub
            End If

        Next Band

    End Sub
    Private Sub Put(S As String)

        ListBox1.Items.Add(S)

    End Sub

End Class
