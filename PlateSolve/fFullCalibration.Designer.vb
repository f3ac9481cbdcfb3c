<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fFullCalibration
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdBrowseFlatsDarks = New System.Windows.Forms.Button()
        Me.lblCalFolder = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdBrwsImageFolder = New System.Windows.Forms.Button()
        Me.lblImageFolder = New System.Windows.Forms.Label()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.lblStatus1 = New System.Windows.Forms.Label()
        Me.lblStatus2 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtThreshold = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblstatus3 = New System.Windows.Forms.Label()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdBrowseFlatsDarks)
        Me.GroupBox2.Controls.Add(Me.lblCalFolder)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(512, 47)
        Me.GroupBox2.TabIndex = 71
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Folder Containing Flats and Darks"
        '
        'cmdBrowseFlatsDarks
        '
        Me.cmdBrowseFlatsDarks.ForeColor = System.Drawing.Color.Black
        Me.cmdBrowseFlatsDarks.Location = New System.Drawing.Point(456, 16)
        Me.cmdBrowseFlatsDarks.Name = "cmdBrowseFlatsDarks"
        Me.cmdBrowseFlatsDarks.Size = New System.Drawing.Size(50, 23)
        Me.cmdBrowseFlatsDarks.TabIndex = 5
        Me.cmdBrowseFlatsDarks.Text = "Browse"
        Me.cmdBrowseFlatsDarks.UseVisualStyleBackColor = True
        '
        'lblCalFolder
        '
        Me.lblCalFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCalFolder.ForeColor = System.Drawing.Color.Maroon
        Me.lblCalFolder.Location = New System.Drawing.Point(6, 16)
        Me.lblCalFolder.Name = "lblCalFolder"
        Me.lblCalFolder.Size = New System.Drawing.Size(444, 23)
        Me.lblCalFolder.TabIndex = 3
        Me.lblCalFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdBrwsImageFolder)
        Me.GroupBox1.Controls.Add(Me.lblImageFolder)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(12, 65)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(512, 47)
        Me.GroupBox1.TabIndex = 72
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Folder Containing Images to be Calibrated"
        '
        'cmdBrwsImageFolder
        '
        Me.cmdBrwsImageFolder.ForeColor = System.Drawing.Color.Black
        Me.cmdBrwsImageFolder.Location = New System.Drawing.Point(456, 16)
        Me.cmdBrwsImageFolder.Name = "cmdBrwsImageFolder"
        Me.cmdBrwsImageFolder.Size = New System.Drawing.Size(50, 23)
        Me.cmdBrwsImageFolder.TabIndex = 5
        Me.cmdBrwsImageFolder.Text = "Browse"
        Me.cmdBrwsImageFolder.UseVisualStyleBackColor = True
        '
        'lblImageFolder
        '
        Me.lblImageFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblImageFolder.ForeColor = System.Drawing.Color.Maroon
        Me.lblImageFolder.Location = New System.Drawing.Point(6, 16)
        Me.lblImageFolder.Name = "lblImageFolder"
        Me.lblImageFolder.Size = New System.Drawing.Size(444, 23)
        Me.lblImageFolder.TabIndex = 3
        Me.lblImageFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(459, 146)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(59, 23)
        Me.cmdStart.TabIndex = 73
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'lblStatus1
        '
        Me.lblStatus1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblStatus1.Location = New System.Drawing.Point(12, 146)
        Me.lblStatus1.Name = "lblStatus1"
        Me.lblStatus1.Size = New System.Drawing.Size(316, 23)
        Me.lblStatus1.TabIndex = 74
        Me.lblStatus1.Text = "Ready..."
        Me.lblStatus1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatus2
        '
        Me.lblStatus2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatus2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblStatus2.Location = New System.Drawing.Point(329, 146)
        Me.lblStatus2.Name = "lblStatus2"
        Me.lblStatus2.Size = New System.Drawing.Size(114, 23)
        Me.lblStatus2.TabIndex = 75
        Me.lblStatus2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 201)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(512, 290)
        Me.ListBox1.TabIndex = 76
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(35, 121)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "Clipping Threshold"
        '
        'txtThreshold
        '
        Me.txtThreshold.Location = New System.Drawing.Point(135, 118)
        Me.txtThreshold.Name = "txtThreshold"
        Me.txtThreshold.Size = New System.Drawing.Size(42, 20)
        Me.txtThreshold.TabIndex = 78
        Me.txtThreshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(180, 121)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 79
        Me.Label2.Text = "sigma"
        '
        'lblstatus3
        '
        Me.lblstatus3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblstatus3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblstatus3.Location = New System.Drawing.Point(12, 172)
        Me.lblstatus3.Name = "lblstatus3"
        Me.lblstatus3.Size = New System.Drawing.Size(431, 23)
        Me.lblstatus3.TabIndex = 80
        Me.lblstatus3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdStop
        '
        Me.cmdStop.Enabled = False
        Me.cmdStop.Location = New System.Drawing.Point(459, 174)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(59, 23)
        Me.cmdStop.TabIndex = 81
        Me.cmdStop.Text = "Stop"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'fFullCalibration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(536, 492)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.lblstatus3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtThreshold)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.lblStatus2)
        Me.Controls.Add(Me.lblStatus1)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Name = "fFullCalibration"
        Me.Text = "Perform Full Calibration on a Set of Images"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrowseFlatsDarks As System.Windows.Forms.Button
    Friend WithEvents lblCalFolder As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrwsImageFolder As System.Windows.Forms.Button
    Friend WithEvents lblImageFolder As System.Windows.Forms.Label
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents lblStatus1 As System.Windows.Forms.Label
    Friend WithEvents lblStatus2 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtThreshold As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblstatus3 As System.Windows.Forms.Label
    Friend WithEvents cmdStop As System.Windows.Forms.Button
End Class
