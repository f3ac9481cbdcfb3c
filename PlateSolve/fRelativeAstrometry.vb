' A companion window owned by fMain that switches between a narrow width of 235 and a wider width
' of 572, and can copy or clear its text box; closing it clears fMain's HaveRef and HaveTarg flags
' and redraws the image.
Option Explicit On
Public Class fRelativeAstrometry

    Private Sub fRelativeAstrometry_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Both flags are cleared before DrawImage, so the redraw runs with them unset.
        fMain.HaveRef = False
        fMain.HaveTarg = False
        DrawImage()
    End Sub

    Private Sub cmdShowInTextBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdShowInTextBox.Click
        Me.Width = 572
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' 235 matches the starting width set in New, so this handler shrinks the form back rather
        ' than closing it.
        Me.Width = 235
    End Sub

    Private Sub cmdSendToClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSendToClipboard.Click
        ' Clipboard.SetText throws on an empty string, so copying happens only when there is text.
        If RichTextBox1.Text.Length > 0 Then
            Windows.Forms.Clipboard.SetText(RichTextBox1.Text)
        End If
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        RichTextBox1.Clear()
    End Sub

    Public Sub New()
        ' This call is required by the designer
        InitializeComponent()
        Me.Owner() = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.Width = 235
    End Sub
End Class
