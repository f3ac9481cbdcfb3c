''' <summary>
''' Fills the About window's name and version labels from fMain when it loads.
''' </summary>
Public Class fAbout

    Private Sub fAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblName.Text = fMain.PlateSolveName
        lblVersion.Text = "Version " & fMain.PlateSolveVersion
    End Sub

End Class
