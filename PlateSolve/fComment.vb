''' <summary>
''' Lets the user edit fPhotometry's comment on several lines: stored "|" separators become line
''' breaks when the form opens, and turn back into "|" when it closes.
''' </summary>
Public Class fComment


    Private Sub fComment_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim C As String

        C = Comment.Text

        C = C.Replace(vbCrLf, "|")

        fPhotometry.txtComment.Text = C

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        Dim C As String = fPhotometry.txtComment.Text
        C = C.Replace("|", vbCrLf)
        Comment.Text = C
        Comment.SelectionLength = 0
        ' Puts the caret after the loaded text with nothing selected, so typing adds to the end.
        Comment.SelectionStart = C.Length


    End Sub
End Class
