' Shows the current image's header lines in a tall label that a vertical scroll bar slides up and
' down; the constructor restores the window geometry kept in Config and the FormClosing handler
' saves it back.
Imports ValleRa

Public Class fFITSHeader

    Private Sub fFITSHeader_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Config.FITSTop = Me.Top
        Config.FITSLeft = Me.Left
        Config.FITSWidth = Me.Width
        Config.FITSHeight = Me.Height
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.Owner = fMain
        Me.TopLevel = True
        Me.MinimizeBox = False
        Me.MaximizeBox = False

        Me.Width = Config.FITSWidth
        Me.Height = Config.FITSHeight
        Me.Top = Config.FITSTop
        Me.Left = Config.FITSLeft

        Dim U1 As Double = Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        Dim U2 As Double = Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        ' Only the right and bottom edges are checked; a saved window reaching past the primary
        ' working area falls back to a fixed 460 by 300 window at (15,15).
        If Me.Left + Me.Width > U1 Or Me.Top + Me.Height > U2 Then
            Me.Top = 15
            Me.Left = 15
            Me.Width = 460
            Me.Height = 300
        End If

        VScrollBar1.Left = Me.Width - 36

        If fMain.ImageNum >= 0 Then PutHeader(fMain.ImageData(fMain.ImageNum))

    End Sub


    Private Sub fFITSHeader_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize

        lblNotes.Width = Me.Width - 52
        VScrollBar1.Height = Me.Height - 53
        VScrollBar1.Left = Me.Width - 36

    End Sub

    Private Sub VScrollBar1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles VScrollBar1.ValueChanged

        ' Moves the label up by one percent of its height per scroll unit; with Height 160 and
        ' Value 50, Top becomes 9 - 80 = -71.
        lblNotes.Top = 9 - lblNotes.Height / 100 * VScrollBar1.Value

    End Sub

    Public Sub PutHeader(ByRef Im As ImageLib.ImageType)

        lblNotes.Text = ""
        lblNotes.Height = 13 * Im.NumHeader + 30
        For I = 0 To Im.NumHeader - 1
            lblNotes.Text = lblNotes.Text & Im.Header(I) & vbCrLf

        Next I
        If Im.NumHeader = 0 Then lblNotes.Text = "No Header Information Available"

    End Sub

End Class
