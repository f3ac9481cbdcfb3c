Public Class fMatchList

    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs)

    End Sub

    Private Sub cmdClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClipboard.Click
        ' Clipboard.SetText throws if the text box is empty.
        If Not String.IsNullOrEmpty(Me.RichTextBox1.Text) Then Clipboard.SetText(Me.RichTextBox1.Text)
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False
    End Sub
End Class
