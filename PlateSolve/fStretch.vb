' Lets the user apply a signed power-law stretch to the image currently selected in fMain and
' preview it there. The constructor keeps the selected image as Im0, measures its background
' level, noise and pixel range, shows them in labels and proposes an offset. Each Update rebuilds
' Im1 from Im0 with the entered offset and exponent, so repeated updates do not stack. Im1 then
' replaces the image in fMain's slot. Cancel puts Im0 back and OK keeps the last result.
Imports ValleRa.ImageLib
Public Class fStretch
    Dim Im0, Im1 As ImageType
    Dim Min, Max As Double
    Dim BGMean, BGNoise As Double
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        If fMain.NumImages > 0 And fMain.ImageNum > -1 And fMain.ImageNum < fMain.NumImages Then
            Im0 = fMain.ImageData(fMain.ImageNum)
            GetMeasurements(Im0)
        Else
            MsgBox("Please load an image")

        End If

    End Sub
    Private Sub GetMeasurements(ByRef Im As ImageType)

        BGNoise = BackgroundNoise(Im, 10, BGMean)
        lblBGNoise.Text = Math.Round(BGNoise, 3)
        MinMaxIm(Im, Min, Max)
        lblMinVal.Text = Math.Round(Min, 3)
        lblMaxVal.Text = Math.Round(Max, 3)
        lblBGAve.Text = Math.Round(BGMean, 3)
        ' The proposed black point is three noise levels below the background mean; mean 500 and
        ' noise 10 give 470.
        txtOffset.Text = Math.Round(BGMean - (3 * BGNoise), 3)

    End Sub
    Private Sub MinMaxIm(ByRef Im As ImageType, ByRef Min As Double, ByRef Max As Double)
        Dim y, x As Integer
        Dim Pix As Double

        ' Both extremes start from the first pixel so they always come from the data. This needs
        ' an image with at least one pixel.
        Max = Im.Data(0, 0)
        Min = Im.Data(0, 0)

        For x = 0 To Im.N1 - 1
            For y = 0 To Im.N2 - 1
                Pix = Im.Data(x, y)
                If Pix < Min Then Min = Pix
                If Pix > Max Then Max = Pix
            Next
        Next

    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        Stretch()

    End Sub
    Private Sub Stretch()

        Dim Val, Diff, Offset, Gamma, i, j As Double
        Dim x, y As Integer


        If Not Double.TryParse(txtOffset.Text, Offset) OrElse Not Double.TryParse(txtExponent.Text, Gamma) Then
            MsgBox("Please enter numeric values")
            Exit Sub
        End If
        ' The exponent is applied as its reciprocal, so Gamma 2 gives a square root.
        j = 1 / Gamma

        Im1.N1 = Im0.N1
        Im1.N2 = Im0.N2
        ReDim Im1.Data(Im1.N1, Im1.N2)
        For x = 0 To Im0.N1 - 1
            For y = 0 To Im0.N2 - 1
                ' The value is split into sign i and magnitude so negative differences can also be
                ' raised to a fractional power. With offset 100 and Gamma 2, pixel 200 becomes 10,
                ' pixel 4 becomes about -9.80, and a pixel equal to the offset stays 0.
                Val = Im0.Data(x, y) - Offset
                Im1.Data(x, y) = 0
                If Val < 0 Then
                    i = -1
                    Val = -Val
                Else
                    i = 1
                End If
                If Val > 0 Then
                    Val = i * Val ^ j
                    Im1.Data(x, y) = Val
                End If
            Next
            ' Progress is reported every 100 columns, and DoEvents lets the form repaint during a
            ' long stretch.
            If x Mod 100 = 0 Then
                lblStatus.Text = "Working  " & Math.Round(100 * x / Im0.N1) & "%"
                Application.DoEvents()
            End If
        Next

        lblStatus.Text = "Ready..."
        Application.DoEvents()

        AddImageInfo(Im1, True)
        SetAutoLevels(Im1, 1.0, 20)
        ' The stretched image replaces the current slot in fMain.
        fMain.ImageData(fMain.ImageNum) = Im1
        DrawImage()

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Restores the image captured when the form opened, undoing any updates.
        fMain.ImageData(fMain.ImageNum) = Im0
        DrawImage()
        Close()

    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        DrawImage()
        Close()

    End Sub
End Class
