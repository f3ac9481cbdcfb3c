' Lets the user pick dark and flat calibration images and set the auto-calibrate and hot-pixel
' options, all kept in Config. The constructor loads the current settings, the browse and remove
' buttons change only the two temp path fields and labels, and only OK copies them and the
' checkboxes into Config. Every exit path also saves the window position, and FormClosing runs
' last on each, so its values win.
Imports mConfig
Imports ValleRa.StringLib

Public Class fSetCalibration

    ''' <summary>
    ''' Pending dark path; it reaches Config only when OK is clicked.
    ''' </summary>
    Private DarkFileTemp As String
    Private FlatFileTemp As String

    Const MaxChar = 90

    Private Sub fSetCalibration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Working area excludes the taskbar.
        Dim w As Double = Screen.PrimaryScreen.WorkingArea.Width
        Dim h As Double = Screen.PrimaryScreen.WorkingArea.Height

        ' If the window spills past the right or bottom edge (e.g. width 1920, Left 1800, Width
        ' 300 gives 2100), it is moved to 15,15 so it reopens visible.
        If (Me.Left + Me.Width > w) Or ((Me.Top + Me.Height > h)) Then
            Me.Top = 15
            Me.Left = 15
        End If

        Config.SetCalTop = Me.Top
        Config.SetCalLeft = Me.Left

    End Sub

    Public Sub New()

        InitializeComponent()

        ' Ties the dialog to the main form, so it stays above fMain and shares its
        ' OpenFileDialog1.
        Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False

        Me.Top = Config.SetCalTop
        Me.Left = Config.SetCalLeft

        If Config.AutoCal Then
            chkAuto.Checked = True
        Else
            chkAuto.Checked = False
        End If

        If Config.HotPixel Then
            chkHotpixel.Checked = True
        Else
            chkHotpixel.Checked = False
        End If


        ' With an empty path the label keeps its designer text.
        If Config.DarkFile <> "" Then
            lblDark.Text = TrimDelimited(Config.DarkFile, "\", MaxChar)
        End If

        If Config.FlatFile <> "" Then
            lblFlat.Text = TrimDelimited(Config.FlatFile, "\", MaxChar)
        End If


        'Store these in temp values that are only written in OK button clicked
        'Otherwise, grabbing cal from menu and cancel button would allow this to change
        DarkFileTemp = Config.DarkFile
        FlatFileTemp = Config.FlatFile

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        Config.SetCalTop = Me.Top
        Config.SetCalLeft = Me.Left

        Me.Close()

    End Sub

    Private Sub cmdDark_Click(sender As Object, e As EventArgs) Handles cmdDark.Click

        ' The dialog is shared with fMain, so title, filter and folder are reset on every use.
        fMain.OpenFileDialog1.Title = "Select the Dark image"

        fMain.OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        fMain.OpenFileDialog1.Filter = fMain.OpenFileDialog1.Filter & "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        fMain.OpenFileDialog1.Filter = fMain.OpenFileDialog1.Filter & "|All files|*.*"
        ' FilterIndex is 1-based, so 1 selects the FIT entry.
        fMain.OpenFileDialog1.FilterIndex = 1

        fMain.OpenFileDialog1.InitialDirectory = Config.DarkDir
        If fMain.OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            DarkFileTemp = fMain.OpenFileDialog1.FileName
            lblDark.Text = TrimDelimited(DarkFileTemp, "\", MaxChar)
        End If

    End Sub

    Private Sub cmdFlat_Click(sender As Object, e As EventArgs) Handles cmdFlat.Click

        fMain.OpenFileDialog1.Title = "Select the Flat image"

        fMain.OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        fMain.OpenFileDialog1.Filter = fMain.OpenFileDialog1.Filter & "|Image files|*.jpg; *.jpeg; *.bmp; *.gif; *.png"
        fMain.OpenFileDialog1.Filter = fMain.OpenFileDialog1.Filter & "|All files|*.*"
        fMain.OpenFileDialog1.FilterIndex = 1

        fMain.OpenFileDialog1.InitialDirectory = Config.FlatDir
        If fMain.OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            FlatFileTemp = fMain.OpenFileDialog1.FileName
            lblFlat.Text = TrimDelimited(FlatFileTemp, "\", MaxChar)
        End If

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click

        Config.SetCalTop = Me.Top
        Config.SetCalLeft = Me.Left

        Config.AutoCal = chkAuto.Checked
        Config.HotPixel = chkHotpixel.Checked
        Config.DarkFile = DarkFileTemp
        Config.FlatFile = FlatFileTemp

        ' Keeps the folder for the next browse, e.g. C:\Cal\dark.fit gives C:\Cal; an empty path
        ' leaves DarkDir as it was.
        If DarkFileTemp <> "" Then Config.DarkDir = System.IO.Path.GetDirectoryName(DarkFileTemp)
        If FlatFileTemp <> "" Then Config.FlatDir = System.IO.Path.GetDirectoryName(FlatFileTemp)

        Me.Close()

    End Sub

    Private Sub cmdRemoveDark_Click(sender As Object, e As EventArgs) Handles cmdRemoveDark.Click

        ' Clearing is only pending; Cancel keeps the stored dark file.
        DarkFileTemp = ""
        lblDark.Text = TrimDelimited(DarkFileTemp, "\", MaxChar)

    End Sub

    Private Sub cmdRemoveFlat_Click(sender As Object, e As EventArgs) Handles cmdRemoveFlat.Click

        FlatFileTemp = ""
        lblFlat.Text = TrimDelimited(FlatFileTemp, "\", MaxChar)

    End Sub

End Class
