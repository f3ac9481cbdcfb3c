Public Class fPlateMatch

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.Top = Config.PSTop
        Me.Left = Config.PSLeft
        ' A saved position running past the primary screen reverts to 15,15.
        If Me.Left + Me.Width > Screen.PrimaryScreen.WorkingArea.Width Or Me.Top + Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
            Me.Top = 15
            Me.Left = 15
        End If
        AddHandler MatchLib.MatchInProgress, AddressOf MatchInProgress

    End Sub

    Private Sub fPlateMatch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Config.PSTop = Me.Top
        Config.PSLeft = Me.Left
        ' The event is Shared, so a closed form must leave it.
        RemoveHandler MatchLib.MatchInProgress, AddressOf MatchInProgress
    End Sub

    Private Sub MatchInProgress(ByVal S As String)
        lblStatus.Text = S
        lblStatus.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the state of the current image: its solution if it has one, otherwise an empty result
    ''' with the buttons that need a solution disabled.
    ''' </summary>
    Public Sub InitForm()
        lblStatus.Text = ""
        lblMethod.Text = ""
        lblTime.Text = ""
        If fMain.ImageNum < 0 Then Exit Sub
        If fMain.Extracted(fMain.ImageNum).IsMatched Then PutResult("Solved") Else PutResult("")
    End Sub

    ''' <summary>
    ''' Coordinates and field size from the image header; without a field size, the default image
    ''' size of the parameters. Empty coordinates leave the position to the all-sky search.
    ''' </summary>
    Public Sub PutStartingValues()
        If fMain.ImageNum < 0 Then Exit Sub
        With fMain.ImageData(fMain.ImageNum)
            txtRA.Text = TrimEnds(.RAStr, "'")
            txtDec.Text = TrimEnds(.DecStr, "'")
            If .ImageSizeX > 0 And .ImageSizeY > 0 Then
                txtXSize.Text = Math.Round(.ImageSizeX, 2)
                txtYSize.Text = Math.Round(.ImageSizeY, 2)
            Else
                txtXSize.Text = Config.XSizeDefault
                txtYSize.Text = Config.YSizeDefault
            End If
        End With
    End Sub

    ''' <summary>
    ''' Solves the current image into its plate list with the parameters of fParms, shows the result
    ''' and redraws the image for the matched and catalog stars. The coordinates and field size of
    ''' this form are used where the image header has none.
    ''' </summary>
    Public Sub PlateMatchCommand()
        Dim T0 As Double
        Dim XSize, YSize As Double
        Dim Solved As Boolean

        If fMain.ImageNum < 0 Then Exit Sub
        T0 = System.DateTime.Now.Ticks / 10000000.0
        PutResult("Solving...")
        lblMethod.Text = ""
        lblTime.Text = ""
        Application.UseWaitCursor = True

        fMain.SetMatchLibParms()
        If IsNumeric(txtXSize.Text) Then XSize = CDbl(txtXSize.Text) Else XSize = Config.XSizeDefault
        If IsNumeric(txtYSize.Text) Then YSize = CDbl(txtYSize.Text) Else YSize = Config.YSizeDefault
        Solved = PlateMatchImage(fMain.ImageData(fMain.ImageNum), fMain.Extracted(fMain.ImageNum), XSize, YSize, StrToRARad(txtRA.Text), StrToDecRad(txtDec.Text))

        Application.UseWaitCursor = False
        If Solved Then PutResult("Solved") Else PutResult("PlateSolve failed")
        lblNumExtracted.Text = fMain.Extracted(fMain.ImageNum).NumPlate
        lblMethod.Text = MatchMethod
        lblTime.Text = Math.Round(System.DateTime.Now.Ticks / 10000000.0 - T0, 2) & " s"
        lblStatus.Text = ""
        DrawImage()
    End Sub

    Private Sub PutResult(ByVal Result As String)
        Dim Solved As Boolean = Result = "Solved"
        lblResult.Text = Result
        cmdShowMatchList.Enabled = Solved
        cmdCoords.Enabled = Solved
        cmdCDK700Transforms.Enabled = Solved
        lblRA.Text = ""
        lblDec.Text = ""
        lblScale.Text = ""
        lblRotation.Text = ""
        lblNumExtracted.Text = ""
        lblNumMatched.Text = ""
        If Not Solved Then Exit Sub
        With fMain.Extracted(fMain.ImageNum)
            lblRA.Text = RARadtoStrHrMinSec(.RARadCen, 3, False)
            lblDec.Text = DecRadtoStrDegMinSec(.DecRadCen, 2, False)
            ' Xform.Scale is in pixels per radian.
            lblScale.Text = Math.Round(ASPerRad / .Xform.Scale, 4) & " arcsec/pixel"
            lblRotation.Text = Math.Round(.Xform.Rotation, 2) & Chr(176)
            lblNumExtracted.Text = .NumPlate
            lblNumMatched.Text = .NumMatched
        End With
    End Sub

    Private Sub cmdSolve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSolve.Click
        PlateMatchCommand()
    End Sub

    Private Sub cmdShowMatchList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowMatchList.Click
        Dim S As New System.Text.StringBuilder("Star, X, Y, RA, Dec, UCAC4, UCAC4 Mag, Mag, SNR" & vbCrLf)
        With fMain.Extracted(fMain.ImageNum)
            For I = 0 To .NumPlate - 1
                S.Append(I & ", " & Math.Round(.Plate(I).Xcen, 2) & ", " & Math.Round(.Plate(I).Ycen, 2) & ", ")
                S.Append(RARadtoStrHrMinSec(.Plate(I).RARad, 3, False) & ", " & DecRadtoStrDegMinSec(.Plate(I).DecRad, 2, False) & ", ")
                ' Stars the solution did not match have SeqNum -1 and no catalog magnitude.
                If .Plate(I).SeqNum > 0 Then S.Append(.Plate(I).SeqNum & ", " & .Plate(I).UC4Mag) Else S.Append(", ")
                S.Append(", " & Math.Round(.Plate(I).MagEstimate, 3) & ", " & Math.Round(.Plate(I).SNR, 1) & vbCrLf)
            Next
        End With
        fMatchList.Show()
        fMatchList.RichTextBox1.Text = S.ToString
    End Sub

    Private Sub cmdCoords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCoords.Click
        fCalcCoords.Show()
    End Sub

    Private Sub cmdCDK700Transforms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCDK700Transforms.Click
        fCDK700.Show()
    End Sub

End Class
