' Converts between pixel positions on the current plate and J2000 right ascension and declination,
' using the transform stored for the image fMain has selected. One click runs both directions
' independently from the text boxes and shows the results in labels. The pixel result left in
' those labels is what the centering button reads back to recenter and redraw.
Option Strict On
Option Explicit On

Imports ValleRa.StringLib
Imports ValleRa.MatchLib

Public Class fCalcCoords

    Public Sub New()
        InitializeComponent()
        Owner = fMain
        TopLevel = True
        MaximizeBox = False
        MinimizeBox = False
        lblRA.Text = ""
        lblDec.Text = ""
        lblX.Text = ""
        lblY.Text = ""
    End Sub

    Private Sub cmdConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConvert.Click
        Dim X, Y As Double
        Dim RA, Dec As Double
        Dim XCheck As Boolean = True
        Dim YCheck As Boolean = True

        If IsNumeric(txtX.Text) Then
            X = CDbl(txtX.Text)
        Else
            XCheck = False
        End If
        If IsNumeric(txtY.Text) Then
            Y = CDbl(txtY.Text)
        Else
            XCheck = False
        End If

        If XCheck Then
            TransformPlateToJ2000(fMain.Extracted(fMain.ImageNum).Xform, X, Y, RA, Dec)
            Dim RAstr As String = RARadtoStrHrMinSec(RA, 3, False)
            Dim DecStr As String = DecRadtoStrDegMinSec(Dec, 2, False)
            lblRA.Text = RAstr
            lblDec.Text = DecStr
        End If

        RA = StrToRARad(txtRA.Text)
        Dec = StrToDecRad(txtDec.Text)
        ' A result at or below -1e20 from either parser counts as unparseable input, so the
        ' sky-to-pixel conversion is skipped.
        If RA <= -1.0E+20 Or Dec <= -1.0E+20 Then YCheck = False

        If YCheck Then
            TransformJ2000ToPlate(fMain.Extracted(fMain.ImageNum).Xform, RA, Dec, X, Y)
            lblX.Text = CStr(Math.Round(X, 2))
            lblY.Text = CStr(Math.Round(Y, 2))
            ' Centering is only enabled once lblX and lblY hold a sky-to-pixel result.
            cmdCenter.Enabled = True
        End If

    End Sub

    Private Sub cmdCenter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCenter.Click
        Dim X, Y As Double
        ' Reads the rounded label text, so the new centre is exact only to 0.01 pixel.
        X = CDbl(lblX.Text)
        Y = CDbl(lblY.Text)
        Display.Icen = X
        Display.Jcen = Y
        Display.Zoom = 0
        DrawImage()
    End Sub

End Class
