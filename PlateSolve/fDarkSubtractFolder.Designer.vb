<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fDarkSubtractFolder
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
        Me.rbOnlySubfolders = New System.Windows.Forms.RadioButton()
        Me.rbOnlyInFolder = New System.Windows.Forms.RadioButton()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblNumFiles = New System.Windows.Forms.Label()
        Me.gbImageFolder = New System.Windows.Forms.GroupBox()
        Me.cmdBrowseDir = New System.Windows.Forms.Button()
        Me.lblImageDirectory = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdRefIm = New System.Windows.Forms.Button()
        Me.lblRefIm = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtSuffix = New System.Windows.Forms.TextBox()
        Me.gbImageFolder.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbOnlySubfolders
        '
        Me.rbOnlySubfolders.AutoSize = True
        Me.rbOnlySubfolders.Location = New System.Drawing.Point(170, 132)
        Me.rbOnlySubfolders.Margin = New System.Windows.Forms.Padding(2)
        Me.rbOnlySubfolders.Name = "rbOnlySubfolders"
        Me.rbOnlySubfolders.Size = New System.Drawing.Size(150, 17)
        Me.rbOnlySubfolders.TabIndex = 79
        Me.rbOnlySubfolders.Text = "Files in all direct subfolders"
        Me.rbOnlySubfolders.UseVisualStyleBackColor = True
        '
        'rbOnlyInFolder
        '
        Me.rbOnlyInFolder.AutoSize = True
        Me.rbOnlyInFolder.Checked = True
        Me.rbOnlyInFolder.Location = New System.Drawing.Point(26, 132)
        Me.rbOnlyInFolder.Margin = New System.Windows.Forms.Padding(2)
        Me.rbOnlyInFolder.Name = "rbOnlyInFolder"
        Me.rbOnlyInFolder.Size = New System.Drawing.Size(126, 17)
        Me.rbOnlyInFolder.TabIndex = 78
        Me.rbOnlyInFolder.TabStop = True
        Me.rbOnlyInFolder.Text = "Only files in this folder"
        Me.rbOnlyInFolder.UseVisualStyleBackColor = True
        '
        'lblFileName
        '
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblFileName.Location = New System.Drawing.Point(24, 221)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(643, 20)
        Me.lblFileName.TabIndex = 74
        Me.lblFileName.Text = "N/A"
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(24, 253)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(563, 20)
        Me.lblStatus.TabIndex = 72
        Me.lblStatus.Text = "Ready..."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(593, 251)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(74, 23)
        Me.cmdStart.TabIndex = 70
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(453, 129)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 20)
        Me.Label1.TabIndex = 69
        Me.Label1.Text = "Total Number of FITS Files"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNumFiles
        '
        Me.lblNumFiles.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumFiles.Location = New System.Drawing.Point(608, 129)
        Me.lblNumFiles.Name = "lblNumFiles"
        Me.lblNumFiles.Size = New System.Drawing.Size(60, 20)
        Me.lblNumFiles.TabIndex = 68
        Me.lblNumFiles.Text = "N/A"
        Me.lblNumFiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbImageFolder
        '
        Me.gbImageFolder.Controls.Add(Me.cmdBrowseDir)
        Me.gbImageFolder.Controls.Add(Me.lblImageDirectory)
        Me.gbImageFolder.ForeColor = System.Drawing.Color.Blue
        Me.gbImageFolder.Location = New System.Drawing.Point(12, 74)
        Me.gbImageFolder.Name = "gbImageFolder"
        Me.gbImageFolder.Size = New System.Drawing.Size(659, 50)
        Me.gbImageFolder.TabIndex = 67
        Me.gbImageFolder.TabStop = False
        Me.gbImageFolder.Text = "Image Folder"
        '
        'cmdBrowseDir
        '
        Me.cmdBrowseDir.ForeColor = System.Drawing.Color.Black
        Me.cmdBrowseDir.Location = New System.Drawing.Point(598, 16)
        Me.cmdBrowseDir.Name = "cmdBrowseDir"
        Me.cmdBrowseDir.Size = New System.Drawing.Size(51, 23)
        Me.cmdBrowseDir.TabIndex = 48
        Me.cmdBrowseDir.Text = "Browse"
        Me.cmdBrowseDir.UseVisualStyleBackColor = True
        '
        'lblImageDirectory
        '
        Me.lblImageDirectory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblImageDirectory.ForeColor = System.Drawing.Color.Maroon
        Me.lblImageDirectory.Location = New System.Drawing.Point(12, 19)
        Me.lblImageDirectory.Name = "lblImageDirectory"
        Me.lblImageDirectory.Size = New System.Drawing.Size(580, 20)
        Me.lblImageDirectory.TabIndex = 47
        Me.lblImageDirectory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdRefIm)
        Me.GroupBox1.Controls.Add(Me.lblRefIm)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(12, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(659, 60)
        Me.GroupBox1.TabIndex = 80
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dark Frame"
        '
        'cmdRefIm
        '
        Me.cmdRefIm.ForeColor = System.Drawing.Color.Black
        Me.cmdRefIm.Location = New System.Drawing.Point(598, 21)
        Me.cmdRefIm.Name = "cmdRefIm"
        Me.cmdRefIm.Size = New System.Drawing.Size(51, 23)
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
        Me.lblRefIm.Size = New System.Drawing.Size(576, 20)
        Me.lblRefIm.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtSuffix)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(24, 159)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(110, 51)
        Me.GroupBox4.TabIndex = 81
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Add Suffix"
        '
        'txtSuffix
        '
        Me.txtSuffix.Location = New System.Drawing.Point(15, 19)
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(78, 20)
        Me.txtSuffix.TabIndex = 0
        Me.txtSuffix.Text = "_D"
        '
        'fDarkSubtractFolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(686, 285)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.rbOnlySubfolders)
        Me.Controls.Add(Me.rbOnlyInFolder)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblNumFiles)
        Me.Controls.Add(Me.gbImageFolder)
        Me.Name = "fDarkSubtractFolder"
        Me.Text = "fDarkSubtractFolder"
        Me.gbImageFolder.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbOnlySubfolders As System.Windows.Forms.RadioButton
    Friend WithEvents rbOnlyInFolder As System.Windows.Forms.RadioButton
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblNumFiles As System.Windows.Forms.Label
    Friend WithEvents gbImageFolder As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrowseDir As System.Windows.Forms.Button
    Friend WithEvents lblImageDirectory As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRefIm As System.Windows.Forms.Button
    Friend WithEvents lblRefIm As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSuffix As System.Windows.Forms.TextBox
End Class
