''' <summary>
''' The Image Analysis window of the toolbar Atacama button. The code gives it no more than its
''' title and its place on the screen, kept in Config.ImageAnaTop / ImageAnaLeft.
''' </summary>
Public Class fAtacama

    Public Sub New()

        Dim WidScn, HgtScn As Double

        InitializeComponent()

        ' Get the screen resolution
        WidScn = Screen.PrimaryScreen.WorkingArea.Width : HgtScn = Screen.PrimaryScreen.WorkingArea.Height

        Owner = fMain
        ' Set to last config location
        If Config.ImageAnaLeft + Width <= WidScn And Config.ImageAnaTop + Height <= HgtScn Then
            Top = Config.ImageAnaTop : Left = Config.ImageAnaLeft
        Else
            Top = 30 : Left = 30
        End If

    End Sub

    Private Sub fAtacama_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Config.ImageAnaTop = Top : Config.ImageAnaLeft = Left

    End Sub

End Class
