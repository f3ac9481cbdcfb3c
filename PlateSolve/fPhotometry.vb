''' <summary>
''' The photometry tool. fMain.picMain_Paint reads the aperture settings here and writes what it
''' measures under the cursor into the labels. The Speckle box below is shown only at full height,
''' while fSpeckle or fLuckySpeckle is open.
''' </summary>
Public Class fPhotometry

    ''' <summary>
    ''' Places the target on the companion where the last rho and theta from the speckle list put
    ''' it, as picMain_Paint measures them from the primary at the image centre, and centres it on
    ''' the peak found there. Needs that position and a plate scale.
    ''' </summary>
    Public Sub AutoDetect()
        Dim ASPerPix, CamAngle, Sep, Angle, X, Y As Double
        Dim S As StarStatsType
        Dim ip As Integer

        If fMain.ImageNum < 0 Or Not fSpeckle.HaveLastPos Then Exit Sub
        If IsNumeric(txtASPerPix.Text) Then ASPerPix = CDbl(txtASPerPix.Text)
        If IsNumeric(txtCamAngle.Text) Then CamAngle = CDbl(txtCamAngle.Text)
        If ASPerPix <= 0 Then Exit Sub

        ' The reverse of picMain_Paint: PA = 90 - angle from +X, and the calibrated PA is PA less
        ' the camera angle.
        Sep = fSpeckle.LastRho / ASPerPix
        Angle = DegToRad(90 - (fSpeckle.LastTheta + CamAngle))
        X = fMain.ImageData(fMain.ImageNum).N1 / 2 + Sep * Math.Cos(Angle)
        Y = fMain.ImageData(fMain.ImageNum).N2 / 2 + Sep * Math.Sin(Angle)
        For ip = 0 To 4
            SimplePhotometry(X, Y, Config.ApDiam / 2, fMain.ImageData(fMain.ImageNum), S)
            X = S.Xcen
            Y = S.Ycen
        Next
        fMain.TargPos.X = X
        fMain.TargPos.Y = Y
        fMain.HaveTarg = True
        DrawImage()
    End Sub

    Private Sub chkOnTop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOnTop.CheckedChanged
        Me.TopMost = chkOnTop.Checked
    End Sub

    Private Sub txtComment_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtComment.DoubleClick
        fComment.Show()
    End Sub

    ''' <summary>
    ''' The settings go into Config however the window is closed, and the toolbar button is
    ''' released so the next click shows the window again.
    ''' </summary>
    Private Sub fPhotometry_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        UpdateConfig()
        fMain.chkPhotometry.Checked = False
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        txtApOb.Text = CStr(Config.ApDiam)
        txtApBG0.Text = CStr(Config.BGDiam0)
        txtApBG1.Text = CStr(Config.BGDiam1)
        chkAuto.Checked = Config.AutoAp
        chkPeakTracing.Checked = Config.PeakTracing
        rbRMS.Checked = Config.DiamType = 0
        rbGaussModel.Checked = Config.DiamType = 1
        rbMoffat.Checked = Config.DiamType = 2
        txtASPerPix.Text = CStr(Config.SpeckleCalASPerPix)
        txtCamAngle.Text = CStr(Config.SpeckleCalCamAngle)
        Me.Top = Config.PhotometryTop
        Me.Left = Config.PhotometryLeft
        chkOnTop.Checked = Config.PhotometryOnTop
        Me.TopMost = chkOnTop.Checked
    End Sub

End Class
