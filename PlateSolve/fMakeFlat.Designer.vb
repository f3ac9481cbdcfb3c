<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMakeFlat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMakeFlat))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdDark = New System.Windows.Forms.Button()
        Me.lblDark = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdBias = New System.Windows.Forms.Button()
        Me.lblBias = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNumFlats = New System.Windows.Forms.Label()
        Me.cmdFlats = New System.Windows.Forms.Button()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.txtClip = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkNormalize = New System.Windows.Forms.CheckBox()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdDark)
        Me.GroupBox1.Controls.Add(Me.lblDark)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(15, 29)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Size = New System.Drawing.Size(1479, 115)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Master Dark"
        '
        'cmdDark
        '
        Me.cmdDark.ForeColor = System.Drawing.Color.Black
        Me.cmdDark.Location = New System.Drawing.Point(1326, 48)
        Me.cmdDark.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdDark.Name = "cmdDark"
        Me.cmdDark.Size = New System.Drawing.Size(132, 44)
        Me.cmdDark.TabIndex = 1
        Me.cmdDark.Text = "Browse..."
        Me.cmdDark.UseVisualStyleBackColor = True
        '
        'lblDark
        '
        Me.lblDark.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDark.ForeColor = System.Drawing.Color.Black
        Me.lblDark.Location = New System.Drawing.Point(30, 48)
        Me.lblDark.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblDark.Name = "lblDark"
        Me.lblDark.Size = New System.Drawing.Size(1284, 38)
        Me.lblDark.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdBias)
        Me.GroupBox2.Controls.Add(Me.lblBias)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(15, 156)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Size = New System.Drawing.Size(1479, 115)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Master Bias"
        '
        'cmdBias
        '
        Me.cmdBias.ForeColor = System.Drawing.Color.Black
        Me.cmdBias.Location = New System.Drawing.Point(1326, 42)
        Me.cmdBias.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdBias.Name = "cmdBias"
        Me.cmdBias.Size = New System.Drawing.Size(132, 44)
        Me.cmdBias.TabIndex = 1
        Me.cmdBias.Text = "Browse..."
        Me.cmdBias.UseVisualStyleBackColor = True
        '
        'lblBias
        '
        Me.lblBias.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBias.ForeColor = System.Drawing.Color.Black
        Me.lblBias.Location = New System.Drawing.Point(30, 48)
        Me.lblBias.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblBias.Name = "lblBias"
        Me.lblBias.Size = New System.Drawing.Size(1284, 38)
        Me.lblBias.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.lblNumFlats)
        Me.GroupBox3.Controls.Add(Me.cmdFlats)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(15, 283)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox3.Size = New System.Drawing.Size(596, 115)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Flats to be Combined"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(359, 55)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 25)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "images selected"
        '
        'lblNumFlats
        '
        Me.lblNumFlats.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumFlats.ForeColor = System.Drawing.Color.Black
        Me.lblNumFlats.Location = New System.Drawing.Point(267, 47)
        Me.lblNumFlats.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblNumFlats.Name = "lblNumFlats"
        Me.lblNumFlats.Size = New System.Drawing.Size(82, 38)
        Me.lblNumFlats.TabIndex = 7
        Me.lblNumFlats.Text = "0"
        Me.lblNumFlats.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdFlats
        '
        Me.cmdFlats.ForeColor = System.Drawing.Color.Black
        Me.cmdFlats.Location = New System.Drawing.Point(30, 45)
        Me.cmdFlats.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdFlats.Name = "cmdFlats"
        Me.cmdFlats.Size = New System.Drawing.Size(195, 44)
        Me.cmdFlats.TabIndex = 1
        Me.cmdFlats.Text = "Select Images"
        Me.cmdFlats.UseVisualStyleBackColor = True
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'txtClip
        '
        Me.txtClip.Location = New System.Drawing.Point(737, 360)
        Me.txtClip.Name = "txtClip"
        Me.txtClip.Size = New System.Drawing.Size(100, 31)
        Me.txtClip.TabIndex = 16
        Me.txtClip.Text = "2"
        Me.txtClip.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(655, 363)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 25)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Clip at"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(846, 363)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 25)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "sigma"
        '
        'chkNormalize
        '
        Me.chkNormalize.AutoSize = True
        Me.chkNormalize.Checked = True
        Me.chkNormalize.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNormalize.Location = New System.Drawing.Point(660, 312)
        Me.chkNormalize.Name = "chkNormalize"
        Me.chkNormalize.Size = New System.Drawing.Size(374, 29)
        Me.chkNormalize.TabIndex = 19
        Me.chkNormalize.Text = "Normalize Flats for Sigma Clipping"
        Me.chkNormalize.UseVisualStyleBackColor = True
        '
        'cmdStart
        '
        Me.cmdStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStart.ForeColor = System.Drawing.Color.Black
        Me.cmdStart.Location = New System.Drawing.Point(1322, 413)
        Me.cmdStart.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(172, 54)
        Me.cmdStart.TabIndex = 20
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.Color.Green
        Me.lblStatus.Location = New System.Drawing.Point(45, 423)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(1254, 38)
        Me.lblStatus.TabIndex = 21
        Me.lblStatus.Text = "Ready..."
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 25
        Me.ListBox1.Location = New System.Drawing.Point(33, 490)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(1461, 729)
        Me.ListBox1.TabIndex = 22
        '
        'fMakeFlat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1531, 1259)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.chkNormalize)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtClip)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fMakeFlat"
        Me.Text = "Make the Master Flat"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDark As System.Windows.Forms.Button
    Friend WithEvents lblDark As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBias As System.Windows.Forms.Button
    Friend WithEvents lblBias As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdFlats As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblNumFlats As System.Windows.Forms.Label
    Friend WithEvents txtClip As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkNormalize As System.Windows.Forms.CheckBox
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
End Class
