<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCalibrateCube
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
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblStatus2 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkNewFolder = New System.Windows.Forms.CheckBox()
        Me.cmdGetNewFolder = New System.Windows.Forms.Button()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtSuffix = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNum = New System.Windows.Forms.Label()
        Me.cmdSelectImages = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDark = New System.Windows.Forms.CheckBox()
        Me.cmdGetDark = New System.Windows.Forms.Button()
        Me.lblDark = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkFlat = New System.Windows.Forms.CheckBox()
        Me.cmdGetFlat = New System.Windows.Forms.Button()
        Me.lblFlat = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.ForeColor = System.Drawing.Color.Black
        Me.cmdCancel.Location = New System.Drawing.Point(537, 248)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(71, 27)
        Me.cmdCancel.TabIndex = 44
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblStatus2
        '
        Me.lblStatus2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus2.ForeColor = System.Drawing.Color.Black
        Me.lblStatus2.Location = New System.Drawing.Point(221, 254)
        Me.lblStatus2.Name = "lblStatus2"
        Me.lblStatus2.Size = New System.Drawing.Size(217, 20)
        Me.lblStatus2.TabIndex = 43
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(9, 307)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(599, 147)
        Me.ListBox1.TabIndex = 42
        '
        'lblFileName
        '
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileName.ForeColor = System.Drawing.Color.Black
        Me.lblFileName.Location = New System.Drawing.Point(10, 280)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(599, 20)
        Me.lblFileName.TabIndex = 41
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.Black
        Me.lblStatus.Location = New System.Drawing.Point(10, 254)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(205, 20)
        Me.lblStatus.TabIndex = 40
        '
        'cmdProcess
        '
        Me.cmdProcess.Enabled = False
        Me.cmdProcess.ForeColor = System.Drawing.Color.Black
        Me.cmdProcess.Location = New System.Drawing.Point(452, 248)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.Size = New System.Drawing.Size(71, 27)
        Me.cmdProcess.TabIndex = 39
        Me.cmdProcess.Text = "Process"
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkNewFolder)
        Me.GroupBox3.Controls.Add(Me.cmdGetNewFolder)
        Me.GroupBox3.Controls.Add(Me.lblFolder)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(10, 192)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(599, 53)
        Me.GroupBox3.TabIndex = 38
        Me.GroupBox3.TabStop = False
        '
        'chkNewFolder
        '
        Me.chkNewFolder.AutoSize = True
        Me.chkNewFolder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.chkNewFolder.Location = New System.Drawing.Point(13, -1)
        Me.chkNewFolder.Name = "chkNewFolder"
        Me.chkNewFolder.Size = New System.Drawing.Size(202, 17)
        Me.chkNewFolder.TabIndex = 16
        Me.chkNewFolder.Text = "Save Calibrated Cubes in New Folder"
        Me.chkNewFolder.UseVisualStyleBackColor = True
        '
        'cmdGetNewFolder
        '
        Me.cmdGetNewFolder.Enabled = False
        Me.cmdGetNewFolder.ForeColor = System.Drawing.Color.Black
        Me.cmdGetNewFolder.Location = New System.Drawing.Point(524, 21)
        Me.cmdGetNewFolder.Name = "cmdGetNewFolder"
        Me.cmdGetNewFolder.Size = New System.Drawing.Size(66, 23)
        Me.cmdGetNewFolder.TabIndex = 1
        Me.cmdGetNewFolder.Text = "Browse..."
        Me.cmdGetNewFolder.UseVisualStyleBackColor = True
        '
        'lblFolder
        '
        Me.lblFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFolder.Enabled = False
        Me.lblFolder.ForeColor = System.Drawing.Color.Black
        Me.lblFolder.Location = New System.Drawing.Point(15, 22)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(504, 20)
        Me.lblFolder.TabIndex = 0
        Me.lblFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtSuffix)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(324, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(85, 60)
        Me.GroupBox4.TabIndex = 37
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Add Suffix"
        '
        'txtSuffix
        '
        Me.txtSuffix.Location = New System.Drawing.Point(15, 24)
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(56, 20)
        Me.txtSuffix.TabIndex = 0
        Me.txtSuffix.Text = "_Cal"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.lblNum)
        Me.GroupBox2.Controls.Add(Me.cmdSelectImages)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(306, 60)
        Me.GroupBox2.TabIndex = 36
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "FITS cubes to be processed"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(214, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "cubes selected"
        '
        'lblNum
        '
        Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNum.ForeColor = System.Drawing.Color.Black
        Me.lblNum.Location = New System.Drawing.Point(153, 22)
        Me.lblNum.Name = "lblNum"
        Me.lblNum.Size = New System.Drawing.Size(56, 20)
        Me.lblNum.TabIndex = 5
        Me.lblNum.Text = "0"
        Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSelectImages
        '
        Me.cmdSelectImages.ForeColor = System.Drawing.Color.Black
        Me.cmdSelectImages.Location = New System.Drawing.Point(15, 21)
        Me.cmdSelectImages.Name = "cmdSelectImages"
        Me.cmdSelectImages.Size = New System.Drawing.Size(117, 23)
        Me.cmdSelectImages.TabIndex = 3
        Me.cmdSelectImages.Text = "Select FITS Cubes..."
        Me.cmdSelectImages.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDark)
        Me.GroupBox1.Controls.Add(Me.cmdGetDark)
        Me.GroupBox1.Controls.Add(Me.lblDark)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(10, 78)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(599, 52)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        '
        'chkDark
        '
        Me.chkDark.AutoSize = True
        Me.chkDark.Location = New System.Drawing.Point(13, 0)
        Me.chkDark.Name = "chkDark"
        Me.chkDark.Size = New System.Drawing.Size(92, 17)
        Me.chkDark.TabIndex = 3
        Me.chkDark.Text = "Dark Subtract"
        Me.chkDark.UseVisualStyleBackColor = True
        '
        'cmdGetDark
        '
        Me.cmdGetDark.Enabled = False
        Me.cmdGetDark.ForeColor = System.Drawing.Color.Black
        Me.cmdGetDark.Location = New System.Drawing.Point(524, 20)
        Me.cmdGetDark.Name = "cmdGetDark"
        Me.cmdGetDark.Size = New System.Drawing.Size(66, 23)
        Me.cmdGetDark.TabIndex = 1
        Me.cmdGetDark.Text = "Browse..."
        Me.cmdGetDark.UseVisualStyleBackColor = True
        '
        'lblDark
        '
        Me.lblDark.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDark.Enabled = False
        Me.lblDark.ForeColor = System.Drawing.Color.Black
        Me.lblDark.Location = New System.Drawing.Point(15, 21)
        Me.lblDark.Name = "lblDark"
        Me.lblDark.Size = New System.Drawing.Size(504, 20)
        Me.lblDark.TabIndex = 0
        Me.lblDark.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkFlat)
        Me.GroupBox5.Controls.Add(Me.cmdGetFlat)
        Me.GroupBox5.Controls.Add(Me.lblFlat)
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(10, 135)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(599, 51)
        Me.GroupBox5.TabIndex = 50
        Me.GroupBox5.TabStop = False
        '
        'chkFlat
        '
        Me.chkFlat.AutoSize = True
        Me.chkFlat.Location = New System.Drawing.Point(13, -1)
        Me.chkFlat.Name = "chkFlat"
        Me.chkFlat.Size = New System.Drawing.Size(68, 17)
        Me.chkFlat.TabIndex = 2
        Me.chkFlat.Text = "Flat Field"
        Me.chkFlat.UseVisualStyleBackColor = True
        '
        'cmdGetFlat
        '
        Me.cmdGetFlat.Enabled = False
        Me.cmdGetFlat.ForeColor = System.Drawing.Color.Black
        Me.cmdGetFlat.Location = New System.Drawing.Point(524, 20)
        Me.cmdGetFlat.Name = "cmdGetFlat"
        Me.cmdGetFlat.Size = New System.Drawing.Size(66, 23)
        Me.cmdGetFlat.TabIndex = 1
        Me.cmdGetFlat.Text = "Browse..."
        Me.cmdGetFlat.UseVisualStyleBackColor = True
        '
        'lblFlat
        '
        Me.lblFlat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFlat.Enabled = False
        Me.lblFlat.ForeColor = System.Drawing.Color.Black
        Me.lblFlat.Location = New System.Drawing.Point(15, 21)
        Me.lblFlat.Name = "lblFlat"
        Me.lblFlat.Size = New System.Drawing.Size(504, 20)
        Me.lblFlat.TabIndex = 0
        Me.lblFlat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'fCalibrateCube
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(617, 460)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblStatus2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdProcess)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "fCalibrateCube"
        Me.Text = "Calibrate FITS Cubes"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblStatus2 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdProcess As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNewFolder As System.Windows.Forms.CheckBox
    Friend WithEvents cmdGetNewFolder As System.Windows.Forms.Button
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSuffix As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents cmdSelectImages As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdGetDark As System.Windows.Forms.Button
    Friend WithEvents lblDark As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents chkFlat As System.Windows.Forms.CheckBox
    Friend WithEvents cmdGetFlat As System.Windows.Forms.Button
    Friend WithEvents lblFlat As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chkDark As System.Windows.Forms.CheckBox
End Class
