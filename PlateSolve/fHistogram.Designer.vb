<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fHistogram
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fHistogram))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblReadout = New System.Windows.Forms.Label()
        Me.lblWL = New System.Windows.Forms.Label()
        Me.lblBL = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.picSlider = New System.Windows.Forms.PictureBox()
        Me.picHistogram = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CenterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cmdZoomAll = New System.Windows.Forms.Button()
        Me.cmdZoomFull = New System.Windows.Forms.Button()
        Me.chkOnTop = New System.Windows.Forms.CheckBox()
        Me.cmdAutoScale = New System.Windows.Forms.Button()
        Me.rbLog = New System.Windows.Forms.RadioButton()
        Me.rbSQRT = New System.Windows.Forms.RadioButton()
        Me.rbLinear = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        CType(Me.picSlider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHistogram, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblReadout)
        Me.Panel1.Controls.Add(Me.lblWL)
        Me.Panel1.Controls.Add(Me.lblBL)
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 234)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(514, 28)
        Me.Panel1.TabIndex = 0
        '
        'lblReadout
        '
        Me.lblReadout.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblReadout.Location = New System.Drawing.Point(118, 3)
        Me.lblReadout.Name = "lblReadout"
        Me.lblReadout.Size = New System.Drawing.Size(105, 20)
        Me.lblReadout.TabIndex = 4
        Me.lblReadout.Text = "1.23456, 67.345%"
        Me.lblReadout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWL
        '
        Me.lblWL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblWL.Location = New System.Drawing.Point(228, 3)
        Me.lblWL.Name = "lblWL"
        Me.lblWL.Size = New System.Drawing.Size(105, 20)
        Me.lblWL.TabIndex = 3
        Me.lblWL.Text = "White Level"
        Me.lblWL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBL
        '
        Me.lblBL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBL.Location = New System.Drawing.Point(8, 3)
        Me.lblBL.Name = "lblBL"
        Me.lblBL.Size = New System.Drawing.Size(105, 20)
        Me.lblBL.TabIndex = 2
        Me.lblBL.Text = "1.3424 (99.564%)"
        Me.lblBL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(404, 2)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(48, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(456, 2)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(48, 23)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'picSlider
        '
        Me.picSlider.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picSlider.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picSlider.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picSlider.Location = New System.Drawing.Point(0, 208)
        Me.picSlider.Name = "picSlider"
        Me.picSlider.Size = New System.Drawing.Size(514, 26)
        Me.picSlider.TabIndex = 1
        Me.picSlider.TabStop = False
        '
        'picHistogram
        '
        Me.picHistogram.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picHistogram.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picHistogram.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picHistogram.Location = New System.Drawing.Point(0, 27)
        Me.picHistogram.Name = "picHistogram"
        Me.picHistogram.Size = New System.Drawing.Size(514, 181)
        Me.picHistogram.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picHistogram.TabIndex = 2
        Me.picHistogram.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenterToolStripMenuItem, Me.ToolStripMenuItem1, Me.ZoomToolStripMenuItem, Me.ZoomToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ZoomToolStripMenuItem2, Me.ZoomToolStripMenuItem3, Me.ZoomToolStripMenuItem4})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(126, 148)
        '
        'CenterToolStripMenuItem
        '
        Me.CenterToolStripMenuItem.Name = "CenterToolStripMenuItem"
        Me.CenterToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.CenterToolStripMenuItem.Text = "Center"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(122, 6)
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.ZoomToolStripMenuItem.Text = "Zoom +"
        '
        'ZoomToolStripMenuItem1
        '
        Me.ZoomToolStripMenuItem1.Name = "ZoomToolStripMenuItem1"
        Me.ZoomToolStripMenuItem1.Size = New System.Drawing.Size(125, 22)
        Me.ZoomToolStripMenuItem1.Text = "Zoom ++"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(122, 6)
        '
        'ZoomToolStripMenuItem2
        '
        Me.ZoomToolStripMenuItem2.Name = "ZoomToolStripMenuItem2"
        Me.ZoomToolStripMenuItem2.Size = New System.Drawing.Size(125, 22)
        Me.ZoomToolStripMenuItem2.Text = "Zoom -"
        '
        'ZoomToolStripMenuItem3
        '
        Me.ZoomToolStripMenuItem3.Name = "ZoomToolStripMenuItem3"
        Me.ZoomToolStripMenuItem3.Size = New System.Drawing.Size(125, 22)
        Me.ZoomToolStripMenuItem3.Text = "Zoom --"
        '
        'ZoomToolStripMenuItem4
        '
        Me.ZoomToolStripMenuItem4.Name = "ZoomToolStripMenuItem4"
        Me.ZoomToolStripMenuItem4.Size = New System.Drawing.Size(125, 22)
        Me.ZoomToolStripMenuItem4.Text = "Zoom ---"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdZoomAll)
        Me.Panel2.Controls.Add(Me.cmdZoomFull)
        Me.Panel2.Controls.Add(Me.chkOnTop)
        Me.Panel2.Controls.Add(Me.cmdAutoScale)
        Me.Panel2.Controls.Add(Me.rbLog)
        Me.Panel2.Controls.Add(Me.rbSQRT)
        Me.Panel2.Controls.Add(Me.rbLinear)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(514, 27)
        Me.Panel2.TabIndex = 3
        '
        'cmdZoomAll
        '
        Me.cmdZoomAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZoomAll.ForeColor = System.Drawing.Color.Black
        Me.cmdZoomAll.Location = New System.Drawing.Point(334, 0)
        Me.cmdZoomAll.Name = "cmdZoomAll"
        Me.cmdZoomAll.Size = New System.Drawing.Size(76, 27)
        Me.cmdZoomAll.TabIndex = 15
        Me.cmdZoomAll.Text = "Zoom Full"
        Me.cmdZoomAll.UseVisualStyleBackColor = True
        '
        'cmdZoomFull
        '
        Me.cmdZoomFull.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZoomFull.ForeColor = System.Drawing.Color.Black
        Me.cmdZoomFull.Location = New System.Drawing.Point(254, 0)
        Me.cmdZoomFull.Name = "cmdZoomFull"
        Me.cmdZoomFull.Size = New System.Drawing.Size(78, 27)
        Me.cmdZoomFull.TabIndex = 14
        Me.cmdZoomFull.Text = "Auto Zoom"
        Me.cmdZoomFull.UseVisualStyleBackColor = True
        '
        'chkOnTop
        '
        Me.chkOnTop.AutoSize = True
        Me.chkOnTop.Location = New System.Drawing.Point(418, 6)
        Me.chkOnTop.Name = "chkOnTop"
        Me.chkOnTop.Size = New System.Drawing.Size(86, 17)
        Me.chkOnTop.TabIndex = 13
        Me.chkOnTop.Text = "Stay On Top"
        Me.chkOnTop.UseVisualStyleBackColor = True
        '
        'cmdAutoScale
        '
        Me.cmdAutoScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAutoScale.ForeColor = System.Drawing.Color.Black
        Me.cmdAutoScale.Location = New System.Drawing.Point(168, 0)
        Me.cmdAutoScale.Name = "cmdAutoScale"
        Me.cmdAutoScale.Size = New System.Drawing.Size(84, 27)
        Me.cmdAutoScale.TabIndex = 10
        Me.cmdAutoScale.Text = "Auto Levels"
        Me.cmdAutoScale.UseVisualStyleBackColor = True
        '
        'rbLog
        '
        Me.rbLog.AutoSize = True
        Me.rbLog.Location = New System.Drawing.Point(120, 5)
        Me.rbLog.Name = "rbLog"
        Me.rbLog.Size = New System.Drawing.Size(43, 17)
        Me.rbLog.TabIndex = 9
        Me.rbLog.Text = "Log"
        Me.rbLog.UseVisualStyleBackColor = True
        '
        'rbSQRT
        '
        Me.rbSQRT.AutoSize = True
        Me.rbSQRT.Location = New System.Drawing.Point(67, 5)
        Me.rbSQRT.Name = "rbSQRT"
        Me.rbSQRT.Size = New System.Drawing.Size(44, 17)
        Me.rbSQRT.TabIndex = 8
        Me.rbSQRT.Text = "Sqrt"
        Me.rbSQRT.UseVisualStyleBackColor = True
        '
        'rbLinear
        '
        Me.rbLinear.AutoSize = True
        Me.rbLinear.Checked = True
        Me.rbLinear.Location = New System.Drawing.Point(11, 5)
        Me.rbLinear.Name = "rbLinear"
        Me.rbLinear.Size = New System.Drawing.Size(54, 17)
        Me.rbLinear.TabIndex = 7
        Me.rbLinear.TabStop = True
        Me.rbLinear.Text = "Linear"
        Me.rbLinear.UseVisualStyleBackColor = True
        '
        'fHistogram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(514, 262)
        Me.Controls.Add(Me.picHistogram)
        Me.Controls.Add(Me.picSlider)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(530, 300)
        Me.Name = "fHistogram"
        Me.Text = "Set Levels"
        Me.Panel1.ResumeLayout(False)
        CType(Me.picSlider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHistogram, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblWL As System.Windows.Forms.Label
    Friend WithEvents lblBL As System.Windows.Forms.Label
    Friend WithEvents picSlider As System.Windows.Forms.PictureBox
    Friend WithEvents picHistogram As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CenterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rbLog As System.Windows.Forms.RadioButton
    Friend WithEvents rbSQRT As System.Windows.Forms.RadioButton
    Friend WithEvents rbLinear As System.Windows.Forms.RadioButton
    Friend WithEvents cmdAutoScale As System.Windows.Forms.Button
    Friend WithEvents lblReadout As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents chkOnTop As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdZoomFull As System.Windows.Forms.Button
    Friend WithEvents cmdZoomAll As System.Windows.Forms.Button
    Friend WithEvents ZoomToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
End Class
