''' <summary>
''' A dialog that shows where the two star catalogs are stored and whether each one verifies, and
''' lets the user pick new folders. The constructor loads the saved don't-show flag and fills in
''' both status rows. Each browse handler writes the chosen path to the library's directory setting
''' and to Config, then redraws its own row. Closing the form by any route stores the checkbox state
''' back into Config.DontShowCatConfig.
''' </summary>
Public Class fCatDir
    Private Sub fCatDir_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyClass.FormClosing
        If chkDontShowAgain.Checked Then
            Config.DontShowCatConfig = True
        Else
            Config.DontShowCatConfig = False
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        ' The form is owned by the main form and placed 5 pixels from its top-left corner, so it
        ' opens over it.
        Me.Owner = fMain
        TopLevel = True
        Me.Top = fMain.Top + 5
        Me.Left = fMain.Left + 5
        chkDontShowAgain.Checked = Config.DontShowCatConfig
        PutStatus()
        PutGaiaUDStatus()
    End Sub


    Private Function PutStatus() As Boolean
        ' Using And rather than AndAlso means both catalog checks always run, and the status is OK
        ' only when both pass.
        Dim Ok As Boolean = ValleRa.UCAC4.VerifyCatalog() And ValleRa.MatchLib.VerifyCatalog()
        lblDir.Text = ValleRa.StringLib.TrimDelimited(ValleRa.UCAC4.UCAC4Dir, "\", 70)
        If Ok Then
            lblStatus.Text = "Status: OK"
            lblStatus.ForeColor = Color.DarkGreen
        Else
            lblStatus.Text = "Status: Not Found"
            lblStatus.ForeColor = Color.DarkRed
        End If
        ' The result is returned so that cmdBrowse_Click can decide whether to load the catalog
        ' info.
        Return Ok
    End Function

    Private Function PutGaiaUDStatus() As Boolean
        Dim Ok As Boolean = ValleRa.GaiaDR2.VerifyUDCat
        lblUDDir.Text = ValleRa.StringLib.TrimDelimited(ValleRa.GaiaDR2.UDcatDir, "\", 70)
        If Ok Then
            lblUDcatStatus.Text = "Status: OK"
            lblUDcatStatus.ForeColor = Color.DarkGreen
        Else
            lblUDcatStatus.Text = "Status: Not Found"
            lblUDcatStatus.ForeColor = Color.DarkRed
        End If
        Return Ok
    End Function

    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
        FolderBrowserDialog1.Description = "Please select PlateSolve catalog directory"
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            ValleRa.UCAC4.UCAC4Dir = FolderBrowserDialog1.SelectedPath
            Config.CatDir = ValleRa.UCAC4.UCAC4Dir
            ' Catalog info is read only when the new folder verifies, so a bad choice just shows
            ' the red status.
            If PutStatus() Then
                ValleRa.MatchLib.GetOrcaCatalogInfo()
            End If
        End If
    End Sub
    Private Sub cmdBrowseUDCat_Click(sender As Object, e As EventArgs) Handles cmdBrowseUDCat.Click
        FolderBrowserDialog1.Description = "Please select Gaia DR2 UD catalog directory"
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            ValleRa.GaiaDR2.UDcatDir = FolderBrowserDialog1.SelectedPath
            Config.UDCatDir = ValleRa.GaiaDR2.UDcatDir
            ' The result is ignored here, because nothing further is loaded for this catalog.
            PutGaiaUDStatus()
        End If
    End Sub

    Private Sub cmdDlCatalogInstaller_Click(sender As Object, e As EventArgs) Handles DlCatalogInstaller_Link.Click
        Process.Start("https://downloads.example/software/#section-catalog-installer")
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub
End Class
