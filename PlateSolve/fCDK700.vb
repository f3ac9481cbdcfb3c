' Computes a corrected target sky position from rotation-center and arm-angle inputs, using the
' current image's plate solution. Load reads the image size and plate rotation from the selected
' image, then restores the text boxes from configuration. The Calculate method, run by the button,
' parses the boxes, rotates and offsets points in pixel space, and converts the shifted target
' back to RA/Dec through the plate transform. Closing the form writes the inputs back to
' configuration.
Imports ValleRa

Public Class fCDK700

    ''' <summary>
    ''' Image size in pixels, set on Load; half of each is used as the image center.
    ''' </summary>
    Dim Px, Py As Integer
    ''' <summary>
    ''' Plate rotation in degrees from the current solution, set on Load, so Calculate relies on
    ''' Load having run.
    ''' </summary>
    Dim GammaM As Double

    Dim Ur, Vr, Beta, R0 As Double
    Dim Theta, AlphaM, Alpha0 As Double
    Dim Xr, Yr, R2 As Double
    Dim Phi, PhiM, Phi0 As Double
    Dim Xc, Yc, Xp, Yp As Double
    Dim X0, Y0, Alpha As Double
    Dim Uc, Vc, ABrad As Double
    Dim Ut, Vt As Double
    Dim U1, V1 As Double
    Dim RA1, Dec1 As Double

    Private Sub fCDK700_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        PutConfig()

    End Sub

    Private Sub fCDK700_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Px = fMain.ImageData(fMain.ImageNum).N1
        Py = fMain.ImageData(fMain.ImageNum).N2
        GammaM = fMain.Extracted(fMain.ImageNum).Xform.Rotation
        lblGammaM.Text = Math.Round(GammaM, 2)

        lblImSize.Text = Px & " X " & Py

        GetConfig()

    End Sub

    Public Sub Calculate()

        ListBox1.Items.Clear()

        ' Text converts implicitly to Double, so non-numeric input throws here and the remaining
        ' steps are skipped.
        Ur = txtUr.Text - (Px / 2)   ' subtract offset from CofR-1
        Vr = txtVr.Text - (Py / 2)
        ' Example: Ur=0, Vr=10 gives -Atan2(-10,0) = +90 degrees.
        Beta = MathLib.RadToDeg(-Math.Atan2(-Vr, -Ur)) 'negative for east left in Plate Solved
        R0 = Math.Sqrt(Ur * Ur + Vr * Vr)

        Theta = txtTheta.Text
        AlphaM = txtAlphaM.Text

        Alpha0 = Beta + AlphaM + GammaM - Theta

        ' Algebraically Alpha equals Theta - Beta - GammaM.
        Alpha = AlphaM - Alpha0
        X0 = R0 * Math.Cos(MathLib.DegToRad(Alpha))
        Y0 = R0 * Math.Sin(MathLib.DegToRad(Alpha))


        Xr = txtXr.Text
        Yr = txtYr.Text
        R2 = txtR2.Text
        PhiM = txtPhiM.Text
        Phi0 = txtPhi0.Text

        Phi = PhiM - Phi0
        ' Point at radius R2 and angle Phi around (Xr, Yr).
        Xc = Xr + R2 * Math.Cos(MathLib.DegToRad(Phi))
        Yc = Yr + R2 * Math.Sin(MathLib.DegToRad(Phi))

        Xp = Xc - X0
        Yp = Yc - Y0


        ABrad = MathLib.DegToRad(Alpha + Beta)
        ' Rotates (Xp, Yp) by Alpha+Beta degrees and adds it to the image center to get the pixel
        ' position (Uc, Vc).
        Uc = (Px / 2) + Xp * Math.Cos(ABrad) + Yp * Math.Sin(ABrad)
        Vc = (Py / 2) - Xp * Math.Sin(ABrad) + Yp * Math.Cos(ABrad)

        Dim RATarg As Double = StringLib.StrToRARad(txtRATarg.Text)
        Dim DecTarg As Double = StringLib.StrToDecRad(txtDecTarg.Text)
        MatchLib.TransformJ2000ToPlate(fMain.Extracted(fMain.ImageNum).Xform, RATarg, DecTarg, Ut, Vt)

        ' Shifts the target's plate position by the uncentered rotation point minus (Uc, Vc), then
        ' converts back to RA/Dec.
        U1 = txtUr.Text - Uc + Ut
        V1 = txtVr.Text - Vc + Vt

        MatchLib.TransformPlateToJ2000(fMain.Extracted(fMain.ImageNum).Xform, U1, V1, RA1, Dec1)

        lblRA1.Text = StringLib.RARadtoStrHrMinSec(RA1, 1, False)
        lblDec1.Text = StringLib.DecRadtoStrDegMinSec(Dec1, 0, False)

        Put("Beta = " & Math.Round(Beta, 2))
        Put("R0 = " & R0)
        Put("Alpha0 = " & Math.Round(Alpha0, 2))
        Put("Phi = " & Phi)
        Put("Uc, Vc = " & Math.Round(Uc, 1) & "  " & Math.Round(Vc, 1))
        Put("")
        Put("Ut,Vt = " & Math.Round(Ut, 2) & "  " & Math.Round(Vt, 2))
        Put("U1, V1 = " & Math.Round(U1, 2) & "  " & Math.Round(V1, 2))


    End Sub

    Private Sub GetConfig()

        ' Restores the last saved inputs; the same fields are written back by PutConfig on
        ' closing.
        txtAlphaM.Text = mConfig.Config.CDK700AlpfaM
        txtPhi0.Text = mConfig.Config.CDK700Phi0
        txtPhiM.Text = mConfig.Config.CDK700PhiM
        txtR2.Text = mConfig.Config.CDK700R2
        txtTheta.Text = mConfig.Config.CDK700Theta
        txtUr.Text = mConfig.Config.CDK700Ur
        txtVr.Text = mConfig.Config.CDK700Vr
        txtXr.Text = mConfig.Config.CDK700Xr
        txtYr.Text = mConfig.Config.CDK700Yr
        txtRATarg.Text = mConfig.Config.CDK700RATarg
        txtDecTarg.Text = mConfig.Config.CDK700DecTarg

    End Sub

    Private Sub PutConfig()

        mConfig.Config.CDK700AlpfaM = txtAlphaM.Text
        mConfig.Config.CDK700Phi0 = txtPhi0.Text
        mConfig.Config.CDK700PhiM = txtPhiM.Text
        mConfig.Config.CDK700R2 = txtR2.Text
        mConfig.Config.CDK700Theta = txtTheta.Text
        mConfig.Config.CDK700Ur = txtUr.Text
        mConfig.Config.CDK700Vr = txtVr.Text
        mConfig.Config.CDK700Xr = txtXr.Text
        mConfig.Config.CDK700Yr = txtYr.Text
        mConfig.Config.CDK700RATarg = txtRATarg.Text
        mConfig.Config.CDK700DecTarg = txtDecTarg.Text

    End Sub

    Private Sub cmdCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCalc.Click
        Calculate()
    End Sub

    Private Sub Put(ByVal S As String)
        ' Appends a result line; the list is cleared at the start of each Calculate.
        ListBox1.Items.Add(S)
    End Sub

End Class
