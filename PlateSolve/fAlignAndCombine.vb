' Collects a reference FIT image and a multi-file selection of FIT images, then hands both to the
' fAlignCombineTable form for analysis and combining. Both start buttons are enabled only once a
' reference name is set and more than one image is selected. Each start path calls Show,
' BuildTable and AnalyzeImages on the table form in that order, and the automatic path then also
' calls AlignAndCombine. Closing this form sets the table form's KillProcess flag.
Imports ValleRa.StringLib

Public Class fAlignAndCombine

    Public RefFileName As String
    Public NumFiles As Integer
    ''' <summary>
    ''' Holds at least 1001 names (indices 0 to 1000, grown for a larger selection); only entries 0 to NumFiles - 1 belong to the
    ''' current selection.
    ''' </summary>
    Public ImageFileName(1000) As String
    Public SigmaClip As Double

    Private Sub cmdRefIm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefIm.Click
        OpenFileDialog1.Title = "Select the reference image"
        OpenFileDialog1.Filter = "FIT files|*.fit; *.fits; *.fts"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            RefFileName = OpenFileDialog1.FileName
            lblRefIm.Text = TrimDelimited(RefFileName, "\", 80)
        End If
        ' This check runs even when the dialog is cancelled, so an earlier image selection can
        ' enable the buttons.
        If RefFileName <> "" And NumFiles > 1 Then
            cmdContinue.Enabled = True
            cmdAutomatic.Enabled = True
        End If
    End Sub

    Private Sub cmdSelectImages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectImages.Click
        OpenFileDialog2.Multiselect = True
        OpenFileDialog2.Title = "Select the Image files to combine"
        OpenFileDialog2.Filter = "FIT files|*.fit; *.fits; *.fts"
        If OpenFileDialog2.ShowDialog = DialogResult.OK Then
            ' Resetting the count makes a new selection replace the previous one rather than
            ' append to it.
            NumFiles = 0
            ' For example, 1002 files exceed the 1001 slots, so the array is resized to indices 0
            ' to 1001; smaller selections never shrink it.
            If OpenFileDialog2.FileNames.Length > ImageFileName.Length Then
                ReDim Preserve ImageFileName(OpenFileDialog2.FileNames.Length - 1)
            End If
            For Each Name As String In OpenFileDialog2.FileNames
                ImageFileName(NumFiles) = Name
                NumFiles += 1
            Next
            lblNum.Text = NumFiles
            If RefFileName <> "" And NumFiles > 1 Then
                cmdContinue.Enabled = True
                cmdAutomatic.Enabled = True
            Else
                cmdContinue.Enabled = False
                cmdAutomatic.Enabled = False
            End If
        End If
    End Sub

    Private Sub cmdContinue_Click(sender As System.Object, e As System.EventArgs) Handles cmdContinue.Click
        fAlignCombineTable.Show()
        fAlignCombineTable.BuildTable()
        ' Handles pending window messages so the table form can repaint between the long-running
        ' steps.
        System.Windows.Forms.Application.DoEvents()
        fAlignCombineTable.AnalyzeImages()
        System.Windows.Forms.Application.DoEvents()
        ' Alignment needs at least two images chosen in the table, not merely two files picked
        ' here.
        If fAlignCombineTable.NumSelected > 1 Then fAlignCombineTable.cmdAlignCombine.Enabled = True
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub fAlignAndCombine_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This flag is set on every close, including one made while analysis or combining is under
        ' way.
        fAlignCombineTable.KillProcess = True
    End Sub

    Private Sub fAlignAndCombine_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Making fMain the owner keeps this form above the main window and minimises it along with
        ' that window.
        Me.Owner = fMain
        Me.TopLevel = True
    End Sub

    Private Sub cmdAutomatic_Click(sender As System.Object, e As System.EventArgs) Handles cmdAutomatic.Click

        'This routine takes advantage of the "automatic" function for aligning and combining all of
        'the images.

        fAlignCombineTable.Show()
        fAlignCombineTable.BuildTable()
        System.Windows.Forms.Application.DoEvents()
        fAlignCombineTable.AnalyzeImages()
        System.Windows.Forms.Application.DoEvents()
        If fAlignCombineTable.NumSelected > 1 Then
            fAlignCombineTable.cmdAlignCombine.Enabled = True
        End If

        ' This runs after the same build-and-analyse sequence as cmdContinue, whatever NumSelected
        ' holds.
        fAlignCombineTable.AlignAndCombine(0)  'This performs the alignment and combination
        System.Windows.Forms.Application.DoEvents()

    End Sub

End Class
