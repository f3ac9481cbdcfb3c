<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fAsteroids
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNum = New System.Windows.Forms.Label()
        Me.cmdSelectImages = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdRefIm = New System.Windows.Forms.Button()
        Me.lblRefIm = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtBinning = New System.Windows.Forms.TextBox()
        Me.chkHotPixel = New System.Windows.Forms.CheckBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.lblStatus1 = New System.Windows.Forms.Label()
        Me.lblStatus2 = New System.Windows.Forms.Label()
        Me.txtSat = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtFilRad = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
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
        Me.GroupBox2.Location = New System.Drawing.Point(6, 75)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(278, 52)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Images to be Searched"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(174, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "images selected"
        '
        'lblNum
        '
        Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNum.ForeColor = System.Drawing.Color.Black
        Me.lblNum.Location = New System.Drawing.Point(128, 23)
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
        Me.cmdSelectImages.Size = New System.Drawing.Size(96, 23)
        Me.cmdSelectImages.TabIndex = 3
        Me.cmdSelectImages.Text = "Select Images..."
        Me.cmdSelectImages.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdRefIm)
        Me.GroupBox1.Controls.Add(Me.lblRefIm)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(559, 60)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Reference Image"
        '
        'cmdRefIm
        '
        Me.cmdRefIm.ForeColor = System.Drawing.Color.Black
        Me.cmdRefIm.Location = New System.Drawing.Point(501, 22)
        Me.cmdRefIm.Name = "cmdRefIm"
        Me.cmdRefIm.Size = New System.Drawing.Size(50, 23)
        Me.cmdRefIm.TabIndex = 1
        Me.cmdRefIm.Text = "Browse"
        Me.cmdRefIm.UseVisualStyleBackColor = True
        '
        'lblRefIm
        '
        Me.lblRefIm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRefIm.ForeColor = System.Drawing.Color.Black
        Me.lblRefIm.Location = New System.Drawing.Point(15, 25)
        Me.lblRefIm.Name = "lblRefIm"
        Me.lblRefIm.Size = New System.Drawing.Size(480, 20)
        Me.lblRefIm.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(482, 170)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(75, 23)
        Me.cmdStart.TabIndex = 14
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(129, 136)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Bin by "
        '
        'txtBinning
        '
        Me.txtBinning.Location = New System.Drawing.Point(171, 133)
        Me.txtBinning.Name = "txtBinning"
        Me.txtBinning.Size = New System.Drawing.Size(38, 20)
        Me.txtBinning.TabIndex = 16
        Me.txtBinning.Text = "1"
        Me.txtBinning.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkHotPixel
        '
        Me.chkHotPixel.AutoSize = True
        Me.chkHotPixel.Checked = True
        Me.chkHotPixel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHotPixel.Location = New System.Drawing.Point(15, 135)
        Me.chkHotPixel.Name = "chkHotPixel"
        Me.chkHotPixel.Size = New System.Drawing.Size(93, 17)
        Me.chkHotPixel.TabIndex = 17
        Me.chkHotPixel.Text = "Hot Pixel Filter"
        Me.chkHotPixel.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(10, 222)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(554, 290)
        Me.ListBox1.TabIndex = 18
        '
        'lblStatus1
        '
        Me.lblStatus1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblStatus1.Location = New System.Drawing.Point(8, 196)
        Me.lblStatus1.Name = "lblStatus1"
        Me.lblStatus1.Size = New System.Drawing.Size(283, 23)
        Me.lblStatus1.TabIndex = 19
        Me.lblStatus1.Text = "Ready..."
        Me.lblStatus1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatus2
        '
        Me.lblStatus2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblStatus2.Location = New System.Drawing.Point(295, 196)
        Me.lblStatus2.Name = "lblStatus2"
        Me.lblStatus2.Size = New System.Drawing.Size(263, 23)
        Me.lblStatus2.TabIndex = 20
        Me.lblStatus2.Text = "Ready..."
        Me.lblStatus2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSat
        '
        Me.txtSat.Location = New System.Drawing.Point(290, 132)
        Me.txtSat.Name = "txtSat"
        Me.txtSat.Size = New System.Drawing.Size(47, 20)
        Me.txtSat.TabIndex = 22
        Me.txtSat.Text = "60000"
        Me.txtSat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(232, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Saturation"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(340, 136)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 23
        Me.Label4.Text = "ADUs"
        '
        'txtFilRad
        '
        Me.txtFilRad.Location = New System.Drawing.Point(151, 159)
        Me.txtFilRad.Name = "txtFilRad"
        Me.txtFilRad.Size = New System.Drawing.Size(38, 20)
        Me.txtFilRad.TabIndex = 25
        Me.txtFilRad.Text = "2"
        Me.txtFilRad.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 162)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Post-Binning Filter Radius"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(195, 162)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "pixels"
        '
        'fAsteroids
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(570, 513)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtFilRad)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtSat)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblStatus2)
        Me.Controls.Add(Me.lblStatus1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.chkHotPixel)
        Me.Controls.Add(Me.txtBinning)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "fAsteroids"
        Me.Text = "Search for Asteroids"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents cmdSelectImages As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRefIm As System.Windows.Forms.Button
    Friend WithEvents lblRefIm As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtBinning As System.Windows.Forms.TextBox
    Friend WithEvents chkHotPixel As System.Windows.Forms.CheckBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents lblStatus1 As System.Windows.Forms.Label
    Friend WithEvents lblStatus2 As System.Windows.Forms.Label
    Friend WithEvents txtSat As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFilRad As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
