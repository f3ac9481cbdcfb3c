<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCombine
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fCombine))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNum = New System.Windows.Forms.Label()
        Me.cmdSelectImages = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblSigma = New System.Windows.Forms.Label()
        Me.txtSigma = New System.Windows.Forms.TextBox()
        Me.rbSigma = New System.Windows.Forms.RadioButton()
        Me.rbAverage = New System.Windows.Forms.RadioButton()
        Me.cmdCombine = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.CombineOFD = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.lblNum)
        Me.GroupBox2.Controls.Add(Me.cmdSelectImages)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(293, 60)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Images to be Combined"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(201, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "images selected"
        '
        'lblNum
        '
        Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNum.ForeColor = System.Drawing.Color.Black
        Me.lblNum.Location = New System.Drawing.Point(155, 23)
        Me.lblNum.Name = "lblNum"
        Me.lblNum.Size = New System.Drawing.Size(41, 20)
        Me.lblNum.TabIndex = 5
        Me.lblNum.Text = "0"
        Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSelectImages
        '
        Me.cmdSelectImages.ForeColor = System.Drawing.Color.Black
        Me.cmdSelectImages.Location = New System.Drawing.Point(14, 22)
        Me.cmdSelectImages.Name = "cmdSelectImages"
        Me.cmdSelectImages.Size = New System.Drawing.Size(117, 23)
        Me.cmdSelectImages.TabIndex = 3
        Me.cmdSelectImages.Text = "Select Images..."
        Me.cmdSelectImages.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblSigma)
        Me.GroupBox1.Controls.Add(Me.txtSigma)
        Me.GroupBox1.Controls.Add(Me.rbSigma)
        Me.GroupBox1.Controls.Add(Me.rbAverage)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 74)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(205, 63)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Combining Method"
        '
        'lblSigma
        '
        Me.lblSigma.AutoSize = True
        Me.lblSigma.ForeColor = System.Drawing.Color.Black
        Me.lblSigma.Location = New System.Drawing.Point(142, 38)
        Me.lblSigma.Name = "lblSigma"
        Me.lblSigma.Size = New System.Drawing.Size(34, 13)
        Me.lblSigma.TabIndex = 15
        Me.lblSigma.Text = "sigma"
        '
        'txtSigma
        '
        Me.txtSigma.Location = New System.Drawing.Point(98, 35)
        Me.txtSigma.Name = "txtSigma"
        Me.txtSigma.Size = New System.Drawing.Size(39, 20)
        Me.txtSigma.TabIndex = 14
        Me.txtSigma.Text = "2"
        Me.txtSigma.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rbSigma
        '
        Me.rbSigma.AutoSize = True
        Me.rbSigma.ForeColor = System.Drawing.Color.Black
        Me.rbSigma.Location = New System.Drawing.Point(11, 36)
        Me.rbSigma.Name = "rbSigma"
        Me.rbSigma.Size = New System.Drawing.Size(86, 17)
        Me.rbSigma.TabIndex = 13
        Me.rbSigma.Text = "Sigma Clip at"
        Me.rbSigma.UseVisualStyleBackColor = True
        '
        'rbAverage
        '
        Me.rbAverage.AutoSize = True
        Me.rbAverage.Checked = True
        Me.rbAverage.ForeColor = System.Drawing.Color.Black
        Me.rbAverage.Location = New System.Drawing.Point(11, 18)
        Me.rbAverage.Name = "rbAverage"
        Me.rbAverage.Size = New System.Drawing.Size(65, 17)
        Me.rbAverage.TabIndex = 12
        Me.rbAverage.TabStop = True
        Me.rbAverage.Text = "Average"
        Me.rbAverage.UseVisualStyleBackColor = True
        '
        'cmdCombine
        '
        Me.cmdCombine.Enabled = False
        Me.cmdCombine.Location = New System.Drawing.Point(227, 88)
        Me.cmdCombine.Name = "cmdCombine"
        Me.cmdCombine.Size = New System.Drawing.Size(71, 36)
        Me.cmdCombine.TabIndex = 9
        Me.cmdCombine.Text = "Combine"
        Me.cmdCombine.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.Location = New System.Drawing.Point(8, 143)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(293, 22)
        Me.lblStatus.TabIndex = 11
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CombineOFD
        '
        Me.CombineOFD.FileName = "CombineOFD"
        '
        'fCombine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(315, 174)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdCombine)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fCombine"
        Me.Text = "Combine Images"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents cmdSelectImages As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSigma As System.Windows.Forms.Label
    Friend WithEvents txtSigma As System.Windows.Forms.TextBox
    Friend WithEvents rbSigma As System.Windows.Forms.RadioButton
    Friend WithEvents rbAverage As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCombine As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents CombineOFD As System.Windows.Forms.OpenFileDialog
End Class
