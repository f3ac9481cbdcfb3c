<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fAnalyzeAllPSCSVFiles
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
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmdAnalyze = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cmdGaiaEDR3CSV = New System.Windows.Forms.Button()
        Me.lblGaiaEDR3CSV = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbSqrtSEMP = New System.Windows.Forms.RadioButton()
        Me.rbNoWeighting = New System.Windows.Forms.RadioButton()
        Me.chkRejectSaturated = New System.Windows.Forms.CheckBox()
        Me.txtMinSNR = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtInclusionCirclePercent = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSatVal = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblNumFolders = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.rbOnlySubfolders = New System.Windows.Forms.RadioButton()
        Me.rbOnlyInFolder = New System.Windows.Forms.RadioButton()
        Me.lblNumFiles = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblImageDirectory = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblStatus)
        Me.Panel1.Controls.Add(Me.cmdAnalyze)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(699, 315)
        Me.Panel1.TabIndex = 89
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.Green
        Me.lblStatus.Location = New System.Drawing.Point(6, 281)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(581, 20)
        Me.lblStatus.TabIndex = 93
        Me.lblStatus.Text = "Ready..."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdAnalyze
        '
        Me.cmdAnalyze.Location = New System.Drawing.Point(612, 280)
        Me.cmdAnalyze.Name = "cmdAnalyze"
        Me.cmdAnalyze.Size = New System.Drawing.Size(75, 23)
        Me.cmdAnalyze.TabIndex = 92
        Me.cmdAnalyze.Text = "Analyze"
        Me.cmdAnalyze.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmdGaiaEDR3CSV)
        Me.GroupBox4.Controls.Add(Me.lblGaiaEDR3CSV)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(11, 214)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(676, 60)
        Me.GroupBox4.TabIndex = 91
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Gaia EDR3 CSV Input File"
        '
        'cmdGaiaEDR3CSV
        '
        Me.cmdGaiaEDR3CSV.ForeColor = System.Drawing.Color.Black
        Me.cmdGaiaEDR3CSV.Location = New System.Drawing.Point(611, 22)
        Me.cmdGaiaEDR3CSV.Name = "cmdGaiaEDR3CSV"
        Me.cmdGaiaEDR3CSV.Size = New System.Drawing.Size(56, 23)
        Me.cmdGaiaEDR3CSV.TabIndex = 1
        Me.cmdGaiaEDR3CSV.Text = "Browse..."
        Me.cmdGaiaEDR3CSV.UseVisualStyleBackColor = True
        '
        'lblGaiaEDR3CSV
        '
        Me.lblGaiaEDR3CSV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGaiaEDR3CSV.ForeColor = System.Drawing.Color.Black
        Me.lblGaiaEDR3CSV.Location = New System.Drawing.Point(15, 25)
        Me.lblGaiaEDR3CSV.Name = "lblGaiaEDR3CSV"
        Me.lblGaiaEDR3CSV.Size = New System.Drawing.Size(587, 20)
        Me.lblGaiaEDR3CSV.TabIndex = 0
        Me.lblGaiaEDR3CSV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.chkRejectSaturated)
        Me.GroupBox2.Controls.Add(Me.txtMinSNR)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtInclusionCirclePercent)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtSatVal)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(11, 104)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(676, 104)
        Me.GroupBox2.TabIndex = 90
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Criteria for Use as a Precision Astrometry PlateSolve Star"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbSqrtSEMP)
        Me.GroupBox3.Controls.Add(Me.rbNoWeighting)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox3.Location = New System.Drawing.Point(468, 29)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(134, 67)
        Me.GroupBox3.TabIndex = 86
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Weighting"
        '
        'rbSqrtSEMP
        '
        Me.rbSqrtSEMP.AutoSize = True
        Me.rbSqrtSEMP.Checked = True
        Me.rbSqrtSEMP.ForeColor = System.Drawing.Color.Black
        Me.rbSqrtSEMP.Location = New System.Drawing.Point(25, 40)
        Me.rbSqrtSEMP.Name = "rbSqrtSEMP"
        Me.rbSqrtSEMP.Size = New System.Drawing.Size(101, 17)
        Me.rbSqrtSEMP.TabIndex = 1
        Me.rbSqrtSEMP.TabStop = True
        Me.rbSqrtSEMP.Text = "1 / sqrt( SEMP )"
        Me.rbSqrtSEMP.UseVisualStyleBackColor = True
        '
        'rbNoWeighting
        '
        Me.rbNoWeighting.AutoSize = True
        Me.rbNoWeighting.ForeColor = System.Drawing.Color.Black
        Me.rbNoWeighting.Location = New System.Drawing.Point(25, 19)
        Me.rbNoWeighting.Name = "rbNoWeighting"
        Me.rbNoWeighting.Size = New System.Drawing.Size(51, 17)
        Me.rbNoWeighting.TabIndex = 0
        Me.rbNoWeighting.Text = "None"
        Me.rbNoWeighting.UseVisualStyleBackColor = True
        '
        'chkRejectSaturated
        '
        Me.chkRejectSaturated.AutoSize = True
        Me.chkRejectSaturated.Checked = True
        Me.chkRejectSaturated.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRejectSaturated.ForeColor = System.Drawing.Color.Black
        Me.chkRejectSaturated.Location = New System.Drawing.Point(256, 32)
        Me.chkRejectSaturated.Name = "chkRejectSaturated"
        Me.chkRejectSaturated.Size = New System.Drawing.Size(133, 17)
        Me.chkRejectSaturated.TabIndex = 80
        Me.chkRejectSaturated.Text = "Reject Saturated Stars"
        Me.chkRejectSaturated.UseVisualStyleBackColor = True
        '
        'txtMinSNR
        '
        Me.txtMinSNR.Location = New System.Drawing.Point(140, 76)
        Me.txtMinSNR.Margin = New System.Windows.Forms.Padding(2)
        Me.txtMinSNR.Name = "txtMinSNR"
        Me.txtMinSNR.Size = New System.Drawing.Size(52, 20)
        Me.txtMinSNR.TabIndex = 79
        Me.txtMinSNR.Text = "40"
        Me.txtMinSNR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(60, 79)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(74, 13)
        Me.Label9.TabIndex = 78
        Me.Label9.Text = "Minimum SNR"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(196, 57)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 13)
        Me.Label6.TabIndex = 77
        Me.Label6.Text = "percent of inscribed circle"
        '
        'txtInclusionCirclePercent
        '
        Me.txtInclusionCirclePercent.Location = New System.Drawing.Point(140, 53)
        Me.txtInclusionCirclePercent.Margin = New System.Windows.Forms.Padding(2)
        Me.txtInclusionCirclePercent.Name = "txtInclusionCirclePercent"
        Me.txtInclusionCirclePercent.Size = New System.Drawing.Size(52, 20)
        Me.txtInclusionCirclePercent.TabIndex = 76
        Me.txtInclusionCirclePercent.Text = "94"
        Me.txtInclusionCirclePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(14, 57)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(123, 13)
        Me.Label7.TabIndex = 75
        Me.Label7.Text = "Inclusion Circle Diameter"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(196, 33)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 74
        Me.Label5.Text = "ADUs"
        '
        'txtSatVal
        '
        Me.txtSatVal.Location = New System.Drawing.Point(140, 29)
        Me.txtSatVal.Margin = New System.Windows.Forms.Padding(2)
        Me.txtSatVal.Name = "txtSatVal"
        Me.txtSatVal.Size = New System.Drawing.Size(52, 20)
        Me.txtSatVal.TabIndex = 73
        Me.txtSatVal.Text = "60000"
        Me.txtSatVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(82, 32)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 72
        Me.Label4.Text = "Saturation"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblNumFolders)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmdBrowse)
        Me.GroupBox1.Controls.Add(Me.rbOnlySubfolders)
        Me.GroupBox1.Controls.Add(Me.rbOnlyInFolder)
        Me.GroupBox1.Controls.Add(Me.lblNumFiles)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblImageDirectory)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(11, 11)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(676, 88)
        Me.GroupBox1.TabIndex = 89
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Folder Containing PlateSolve CSV Files"
        '
        'lblNumFolders
        '
        Me.lblNumFolders.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumFolders.ForeColor = System.Drawing.Color.Black
        Me.lblNumFolders.Location = New System.Drawing.Point(424, 57)
        Me.lblNumFolders.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNumFolders.Name = "lblNumFolders"
        Me.lblNumFolders.Size = New System.Drawing.Size(42, 20)
        Me.lblNumFolders.TabIndex = 73
        Me.lblNumFolders.Text = "N/A"
        Me.lblNumFolders.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(327, 61)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 72
        Me.Label3.Text = "Number of Folders"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(611, 24)
        Me.cmdBrowse.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(50, 27)
        Me.cmdBrowse.TabIndex = 71
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'rbOnlySubfolders
        '
        Me.rbOnlySubfolders.AutoSize = True
        Me.rbOnlySubfolders.ForeColor = System.Drawing.Color.Black
        Me.rbOnlySubfolders.Location = New System.Drawing.Point(159, 59)
        Me.rbOnlySubfolders.Margin = New System.Windows.Forms.Padding(2)
        Me.rbOnlySubfolders.Name = "rbOnlySubfolders"
        Me.rbOnlySubfolders.Size = New System.Drawing.Size(150, 17)
        Me.rbOnlySubfolders.TabIndex = 68
        Me.rbOnlySubfolders.Text = "Files in all direct subfolders"
        Me.rbOnlySubfolders.UseVisualStyleBackColor = True
        '
        'rbOnlyInFolder
        '
        Me.rbOnlyInFolder.AutoSize = True
        Me.rbOnlyInFolder.Checked = True
        Me.rbOnlyInFolder.ForeColor = System.Drawing.Color.Black
        Me.rbOnlyInFolder.Location = New System.Drawing.Point(15, 59)
        Me.rbOnlyInFolder.Margin = New System.Windows.Forms.Padding(2)
        Me.rbOnlyInFolder.Name = "rbOnlyInFolder"
        Me.rbOnlyInFolder.Size = New System.Drawing.Size(126, 17)
        Me.rbOnlyInFolder.TabIndex = 67
        Me.rbOnlyInFolder.TabStop = True
        Me.rbOnlyInFolder.Text = "Only files in this folder"
        Me.rbOnlyInFolder.UseVisualStyleBackColor = True
        '
        'lblNumFiles
        '
        Me.lblNumFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumFiles.ForeColor = System.Drawing.Color.Black
        Me.lblNumFiles.Location = New System.Drawing.Point(606, 57)
        Me.lblNumFiles.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNumFiles.Name = "lblNumFiles"
        Me.lblNumFiles.Size = New System.Drawing.Size(55, 20)
        Me.lblNumFiles.TabIndex = 53
        Me.lblNumFiles.Text = "N/A"
        Me.lblNumFiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(498, 60)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 13)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "Number of CSV Files"
        '
        'lblImageDirectory
        '
        Me.lblImageDirectory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblImageDirectory.ForeColor = System.Drawing.Color.Maroon
        Me.lblImageDirectory.Location = New System.Drawing.Point(14, 27)
        Me.lblImageDirectory.Name = "lblImageDirectory"
        Me.lblImageDirectory.Size = New System.Drawing.Size(588, 20)
        Me.lblImageDirectory.TabIndex = 51
        Me.lblImageDirectory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(0, 315)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(699, 403)
        Me.ListBox1.TabIndex = 90
        '
        'fAnalyzeAllPSCSVFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(699, 718)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "fAnalyzeAllPSCSVFiles"
        Me.Text = "Analyze Platesolve CSV Files to Make Observations"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdAnalyze As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdGaiaEDR3CSV As System.Windows.Forms.Button
    Friend WithEvents lblGaiaEDR3CSV As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSqrtSEMP As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoWeighting As System.Windows.Forms.RadioButton
    Friend WithEvents chkRejectSaturated As System.Windows.Forms.CheckBox
    Friend WithEvents txtMinSNR As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtInclusionCirclePercent As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSatVal As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNumFolders As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents rbOnlySubfolders As System.Windows.Forms.RadioButton
    Friend WithEvents rbOnlyInFolder As System.Windows.Forms.RadioButton
    Friend WithEvents lblNumFiles As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblImageDirectory As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
End Class
