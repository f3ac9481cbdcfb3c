' Finds an extracted plate star of the current image by sequence number, shows its rounded centre,
' and lets cmdCenter recentre the display on it; the two handlers share Xcen, Ycen and SeqNum.
Imports System.Math

Public Class fFindUCAC4Star

    Dim Xcen As Double
    Dim Ycen As Double
    Dim SeqNum As Integer
    Private Sub cmdFind_Click(sender As System.Object, e As System.EventArgs) Handles cmdFind.Click

        ' Empty or non-numeric text is reported as Not Found.
        If Not Integer.TryParse(txtSeqNum.Text, SeqNum) Then
            Xcen = 0
            Ycen = 0
            SeqNum = -1
            lblCoords.Text = "Not Found"
            Return
        End If
        If fMain.ImageNum < 0 Then Return
        Dim N As Integer = fMain.Extracted(fMain.ImageNum).NumPlate

        For I = 0 To N
            If fMain.Extracted(fMain.ImageNum).Plate(I).SeqNum = SeqNum Then
                Xcen = fMain.Extracted(fMain.ImageNum).Plate(I).Xcen
                Ycen = fMain.Extracted(fMain.ImageNum).Plate(I).Ycen

                lblCoords.Text = Math.Round(Xcen, 2) & "  " & Math.Round(Ycen, 2)

                Return
            End If
        Next I

        ' Resetting SeqNum to -1 and the centre to 0 makes cmdCenter do nothing until a later
        ' search succeeds.
        Xcen = 0
        Ycen = 0
        SeqNum = -1
        lblCoords.Text = "Not Found"

    End Sub

    Private Sub cmdCenter_Click(sender As System.Object, e As System.EventArgs) Handles cmdCenter.Click
        ' A star with a centre coordinate of 0 or less is never centred.
        If Xcen > 0 And Ycen > 0 And SeqNum > -1 Then
            Display.Icen = Xcen
            Display.Jcen = Ycen
            Display.Zoom = 0
            DrawImage()
        End If
    End Sub
End Class
