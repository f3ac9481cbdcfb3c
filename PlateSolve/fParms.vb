''' <summary>
''' Lets the user edit the plate-solving settings kept in Config, in a dialog owned by fMain. The
''' constructor restores the saved position, moves the form to 15,15 if it would run past the
''' primary screen's working area, then fills the controls with PutParms. OK copies the controls
''' back into Config with GetParms. Cancel only closes the form. Default rewrites the boxes but
''' leaves Config alone until OK is pressed. Every close, by any path, stores Left and Top in Config
''' through FormClosing.
''' </summary>
Public Class fParms
    Public Sub PutParms()
        txtMinStarSize.Text = Config.MinStarSize
        txtMaxPosError.Text = Config.MaxError
        txtEpoch.Text = Config.Epoch
        txtMinSNR.Text = Config.MinSNR
        txtXSize.Text = Config.XSizeDefault
        txtYSize.Text = Config.YSizeDefault
        txtSaturation.Text = Config.Saturation
        txtMaxMatchTime.Text = Config.MaxMatchTime
        txtMaxStars.Text = Config.MaxStars
        txtAspectXdivY.Text = Config.AspectRatio
        ' Only CatalogDepth values 0, 1 and 2 select a button; any other value leaves the radio
        ' buttons as the designer set them.
        If Config.CatalogDepth = 0 Then rbNormal.Checked = True
        If Config.CatalogDepth = 1 Then rbDeep.Checked = True
        If Config.CatalogDepth = 2 Then rbVeryDeep.Checked = True
        chkGaiaLocal.Checked = Config.GaiaLocal
        chkUC4Local.Checked = Config.UC4Local
        chkUC4AllSky.Checked = Config.UC4AllSky
        chkTriangles.Checked = Config.UC4Triangles
    End Sub
    Public Sub GetParms()
        ' A box that is empty or holds no number leaves its Config value unchanged. CInt rounds
        ' half to even, so "2.5" gives 2.
        If IsNumeric(txtMinStarSize.Text) Then Config.MinStarSize = CInt(txtMinStarSize.Text)
        If IsNumeric(txtMaxPosError.Text) Then Config.MaxError = CDbl(txtMaxPosError.Text)
        ' The aspect box is hidden but still parsed here.
        If IsNumeric(txtAspectXdivY.Text) Then Config.AspectRatio = CDbl(txtAspectXdivY.Text)
        If IsNumeric(txtEpoch.Text) Then Config.Epoch = CDbl(txtEpoch.Text)
        If IsNumeric(txtMinSNR.Text) Then Config.MinSNR = CDbl(txtMinSNR.Text)
        If IsNumeric(txtXSize.Text) Then Config.XSizeDefault = CDbl(txtXSize.Text)
        If IsNumeric(txtYSize.Text) Then Config.YSizeDefault = CDbl(txtYSize.Text)
        If IsNumeric(txtSaturation.Text) Then Config.Saturation = CDbl(txtSaturation.Text)
        If IsNumeric(txtMaxMatchTime.Text) Then Config.MaxMatchTime = CDbl(txtMaxMatchTime.Text)
        If IsNumeric(txtMaxStars.Text) Then Config.MaxStars = CInt(txtMaxStars.Text)
        ' If no radio button is checked, CatalogDepth keeps its previous value.
        If rbNormal.Checked = True Then Config.CatalogDepth = 0
        If rbDeep.Checked = True Then Config.CatalogDepth = 1
        If rbVeryDeep.Checked = True Then Config.CatalogDepth = 2
        ' The flag is set on every call, even when no value differs from before.
        fMain.ParmsChanged = True
        Config.GaiaLocal = chkGaiaLocal.Checked
        Config.UC4Local = chkUC4Local.Checked
        Config.UC4AllSky = chkUC4AllSky.Checked
        Config.UC4Triangles = chkTriangles.Checked
    End Sub
    Private Sub fParms_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Config.ParmsLeft = Me.Left
        Config.ParmsTop = Me.Top
    End Sub

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.Top = Config.ParmsTop
        Me.Left = Config.ParmsLeft
        ' The names are swapped: ScreenHeight holds the width and ScreenWidth the height, so the
        ' test below still pairs Left with width and Top with height.
        Dim ScreenHeight As Double = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Dim ScreenWidth As Double = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        ' Only the right and bottom edges are tested, so a negative Left or Top is kept. For
        ' example, in a 1920-wide area, Left 1800 with Width 300 gives 2100 > 1920, so the form
        ' moves to 15,15.
        If (Me.Left + Me.Width > ScreenHeight Or Me.Top + Me.Height > ScreenWidth) Then
            Me.Top = 15
            Me.Left = 15
        End If
        PutParms()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Config.ParmsLeft = Me.Left
        Config.ParmsTop = Me.Top
        GetParms()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Config.ParmsLeft = Me.Left
        Config.ParmsTop = Me.Top
        Me.Close()
    End Sub

    Private Sub cmdDefault_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDefault.Click
        txtMinStarSize.Text = 3
        txtMaxPosError.Text = 2
        ' The epoch default is the current calendar year as a whole number.
        txtEpoch.Text = Year(Date.Now)
        txtMinSNR.Text = 12
        txtXSize.Text = 15
        txtYSize.Text = 15
        txtSaturation.Text = 65000
        txtMaxMatchTime.Text = 60
        txtMaxStars.Text = 500
        ' The catalog check boxes keep their current state.
        rbNormal.Checked = True
        txtAspectXdivY.Text = 1.0
    End Sub
End Class
