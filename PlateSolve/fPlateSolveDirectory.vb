''' <summary>
''' PlateSolve Multiple Images: solves the chosen image files one after the other with the library's
''' own file path and the fParms settings, and lists the result of each file.
''' </summary>
Public Class fPlateSolveDirectory
    Private ImageFileName() As String = {}
    Private KillProcess As Boolean

    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.Title = "Select the images to be plate solved"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        OpenFileDialog1.Filter = OpenFileDialog1.Filter & "|All files|*.*"

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ImageFileName = OpenFileDialog1.FileNames
            lblNum.Text = CStr(ImageFileName.Length)
            cmdStart.Enabled = ImageFileName.Length > 0
        End If
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        Dim Solved As Boolean
        Dim S As String

        ListBox1.Items.Clear()
        ' Focus goes to Stop so it can be pressed while the loop runs; the DoEvents calls, also
        ' those in the progress handler, let that click be handled.
        cmdStart.Enabled = False
        cmdStop.Select()
        KillProcess = False
        fMain.SetMatchLibParms()
        AddHandler ExtractionInProgress, AddressOf ProgressHandler
        AddHandler MatchInProgress, AddressOf ProgressHandler

        For j As Integer = 0 To ImageFileName.Length - 1
            If KillProcess Then Exit For
            lblStatus.Text = "Image " & j + 1 & " of " & ImageFileName.Length
            lblStatus.ForeColor = Color.DarkRed
            lblFileName.Text = "Working on:  " & StringLib.TrimDelimited(ImageFileName(j), "\", 90)
            Application.DoEvents()

            ' The fParms image size is in arcminutes and is used only when the header gives none.
            Dim PL As New PlateListType
            Solved = PlateSolveFile(ImageFileName(j), PL, DegToRad(Config.XSizeDefault / 60.0), DegToRad(Config.YSizeDefault / 60.0))
            ' An interrupted solve is not listed.
            If KillProcess Then Exit For

            S = IO.Path.GetFileName(ImageFileName(j)) & ":  "
            If Solved Then
                ' Xform.Scale is in pixels per radian and Xform.Rotation in degrees.
                S = S & "Solved  RA " & RARadtoStrHrMinSec(PL.RARadCen, 2, True) & "  Dec " & DecRadtoStrDegMinSec(PL.DecRadCen, 1, True)
                S = S & "  Scale " & Math.Round(ASPerRad / PL.Xform.Scale, 3) & """/pix  Rotation " & Math.Round(PL.Xform.Rotation, 2) & Chr(176)
                S = S & "  " & MatchMethod & "  Extracted " & PL.NumPlate & "  Matched " & PL.NumMatched
            Else
                S = S & "Not solved  Extracted " & PL.NumPlate
            End If
            ListBox1.Items.Add(S)
            Application.DoEvents()
        Next

        RemoveHandler ExtractionInProgress, AddressOf ProgressHandler
        RemoveHandler MatchInProgress, AddressOf ProgressHandler
        lblStatus.Text = If(KillProcess, "Stopped", "Finished")
        lblStatus.ForeColor = Color.DarkGreen
        lblStatus2.Text = ""
        lblFileName.Text = ""
        cmdStart.Enabled = True
    End Sub

    Private Sub ProgressHandler(ByVal S As String)
        lblStatus2.Text = S
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Stops after the current image, and asks the library to give up on that one.
    ''' </summary>
    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        KillProcess = True
        MatchLib.KillProcess()
    End Sub

    Private Sub fPlateSolveDirectory_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Save the current window position
        Config.PSDLeft = Me.Left
        Config.PSDTop = Me.Top
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Owner = fMain
        TopLevel = True
        MinimizeBox = False
        MaximizeBox = False

        'Load the form in the last saved position
        Me.Top = Config.PSDTop
        Me.Left = Config.PSDLeft

    End Sub

End Class
