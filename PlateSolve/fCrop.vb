' Crops the main form's current image to a rectangle the user enters. The constructor shows the
' present size. The Crop button validates the size and offset, moves that region to the top-left
' of the pixel data, updates the header keywords and redraws.
Imports ValleRa.ImageLib

Public Class fCrop

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        cmdCrop.Select()

        ' Show current image size
        lblXCurrent.Text = fMain.ImageData(fMain.ImageNum).N1
        lblYCurrent.Text = fMain.ImageData(fMain.ImageNum).N2
        Application.DoEvents()
    End Sub

    Private Sub cmdCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCrop.Click

        Dim N1, N2, X0, Y0 As Integer
        ' And, unlike AndAlso, runs all four parses, and any failed parse aborts.
        If Not (Integer.TryParse(txtXsize.Text, N1) And Integer.TryParse(txtYsize.Text, N2) And Integer.TryParse(txtX0.Text, X0) And Integer.TryParse(txtY0.Text, Y0)) Then
            MsgBox("Error: Enter whole numbers for the size and offset.")
            Exit Sub
        End If

        ' For example, a 100-wide image with X0 = 90 and N1 = 20 gives 110 > 100 and is rejected.
        If (X0 < 0 Or Y0 < 0 Or N1 <= 0 Or N2 <= 0 Or X0 + N1 > fMain.ImageData(fMain.ImageNum).N1 Or Y0 + N2 > fMain.ImageData(fMain.ImageNum).N2) Then
            MsgBox("Error: The bounds of the original image is exceeded.")
            Exit Sub
        End If

        Dim Temp As ImageType
        Temp = fMain.ImageData(fMain.ImageNum)
        Dim I, J As Integer
        For I = 0 To N1 - 1
            For J = 0 To N2 - 1
                Temp.Data(I, J) = fMain.ImageData(fMain.ImageNum).Data(I + X0, J + Y0)
            Next J
        Next I

        Dim ParmStr As String
        ' Records the first column, last column, last row and first row. X0 = 10, N1 = 50, Y0 = 5,
        ' N2 = 20 gives '10, 59, 24, 5'.
        ParmStr = "'" & X0 & ", " & X0 + N1 - 1 & ", " & Y0 + N2 - 1 & ", " & Y0 & "' / Modified by PlateSolve3"
        ' Appends SUBRECT when replacing it fails.
        If Not ReplaceKeywordParmStr(Temp.Header, Temp.NumHeader, "SUBRECT", ParmStr) Then
            AppendHeader(Temp.Header, Temp.NumHeader, "SUBRECT", ParmStr)
        End If

        ParmStr = N1 & " / Modified by PlateSolve3"
        ReplaceKeywordParmStr(Temp.Header, Temp.NumHeader, "NAXIS1", ParmStr)
        ParmStr = N2 & " / Modified by PlateSolve3"
        ReplaceKeywordParmStr(Temp.Header, Temp.NumHeader, "NAXIS2", ParmStr)
        ' Header and BitsPerPix are both set to -32.
        ParmStr = "-32 / "
        ReplaceKeywordParmStr(Temp.Header, Temp.NumHeader, "BITPIX", ParmStr)
        Temp.N1 = N1
        Temp.N2 = N2
        Temp.BitsPerPix = -32

        fMain.ImageData(fMain.ImageNum) = Temp
        DrawImage()

    End Sub
End Class
