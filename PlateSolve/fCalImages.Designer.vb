<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCalImages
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
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtSuffix = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkNewFolder = New System.Windows.Forms.CheckBox()
        Me.lblBrowse = New System.Windows.Forms.Button()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNum = New System.Windows.Forms.Label()
        Me.cmdSelectImages = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdRefIm = New System.Windows.Forms.Button()
        Me.lblRefIm = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmdGetFlat = New System.Windows.Forms.Button()
        Me.lblFlat = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.GBNormalize = New System.Windows.Forms.GroupBox()
        Me.lblPixels = New System.Windows.Forms.Label()
        Me.txtRadius = New System.Windows.Forms.TextBox()
        Me.lblFilterRadius = New System.Windows.Forms.Label()
        Me.chkNormalizeBG = New System.Windows.Forms.CheckBox()
        Me.chkColdPixelFilter = New System.Windows.Forms.CheckBox()
        Me.chkHotPixelFilter = New System.Windows.Forms.CheckBox()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GBNormalize.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.Black
        Me.lblStatus.Location = New System.Drawing.Point(27, 329)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(452, 20)
        Me.lblStatus.TabIndex = 22
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtSuffix)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(299, 149)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(110, 60)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Add Suffix"
        '
        'txtSuffix
        '
        Me.txtSuffix.Location = New System.Drawing.Point(15, 27)
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(78, 20)
        Me.txtSuffix.TabIndex = 0
        Me.txtSuffix.Text = "_C"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkNewFolder)
        Me.GroupBox3.Controls.Add(Me.lblBrowse)
        Me.GroupBox3.Controls.Add(Me.lblFolder)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 237)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(585, 80)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Target Folder"
        '
        'chkNewFolder
        '
        Me.chkNewFolder.AutoSize = True
        Me.chkNewFolder.ForeColor = System.Drawing.Color.Black
        Me.chkNewFolder.Location = New System.Drawing.Point(15, 23)
        Me.chkNewFolder.Name = "chkNewFolder"
        Me.chkNewFolder.Size = New System.Drawing.Size(156, 17)
        Me.chkNewFolder.TabIndex = 16
        Me.chkNewFolder.Text = "Save Images in New Folder"
        Me.chkNewFolder.UseVisualStyleBackColor = True
        '
        'lblBrowse
        '
        Me.lblBrowse.Enabled = False
        Me.lblBrowse.ForeColor = System.Drawing.Color.Black
        Me.lblBrowse.Location = New System.Drawing.Point(508, 46)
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
        Me.lblFolder.Location = New System.Drawing.Point(15, 48)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(480, 20)
        Me.lblFolder.TabIndex = 0
        '
        'cmdContinue
        '
        Me.cmdContinue.Enabled = False
        Me.cmdContinue.ForeColor = System.Drawing.Color.Black
        Me.cmdContinue.Location = New System.Drawing.Point(515, 324)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(71, 39)
        Me.cmdContinue.TabIndex = 19
        Me.cmdContinue.Text = "Process"
        Me.cmdContinue.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.lblNum)
        Me.GroupBox2.Controls.Add(Me.cmdSelectImages)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 149)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(281, 60)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Images to be Calibrated"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(192, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "images selected"
        '
        'lblNum
        '
        Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNum.ForeColor = System.Drawing.Color.Black
        Me.lblNum.Location = New System.Drawing.Point(146, 26)
        Me.lblNum.Name = "lblNum"
        Me.lblNum.Size = New System.Drawing.Size(41, 20)
        Me.lblNum.TabIndex = 5
        Me.lblNum.Text = "0"
        Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdSelectImages
        '
        Me.cmdSelectImages.ForeColor = System.Drawing.Color.Black
        Me.cmdSelectImages.Location = New System.Drawing.Point(15, 25)
        Me.cmdSelectImages.Name = "cmdSelectImages"
        Me.cmdSelectImages.Size = New System.Drawing.Size(117, 23)
        Me.cmdSelectImages.TabIndex = 3
        Me.cmdSelectImages.Text = "Select Images..."
        Me.cmdSelectImages.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdRefIm)
        Me.GroupBox1.Controls.Add(Me.lblRefIm)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(585, 60)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dark Frame"
        '
        'cmdRefIm
        '
        Me.cmdRefIm.ForeColor = System.Drawing.Color.Black
        Me.cmdRefIm.Location = New System.Drawing.Point(508, 22)
        Me.cmdRefIm.Name = "cmdRefIm"
        Me.cmdRefIm.Size = New System.Drawing.Size(66, 23)
        Me.cmdRefIm.TabIndex = 1
        Me.cmdRefIm.Text = "Browse..."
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
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmdGetFlat)
        Me.GroupBox5.Controls.Add(Me.lblFlat)
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(12, 78)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(585, 60)
        Me.GroupBox5.TabIndex = 23
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Flat Field"
        '
        'cmdGetFlat
        '
        Me.cmdGetFlat.ForeColor = System.Drawing.Color.Black
        Me.cmdGetFlat.Location = New System.Drawing.Point(508, 22)
        Me.cmdGetFlat.Name = "cmdGetFlat"
        Me.cmdGetFlat.Size = New System.Drawing.Size(66, 23)
        Me.cmdGetFlat.TabIndex = 1
        Me.cmdGetFlat.Text = "Browse..."
        Me.cmdGetFlat.UseVisualStyleBackColor = True
        '
        'lblFlat
        '
        Me.lblFlat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFlat.ForeColor = System.Drawing.Color.Black
        Me.lblFlat.Location = New System.Drawing.Point(15, 25)
        Me.lblFlat.Name = "lblFlat"
        Me.lblFlat.Size = New System.Drawing.Size(480, 20)
        Me.lblFlat.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GBNormalize
        '
        Me.GBNormalize.Controls.Add(Me.lblPixels)
        Me.GBNormalize.Controls.Add(Me.txtRadius)
        Me.GBNormalize.Controls.Add(Me.lblFilterRadius)
        Me.GBNormalize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GBNormalize.Location = New System.Drawing.Point(426, 164)
        Me.GBNormalize.Name = "GBNormalize"
        Me.GBNormalize.Size = New System.Drawing.Size(171, 45)
        Me.GBNormalize.TabIndex = 24
        Me.GBNormalize.TabStop = False
        '
        'lblPixels
        '
        Me.lblPixels.AutoSize = True
        Me.lblPixels.ForeColor = System.Drawing.Color.Black
        Me.lblPixels.Location = New System.Drawing.Point(126, 18)
        Me.lblPixels.Name = "lblPixels"
        Me.lblPixels.Size = New System.Drawing.Size(33, 13)
        Me.lblPixels.TabIndex = 9
        Me.lblPixels.Text = "pixels"
        '
        'txtRadius
        '
        Me.txtRadius.Location = New System.Drawing.Point(83, 15)
        Me.txtRadius.Name = "txtRadius"
        Me.txtRadius.Size = New System.Drawing.Size(39, 20)
        Me.txtRadius.TabIndex = 8
        Me.txtRadius.Text = "100"
        Me.txtRadius.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFilterRadius
        '
        Me.lblFilterRadius.AutoSize = True
        Me.lblFilterRadius.ForeColor = System.Drawing.Color.Black
        Me.lblFilterRadius.Location = New System.Drawing.Point(15, 18)
        Me.lblFilterRadius.Name = "lblFilterRadius"
        Me.lblFilterRadius.Size = New System.Drawing.Size(65, 13)
        Me.lblFilterRadius.TabIndex = 7
        Me.lblFilterRadius.Text = "Filter Radius"
        '
        'chkNormalizeBG
        '
        Me.chkNormalizeBG.AutoSize = True
        Me.chkNormalizeBG.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.chkNormalizeBG.Location = New System.Drawing.Point(444, 149)
        Me.chkNormalizeBG.Name = "chkNormalizeBG"
        Me.chkNormalizeBG.Size = New System.Drawing.Size(130, 17)
        Me.chkNormalizeBG.TabIndex = 25
        Me.chkNormalizeBG.Text = "Normalize Backgound"
        Me.chkNormalizeBG.UseVisualStyleBackColor = True
        '
        'chkColdPixelFilter
        '
        Me.chkColdPixelFilter.AutoSize = True
        Me.chkColdPixelFilter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.chkColdPixelFilter.Location = New System.Drawing.Point(14, 215)
        Me.chkColdPixelFilter.Name = "chkColdPixelFilter"
        Me.chkColdPixelFilter.Size = New System.Drawing.Size(97, 17)
        Me.chkColdPixelFilter.TabIndex = 26
        Me.chkColdPixelFilter.Text = "Cold Pixel Filter"
        Me.chkColdPixelFilter.UseVisualStyleBackColor = True
        '
        'chkHotPixelFilter
        '
        Me.chkHotPixelFilter.AutoSize = True
        Me.chkHotPixelFilter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.chkHotPixelFilter.Location = New System.Drawing.Point(120, 215)
        Me.chkHotPixelFilter.Name = "chkHotPixelFilter"
        Me.chkHotPixelFilter.Size = New System.Drawing.Size(93, 17)
        Me.chkHotPixelFilter.TabIndex = 27
        Me.chkHotPixelFilter.Text = "Hot Pixel Filter"
        Me.chkHotPixelFilter.UseVisualStyleBackColor = True
        '
        'fCalImages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 371)
        Me.Controls.Add(Me.chkHotPixelFilter)
        Me.Controls.Add(Me.chkColdPixelFilter)
        Me.Controls.Add(Me.chkNormalizeBG)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GBNormalize)
        Me.Name = "fCalImages"
        Me.Text = "fCalImages"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GBNormalize.ResumeLayout(False)
        Me.GBNormalize.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSuffix As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNewFolder As System.Windows.Forms.CheckBox
    Friend WithEvents lblBrowse As System.Windows.Forms.Button
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents cmdSelectImages As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRefIm As System.Windows.Forms.Button
    Friend WithEvents lblRefIm As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdGetFlat As System.Windows.Forms.Button
    Friend WithEvents lblFlat As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GBNormalize As System.Windows.Forms.GroupBox
    Friend WithEvents lblPixels As System.Windows.Forms.Label
    Friend WithEvents txtRadius As System.Windows.Forms.TextBox
    Friend WithEvents lblFilterRadius As System.Windows.Forms.Label
    Friend WithEvents chkNormalizeBG As System.Windows.Forms.CheckBox
    Friend WithEvents chkColdPixelFilter As System.Windows.Forms.CheckBox
    Friend WithEvents chkHotPixelFilter As System.Windows.Forms.CheckBox
End Class
