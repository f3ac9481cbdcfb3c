<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fAlignCombineTable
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
        Me.cmdAlignCombine = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdAlignCombine
        '
        Me.cmdAlignCombine.Location = New System.Drawing.Point(8, 265)
        Me.cmdAlignCombine.Name = "cmdAlignCombine"
        Me.cmdAlignCombine.Size = New System.Drawing.Size(130, 25)
        Me.cmdAlignCombine.TabIndex = 0
        Me.cmdAlignCombine.Text = "Align and Combine"
        Me.cmdAlignCombine.UseVisualStyleBackColor = True
        '
        'fAlignCombineTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 300)
        Me.Controls.Add(Me.cmdAlignCombine)
        Me.Name = "fAlignCombineTable"
        Me.Text = "Align and Combine"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdAlignCombine As System.Windows.Forms.Button
End Class
