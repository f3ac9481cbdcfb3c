<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fElongation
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.rbOnlySubfolders = New System.Windows.Forms.RadioButton()
        Me.rbOnlyInFolder = New System.Windows.Forms.RadioButton()
        Me.lblNumFiles = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblImageDirectory = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmdAnalyze = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblStatus)
        Me.Panel1.Controls.Add(Me.cmdAnalyze)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1386, 344)
        Me.Panel1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdBrowse)
        Me.GroupBox1.Controls.Add(Me.rbOnlySubfolders)
        Me.GroupBox1.Controls.Add(Me.rbOnlyInFolder)
        Me.GroupBox1.Controls.Add(Me.lblNumFiles)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblImageDirectory)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(13, 22)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1352, 169)
        Me.GroupBox1.TabIndex = 52
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Folder Containing PlateSolve CSV Files"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(1222, 46)
        Me.cmdBrowse.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(100, 52)
        Me.cmdBrowse.TabIndex = 71
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'rbOnlySubfolders
        '
        Me.rbOnlySubfolders.AutoSize = True
        Me.rbOnlySubfolders.ForeColor = System.Drawing.Color.Black
        Me.rbOnlySubfolders.Location = New System.Drawing.Point(318, 113)
        Me.rbOnlySubfolders.Margin = New System.Windows.Forms.Padding(4)
        Me.rbOnlySubfolders.Name = "rbOnlySubfolders"
        Me.rbOnlySubfolders.Size = New System.Drawing.Size(305, 29)
        Me.rbOnlySubfolders.TabIndex = 68
        Me.rbOnlySubfolders.Text = "Files in all direct subfolders"
        Me.rbOnlySubfolders.UseVisualStyleBackColor = True
        '
        'rbOnlyInFolder
        '
        Me.rbOnlyInFolder.AutoSize = True
        Me.rbOnlyInFolder.Checked = True
        Me.rbOnlyInFolder.ForeColor = System.Drawing.Color.Black
        Me.rbOnlyInFolder.Location = New System.Drawing.Point(30, 113)
        Me.rbOnlyInFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.rbOnlyInFolder.Name = "rbOnlyInFolder"
        Me.rbOnlyInFolder.Size = New System.Drawing.Size(255, 29)
        Me.rbOnlyInFolder.TabIndex = 67
        Me.rbOnlyInFolder.TabStop = True
        Me.rbOnlyInFolder.Text = "Only files in this folder"
        Me.rbOnlyInFolder.UseVisualStyleBackColor = True
        '
        'lblNumFiles
        '
        Me.lblNumFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumFiles.ForeColor = System.Drawing.Color.Black
        Me.lblNumFiles.Location = New System.Drawing.Point(1212, 110)
        Me.lblNumFiles.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNumFiles.Name = "lblNumFiles"
        Me.lblNumFiles.Size = New System.Drawing.Size(108, 37)
        Me.lblNumFiles.TabIndex = 53
        Me.lblNumFiles.Text = "N/A"
        Me.lblNumFiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(996, 115)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(212, 25)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "Number of CSV Files"
        '
        'lblImageDirectory
        '
        Me.lblImageDirectory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblImageDirectory.ForeColor = System.Drawing.Color.Maroon
        Me.lblImageDirectory.Location = New System.Drawing.Point(28, 52)
        Me.lblImageDirectory.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblImageDirectory.Name = "lblImageDirectory"
        Me.lblImageDirectory.Size = New System.Drawing.Size(1176, 38)
        Me.lblImageDirectory.TabIndex = 51
        Me.lblImageDirectory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 25
        Me.ListBox1.Location = New System.Drawing.Point(0, 344)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(1386, 521)
        Me.ListBox1.TabIndex = 1
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cmdAnalyze
        '
        Me.cmdAnalyze.Location = New System.Drawing.Point(1220, 275)
        Me.cmdAnalyze.Name = "cmdAnalyze"
        Me.cmdAnalyze.Size = New System.Drawing.Size(145, 52)
        Me.cmdAnalyze.TabIndex = 53
        Me.cmdAnalyze.Text = "Analyze"
        Me.cmdAnalyze.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(26, 282)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(1162, 38)
        Me.lblStatus.TabIndex = 55
        Me.lblStatus.Text = "N/A"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fElongation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1386, 865)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "fElongation"
        Me.Text = "Calculate the Elongation Deviation"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents rbOnlySubfolders As System.Windows.Forms.RadioButton
    Friend WithEvents rbOnlyInFolder As System.Windows.Forms.RadioButton
    Friend WithEvents lblNumFiles As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblImageDirectory As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdAnalyze As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
End Class
