<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fPlateMatch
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
        Me.cmdShowMatchList = New System.Windows.Forms.Button()
        Me.cmdCoords = New System.Windows.Forms.Button()
        Me.cmdCDK700Transforms = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdShowMatchList
        '
        Me.cmdShowMatchList.Location = New System.Drawing.Point(8, 80)
        Me.cmdShowMatchList.Name = "cmdShowMatchList"
        Me.cmdShowMatchList.Size = New System.Drawing.Size(100, 25)
        Me.cmdShowMatchList.TabIndex = 0
        Me.cmdShowMatchList.Text = "Match List"
        Me.cmdShowMatchList.UseVisualStyleBackColor = True
        '
        'cmdCoords
        '
        Me.cmdCoords.Location = New System.Drawing.Point(114, 80)
        Me.cmdCoords.Name = "cmdCoords"
        Me.cmdCoords.Size = New System.Drawing.Size(100, 25)
        Me.cmdCoords.TabIndex = 1
        Me.cmdCoords.Text = "Coordinates"
        Me.cmdCoords.UseVisualStyleBackColor = True
        '
        'cmdCDK700Transforms
        '
        Me.cmdCDK700Transforms.Location = New System.Drawing.Point(220, 80)
        Me.cmdCDK700Transforms.Name = "cmdCDK700Transforms"
        Me.cmdCDK700Transforms.Size = New System.Drawing.Size(100, 25)
        Me.cmdCDK700Transforms.TabIndex = 2
        Me.cmdCDK700Transforms.Text = "CDK700"
        Me.cmdCDK700Transforms.UseVisualStyleBackColor = True
        '
        'fPlateMatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 120)
        Me.Controls.Add(Me.cmdShowMatchList)
        Me.Controls.Add(Me.cmdCoords)
        Me.Controls.Add(Me.cmdCDK700Transforms)
        Me.Name = "fPlateMatch"
        Me.Text = "PlateSolve"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdShowMatchList As System.Windows.Forms.Button
    Friend WithEvents cmdCoords As System.Windows.Forms.Button
    Friend WithEvents cmdCDK700Transforms As System.Windows.Forms.Button
End Class
