<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fComment
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Comment = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Comment
        '
        Me.Comment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Comment.Location = New System.Drawing.Point(0, 0)
        Me.Comment.Multiline = True
        Me.Comment.Name = "Comment"
        Me.Comment.Size = New System.Drawing.Size(359, 152)
        Me.Comment.TabIndex = 0
        '
        'fComment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(359, 152)
        Me.Controls.Add(Me.Comment)
        Me.Name = "fComment"
        Me.Text = "Add Comment"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Comment As System.Windows.Forms.TextBox
End Class
