<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fFindUCAC4Star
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
        Me.txtSeqNum = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.lblCoords = New System.Windows.Forms.Label()
        Me.cmdCenter = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtSeqNum
        '
        Me.txtSeqNum.Location = New System.Drawing.Point(152, 18)
        Me.txtSeqNum.Name = "txtSeqNum"
        Me.txtSeqNum.Size = New System.Drawing.Size(100, 20)
        Me.txtSeqNum.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "UCAC4 Sequence Number"
        '
        'cmdFind
        '
        Me.cmdFind.Location = New System.Drawing.Point(258, 16)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(83, 23)
        Me.cmdFind.TabIndex = 2
        Me.cmdFind.Text = "Find Star"
        Me.cmdFind.UseVisualStyleBackColor = True
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.ForeColor = System.Drawing.Color.Black
        Me.lbl1.Location = New System.Drawing.Point(58, 50)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(88, 13)
        Me.lbl1.TabIndex = 3
        Me.lbl1.Text = "Pixel Coordinates"
        '
        'lblCoords
        '
        Me.lblCoords.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCoords.ForeColor = System.Drawing.Color.Black
        Me.lblCoords.Location = New System.Drawing.Point(152, 45)
        Me.lblCoords.Name = "lblCoords"
        Me.lblCoords.Size = New System.Drawing.Size(100, 23)
        Me.lblCoords.TabIndex = 4
        Me.lblCoords.Text = "N/A"
        Me.lblCoords.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdCenter
        '
        Me.cmdCenter.Location = New System.Drawing.Point(258, 45)
        Me.cmdCenter.Name = "cmdCenter"
        Me.cmdCenter.Size = New System.Drawing.Size(83, 23)
        Me.cmdCenter.TabIndex = 5
        Me.cmdCenter.Text = "Center"
        Me.cmdCenter.UseVisualStyleBackColor = True
        '
        'fFindUCAC4Star
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(352, 82)
        Me.Controls.Add(Me.cmdCenter)
        Me.Controls.Add(Me.lblCoords)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSeqNum)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "fFindUCAC4Star"
        Me.Text = "Find UCAC4 Star"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSeqNum As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lblCoords As System.Windows.Forms.Label
    Friend WithEvents cmdCenter As System.Windows.Forms.Button
End Class
