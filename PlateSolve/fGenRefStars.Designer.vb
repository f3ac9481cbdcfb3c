<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fGenRefStars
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fGenRefStars))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.rbProcessOnly = New System.Windows.Forms.RadioButton()
        Me.rbProcessAll = New System.Windows.Forms.RadioButton()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblNumFolders = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMaxFITS = New System.Windows.Forms.TextBox()
        Me.lblNumFits = New System.Windows.Forms.Label()
        Me.lblStatus3 = New System.Windows.Forms.Label()
        Me.lblStatus2 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtEdgeExclude = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSaturation = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtMaxAR = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMinSNR = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(31, 21)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(134, 30)
        Me.Label5.TabIndex = 59
        Me.Label5.Text = "Operation"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.RichTextBox1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox1.Location = New System.Drawing.Point(31, 57)
        Me.RichTextBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(1127, 175)
        Me.RichTextBox1.TabIndex = 58
        Me.RichTextBox1.Text = resources.GetString("RichTextBox1.Text")
        '
        'rbProcessOnly
        '
        Me.rbProcessOnly.AutoSize = True
        Me.rbProcessOnly.Checked = True
        Me.rbProcessOnly.ForeColor = System.Drawing.Color.Black
        Me.rbProcessOnly.Location = New System.Drawing.Point(36, 262)
        Me.rbProcessOnly.Margin = New System.Windows.Forms.Padding(6)
        Me.rbProcessOnly.Name = "rbProcessOnly"
        Me.rbProcessOnly.Size = New System.Drawing.Size(365, 29)
        Me.rbProcessOnly.TabIndex = 62
        Me.rbProcessOnly.TabStop = True
        Me.rbProcessOnly.Text = "Process only images in this folder"
        Me.rbProcessOnly.UseVisualStyleBackColor = True
        '
        'rbProcessAll
        '
        Me.rbProcessAll.AutoSize = True
        Me.rbProcessAll.ForeColor = System.Drawing.Color.Black
        Me.rbProcessAll.Location = New System.Drawing.Point(420, 262)
        Me.rbProcessAll.Margin = New System.Windows.Forms.Padding(6)
        Me.rbProcessAll.Name = "rbProcessAll"
        Me.rbProcessAll.Size = New System.Drawing.Size(371, 29)
        Me.rbProcessAll.TabIndex = 61
        Me.rbProcessAll.Text = "Process only images in subfolders"
        Me.rbProcessAll.UseVisualStyleBackColor = True
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(816, 256)
        Me.cmdBrowse.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(188, 44)
        Me.cmdBrowse.TabIndex = 60
        Me.cmdBrowse.Text = "Select Folder "
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'lblFolder
        '
        Me.lblFolder.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFolder.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblFolder.Location = New System.Drawing.Point(31, 315)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(1127, 41)
        Me.lblFolder.TabIndex = 63
        Me.lblFolder.Text = "N/A"
        Me.lblFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblNumFolders
        '
        Me.lblNumFolders.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumFolders.ForeColor = System.Drawing.Color.Black
        Me.lblNumFolders.Location = New System.Drawing.Point(222, 378)
        Me.lblNumFolders.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblNumFolders.Name = "lblNumFolders"
        Me.lblNumFolders.Size = New System.Drawing.Size(100, 37)
        Me.lblNumFolders.TabIndex = 67
        Me.lblNumFolders.Text = "0"
        Me.lblNumFolders.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(36, 384)
        Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(182, 25)
        Me.Label4.TabIndex = 66
        Me.Label4.Text = "Number of folders"
        '
        'txtMaxFITS
        '
        Me.txtMaxFITS.Location = New System.Drawing.Point(916, 384)
        Me.txtMaxFITS.Margin = New System.Windows.Forms.Padding(6)
        Me.txtMaxFITS.Name = "txtMaxFITS"
        Me.txtMaxFITS.Size = New System.Drawing.Size(88, 31)
        Me.txtMaxFITS.TabIndex = 65
        Me.txtMaxFITS.Text = "0"
        Me.txtMaxFITS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblNumFits
        '
        Me.lblNumFits.AutoSize = True
        Me.lblNumFits.ForeColor = System.Drawing.Color.Black
        Me.lblNumFits.Location = New System.Drawing.Point(394, 388)
        Me.lblNumFits.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblNumFits.Name = "lblNumFits"
        Me.lblNumFits.Size = New System.Drawing.Size(518, 25)
        Me.lblNumFits.TabIndex = 64
        Me.lblNumFits.Text = "Maximum number of image files to process per folder"
        '
        'lblStatus3
        '
        Me.lblStatus3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus3.ForeColor = System.Drawing.Color.Maroon
        Me.lblStatus3.Location = New System.Drawing.Point(15, 827)
        Me.lblStatus3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblStatus3.Name = "lblStatus3"
        Me.lblStatus3.Size = New System.Drawing.Size(322, 44)
        Me.lblStatus3.TabIndex = 72
        Me.lblStatus3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStatus2
        '
        Me.lblStatus2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus2.ForeColor = System.Drawing.Color.Maroon
        Me.lblStatus2.Location = New System.Drawing.Point(337, 827)
        Me.lblStatus2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblStatus2.Name = "lblStatus2"
        Me.lblStatus2.Size = New System.Drawing.Size(330, 44)
        Me.lblStatus2.TabIndex = 71
        Me.lblStatus2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.Maroon
        Me.lblStatus.Location = New System.Drawing.Point(669, 827)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(330, 44)
        Me.lblStatus.TabIndex = 70
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileName
        '
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileName.ForeColor = System.Drawing.Color.Maroon
        Me.lblFileName.Location = New System.Drawing.Point(15, 777)
        Me.lblFileName.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(984, 44)
        Me.lblFileName.TabIndex = 69
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(1032, 827)
        Me.cmdStart.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(126, 44)
        Me.cmdStart.TabIndex = 68
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtMinSNR)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtMaxAR)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtSaturation)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtEdgeExclude)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(15, 436)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1143, 146)
        Me.GroupBox1.TabIndex = 76
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Selection Criteria"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(307, 48)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 25)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "percent"
        '
        'txtEdgeExclude
        '
        Me.txtEdgeExclude.Location = New System.Drawing.Point(208, 45)
        Me.txtEdgeExclude.Margin = New System.Windows.Forms.Padding(6)
        Me.txtEdgeExclude.Name = "txtEdgeExclude"
        Me.txtEdgeExclude.Size = New System.Drawing.Size(88, 31)
        Me.txtEdgeExclude.TabIndex = 77
        Me.txtEdgeExclude.Text = "3"
        Me.txtEdgeExclude.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(58, 48)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(145, 25)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "Edge Exclude"
        '
        'txtSaturation
        '
        Me.txtSaturation.Location = New System.Drawing.Point(553, 91)
        Me.txtSaturation.Margin = New System.Windows.Forms.Padding(6)
        Me.txtSaturation.Name = "txtSaturation"
        Me.txtSaturation.Size = New System.Drawing.Size(88, 31)
        Me.txtSaturation.TabIndex = 80
        Me.txtSaturation.Text = "60000"
        Me.txtSaturation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(438, 91)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 25)
        Me.Label6.TabIndex = 79
        Me.Label6.Text = "Saturation"
        '
        'txtMaxAR
        '
        Me.txtMaxAR.Location = New System.Drawing.Point(208, 88)
        Me.txtMaxAR.Margin = New System.Windows.Forms.Padding(6)
        Me.txtMaxAR.Name = "txtMaxAR"
        Me.txtMaxAR.Size = New System.Drawing.Size(88, 31)
        Me.txtMaxAR.TabIndex = 82
        Me.txtMaxAR.Text = "25"
        Me.txtMaxAR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(22, 88)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(181, 25)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "Max Aspect Ratio"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(302, 91)
        Me.Label7.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 25)
        Me.Label7.TabIndex = 83
        Me.Label7.Text = "percent"
        '
        'txtMinSNR
        '
        Me.txtMinSNR.Location = New System.Drawing.Point(553, 48)
        Me.txtMinSNR.Margin = New System.Windows.Forms.Padding(6)
        Me.txtMinSNR.Name = "txtMinSNR"
        Me.txtMinSNR.Size = New System.Drawing.Size(88, 31)
        Me.txtMinSNR.TabIndex = 85
        Me.txtMinSNR.Text = "10"
        Me.txtMinSNR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(450, 51)
        Me.Label8.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 25)
        Me.Label8.TabIndex = 84
        Me.Label8.Text = "Min SNR"
        '
        'fGenRefStars
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1180, 902)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblStatus3)
        Me.Controls.Add(Me.lblStatus2)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.lblNumFolders)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtMaxFITS)
        Me.Controls.Add(Me.lblNumFits)
        Me.Controls.Add(Me.lblFolder)
        Me.Controls.Add(Me.rbProcessOnly)
        Me.Controls.Add(Me.rbProcessAll)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Name = "fGenRefStars"
        Me.Text = "fGenRefStars"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents rbProcessOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rbProcessAll As System.Windows.Forms.RadioButton
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblNumFolders As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMaxFITS As System.Windows.Forms.TextBox
    Friend WithEvents lblNumFits As System.Windows.Forms.Label
    Friend WithEvents lblStatus3 As System.Windows.Forms.Label
    Friend WithEvents lblStatus2 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMaxAR As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSaturation As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtEdgeExclude As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMinSNR As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
