<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fBispectrum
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
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtSuffix = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblNum = New System.Windows.Forms.Label
        Me.cmdSelectImages = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtM = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtN = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdStop = New System.Windows.Forms.Button
        Me.lblStatus2 = New System.Windows.Forms.Label
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.lblFileName = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cmdContinue = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkNewFolder = New System.Windows.Forms.CheckBox
        Me.lblBrowse = New System.Windows.Forms.Button
        Me.lblFolder = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.txtNumProc = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.rbAll = New System.Windows.Forms.RadioButton
        Me.rbProcNum = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtMaxIter = New System.Windows.Forms.TextBox
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtSuffix)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(324, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(85, 63)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Add Suffix"
        '
        'txtSuffix
        '
        Me.txtSuffix.Location = New System.Drawing.Point(15, 24)
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(56, 20)
        Me.txtSuffix.TabIndex = 0
        Me.txtSuffix.Text = "_BiSp"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.lblNum)
        Me.GroupBox2.Controls.Add(Me.cmdSelectImages)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(306, 63)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "FITS cubes to be bispectrum  processed"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(214, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "cubes selected"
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
        Me.GroupBox1.Controls.Add(Me.txtM)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtN)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(415, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(189, 63)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "K-space Radii"
        '
        'txtM
        '
        Me.txtM.Location = New System.Drawing.Point(101, 39)
        Me.txtM.Name = "txtM"
        Me.txtM.Size = New System.Drawing.Size(42, 20)
        Me.txtM.TabIndex = 28
        Me.txtM.Text = "2"
        Me.txtM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(145, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 23)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "pixels"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(17, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 23)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Offset, M"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtN
        '
        Me.txtN.Location = New System.Drawing.Point(101, 17)
        Me.txtN.Name = "txtN"
        Me.txtN.Size = New System.Drawing.Size(42, 20)
        Me.txtN.TabIndex = 25
        Me.txtN.Text = "100"
        Me.txtN.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(145, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 23)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "pixels"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(20, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 23)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Information, N"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdStop
        '
        Me.cmdStop.ForeColor = System.Drawing.Color.Black
        Me.cmdStop.Location = New System.Drawing.Point(524, 166)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(71, 27)
        Me.cmdStop.TabIndex = 38
        Me.cmdStop.Text = "Cancel"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'lblStatus2
        '
        Me.lblStatus2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus2.ForeColor = System.Drawing.Color.Black
        Me.lblStatus2.Location = New System.Drawing.Point(216, 172)
        Me.lblStatus2.Name = "lblStatus2"
        Me.lblStatus2.Size = New System.Drawing.Size(217, 20)
        Me.lblStatus2.TabIndex = 37
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(5, 221)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(599, 160)
        Me.ListBox1.TabIndex = 36
        '
        'lblFileName
        '
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileName.ForeColor = System.Drawing.Color.Black
        Me.lblFileName.Location = New System.Drawing.Point(5, 198)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(599, 20)
        Me.lblFileName.TabIndex = 35
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.Black
        Me.lblStatus.Location = New System.Drawing.Point(5, 172)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(205, 20)
        Me.lblStatus.TabIndex = 34
        '
        'cmdContinue
        '
        Me.cmdContinue.Enabled = False
        Me.cmdContinue.ForeColor = System.Drawing.Color.Black
        Me.cmdContinue.Location = New System.Drawing.Point(447, 166)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(71, 27)
        Me.cmdContinue.TabIndex = 33
        Me.cmdContinue.Text = "Process"
        Me.cmdContinue.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkNewFolder)
        Me.GroupBox3.Controls.Add(Me.lblBrowse)
        Me.GroupBox3.Controls.Add(Me.lblFolder)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(5, 81)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(599, 57)
        Me.GroupBox3.TabIndex = 32
        Me.GroupBox3.TabStop = False
        '
        'chkNewFolder
        '
        Me.chkNewFolder.AutoSize = True
        Me.chkNewFolder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.chkNewFolder.Location = New System.Drawing.Point(15, 0)
        Me.chkNewFolder.Name = "chkNewFolder"
        Me.chkNewFolder.Size = New System.Drawing.Size(157, 17)
        Me.chkNewFolder.TabIndex = 16
        Me.chkNewFolder.Text = "Save Results in New Folder"
        Me.chkNewFolder.UseVisualStyleBackColor = True
        '
        'lblBrowse
        '
        Me.lblBrowse.Enabled = False
        Me.lblBrowse.ForeColor = System.Drawing.Color.Black
        Me.lblBrowse.Location = New System.Drawing.Point(524, 23)
        Me.lblBrowse.Name = "lblBrowse"
        Me.lblBrowse.Size = New System.Drawing.Size(66, 23)
        Me.lblBrowse.TabIndex = 1
        Me.lblBrowse.Text = "Browse..."
        Me.lblBrowse.UseVisualStyleBackColor = True
        '
        'lblFolder
        '
        Me.lblFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFolder.Enabled = False
        Me.lblFolder.ForeColor = System.Drawing.Color.Black
        Me.lblFolder.Location = New System.Drawing.Point(15, 24)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(504, 20)
        Me.lblFolder.TabIndex = 0
        Me.lblFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNumProc
        '
        Me.txtNumProc.Location = New System.Drawing.Point(265, 143)
        Me.txtNumProc.Name = "txtNumProc"
        Me.txtNumProc.Size = New System.Drawing.Size(39, 20)
        Me.txtNumProc.TabIndex = 41
        Me.txtNumProc.Text = "200"
        Me.txtNumProc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(307, 141)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 23)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "images in cube"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rbAll
        '
        Me.rbAll.AutoSize = True
        Me.rbAll.Location = New System.Drawing.Point(20, 143)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(150, 17)
        Me.rbAll.TabIndex = 43
        Me.rbAll.Text = "Process all images in cube"
        Me.rbAll.UseVisualStyleBackColor = True
        '
        'rbProcNum
        '
        Me.rbProcNum.Checked = True
        Me.rbProcNum.Location = New System.Drawing.Point(185, 144)
        Me.rbProcNum.Name = "rbProcNum"
        Me.rbProcNum.Size = New System.Drawing.Size(83, 17)
        Me.rbProcNum.TabIndex = 44
        Me.rbProcNum.TabStop = True
        Me.rbProcNum.Text = "Process first"
        Me.rbProcNum.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(422, 141)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(75, 23)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "Max Iterations"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMaxIter
        '
        Me.txtMaxIter.Location = New System.Drawing.Point(499, 142)
        Me.txtMaxIter.Name = "txtMaxIter"
        Me.txtMaxIter.Size = New System.Drawing.Size(46, 20)
        Me.txtMaxIter.TabIndex = 46
        Me.txtMaxIter.Text = "10000"
        Me.txtMaxIter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'fBispectrum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(611, 387)
        Me.Controls.Add(Me.txtMaxIter)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.rbProcNum)
        Me.Controls.Add(Me.rbAll)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtNumProc)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.lblStatus2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "fBispectrum"
        Me.Text = "Bispectrum Analysis"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSuffix As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents cmdSelectImages As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtM As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtN As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents lblStatus2 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNewFolder As System.Windows.Forms.CheckBox
    Friend WithEvents lblBrowse As System.Windows.Forms.Button
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtNumProc As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents rbProcNum As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMaxIter As System.Windows.Forms.TextBox
End Class
