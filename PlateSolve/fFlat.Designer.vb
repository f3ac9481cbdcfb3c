<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fFlat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fFlat))
        Me.lblStatus = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txtSuffix = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkNewFolder = New System.Windows.Forms.CheckBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.lblFolder = New System.Windows.Forms.Label
        Me.cmdContinue = New System.Windows.Forms.Button
        Me.gbImages = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblNum = New System.Windows.Forms.Label
        Me.cmdSelectImages = New System.Windows.Forms.Button
        Me.gbFlat = New System.Windows.Forms.GroupBox
        Me.cmdRefIm = New System.Windows.Forms.Button
        Me.lblRefIm = New System.Windows.Forms.Label
        Me.rbExisting = New System.Windows.Forms.RadioButton
        Me.rbCreate = New System.Windows.Forms.RadioButton
        Me.lblOrder = New System.Windows.Forms.Label
        Me.txtOrder = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.gbImages.SuspendLayout()
        Me.gbFlat.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.Black
        Me.lblStatus.Location = New System.Drawing.Point(23, 285)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(453, 20)
        Me.lblStatus.TabIndex = 22
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtSuffix)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(344, 125)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(110, 60)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Add Suffix"
        '
        'txtSuffix
        '
        Me.txtSuffix.Location = New System.Drawing.Point(15, 24)
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(78, 20)
        Me.txtSuffix.TabIndex = 0
        Me.txtSuffix.Text = "_F"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkNewFolder)
        Me.GroupBox3.Controls.Add(Me.cmdBrowse)
        Me.GroupBox3.Controls.Add(Me.lblFolder)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(9, 191)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(586, 80)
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
        'cmdBrowse
        '
        Me.cmdBrowse.Enabled = False
        Me.cmdBrowse.ForeColor = System.Drawing.Color.Black
        Me.cmdBrowse.Location = New System.Drawing.Point(508, 46)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(66, 23)
        Me.cmdBrowse.TabIndex = 1
        Me.cmdBrowse.Text = "Browse..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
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
        Me.cmdContinue.Location = New System.Drawing.Point(517, 281)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(71, 39)
        Me.cmdContinue.TabIndex = 19
        Me.cmdContinue.Text = "Process"
        Me.cmdContinue.UseVisualStyleBackColor = True
        '
        'gbImages
        '
        Me.gbImages.Controls.Add(Me.Label2)
        Me.gbImages.Controls.Add(Me.lblNum)
        Me.gbImages.Controls.Add(Me.cmdSelectImages)
        Me.gbImages.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.gbImages.Location = New System.Drawing.Point(9, 125)
        Me.gbImages.Name = "gbImages"
        Me.gbImages.Size = New System.Drawing.Size(317, 60)
        Me.gbImages.TabIndex = 18
        Me.gbImages.TabStop = False
        Me.gbImages.Text = "Images to be Flat Fielded"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(223, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "images selected"
        '
        'lblNum
        '
        Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNum.ForeColor = System.Drawing.Color.Black
        Me.lblNum.Location = New System.Drawing.Point(177, 23)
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
        'gbFlat
        '
        Me.gbFlat.Controls.Add(Me.cmdRefIm)
        Me.gbFlat.Controls.Add(Me.lblRefIm)
        Me.gbFlat.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.gbFlat.Location = New System.Drawing.Point(9, 59)
        Me.gbFlat.Name = "gbFlat"
        Me.gbFlat.Size = New System.Drawing.Size(586, 60)
        Me.gbFlat.TabIndex = 17
        Me.gbFlat.TabStop = False
        Me.gbFlat.Text = "Flat Field Image"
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
        'rbExisting
        '
        Me.rbExisting.AutoSize = True
        Me.rbExisting.Location = New System.Drawing.Point(13, 32)
        Me.rbExisting.Name = "rbExisting"
        Me.rbExisting.Size = New System.Drawing.Size(103, 17)
        Me.rbExisting.TabIndex = 23
        Me.rbExisting.Text = "Use Existing Flat"
        Me.rbExisting.UseVisualStyleBackColor = True
        '
        'rbCreate
        '
        Me.rbCreate.AutoSize = True
        Me.rbCreate.Checked = True
        Me.rbCreate.Location = New System.Drawing.Point(13, 9)
        Me.rbCreate.Name = "rbCreate"
        Me.rbCreate.Size = New System.Drawing.Size(131, 17)
        Me.rbCreate.TabIndex = 24
        Me.rbCreate.TabStop = True
        Me.rbCreate.Text = "Create Flat from Image"
        Me.rbCreate.UseVisualStyleBackColor = True
        '
        'lblOrder
        '
        Me.lblOrder.AutoSize = True
        Me.lblOrder.Location = New System.Drawing.Point(169, 11)
        Me.lblOrder.Name = "lblOrder"
        Me.lblOrder.Size = New System.Drawing.Size(86, 13)
        Me.lblOrder.TabIndex = 25
        Me.lblOrder.Text = "Polynomial Order"
        '
        'txtOrder
        '
        Me.txtOrder.Location = New System.Drawing.Point(257, 8)
        Me.txtOrder.Name = "txtOrder"
        Me.txtOrder.Size = New System.Drawing.Size(37, 20)
        Me.txtOrder.TabIndex = 26
        Me.txtOrder.Text = "5"
        Me.txtOrder.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'fFlat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 327)
        Me.Controls.Add(Me.txtOrder)
        Me.Controls.Add(Me.lblOrder)
        Me.Controls.Add(Me.rbCreate)
        Me.Controls.Add(Me.rbExisting)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.gbImages)
        Me.Controls.Add(Me.gbFlat)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fFlat"
        Me.Text = "Flat Field Images"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.gbImages.ResumeLayout(False)
        Me.gbImages.PerformLayout()
        Me.gbFlat.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSuffix As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNewFolder As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents gbImages As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents cmdSelectImages As System.Windows.Forms.Button
    Friend WithEvents gbFlat As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRefIm As System.Windows.Forms.Button
    Friend WithEvents lblRefIm As System.Windows.Forms.Label
    Friend WithEvents rbExisting As System.Windows.Forms.RadioButton
    Friend WithEvents rbCreate As System.Windows.Forms.RadioButton
    Friend WithEvents lblOrder As System.Windows.Forms.Label
    Friend WithEvents txtOrder As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
