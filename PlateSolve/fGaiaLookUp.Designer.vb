<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fGaiaLookUp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fGaiaLookUp))
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmdOutputFile = New System.Windows.Forms.Button()
        Me.lblOutputFile = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdInputFile = New System.Windows.Forms.Button()
        Me.lblInputFile = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.txtRadius = New System.Windows.Forms.TextBox()
        Me.lblFilterRadius = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtEpoch = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbRadians = New System.Windows.Forms.RadioButton()
        Me.rbDegrees = New System.Windows.Forms.RadioButton()
        Me.rbHH = New System.Windows.Forms.RadioButton()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmdOutputFile)
        Me.GroupBox5.Controls.Add(Me.lblOutputFile)
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(12, 222)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(585, 60)
        Me.GroupBox5.TabIndex = 25
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "CSV Output File"
        '
        'cmdOutputFile
        '
        Me.cmdOutputFile.ForeColor = System.Drawing.Color.Black
        Me.cmdOutputFile.Location = New System.Drawing.Point(518, 22)
        Me.cmdOutputFile.Name = "cmdOutputFile"
        Me.cmdOutputFile.Size = New System.Drawing.Size(56, 23)
        Me.cmdOutputFile.TabIndex = 1
        Me.cmdOutputFile.Text = "Browse..."
        Me.cmdOutputFile.UseVisualStyleBackColor = True
        '
        'lblOutputFile
        '
        Me.lblOutputFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOutputFile.ForeColor = System.Drawing.Color.Black
        Me.lblOutputFile.Location = New System.Drawing.Point(15, 25)
        Me.lblOutputFile.Name = "lblOutputFile"
        Me.lblOutputFile.Size = New System.Drawing.Size(497, 20)
        Me.lblOutputFile.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdInputFile)
        Me.GroupBox1.Controls.Add(Me.lblInputFile)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 155)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(585, 60)
        Me.GroupBox1.TabIndex = 24
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "CSV Input File"
        '
        'cmdInputFile
        '
        Me.cmdInputFile.ForeColor = System.Drawing.Color.Black
        Me.cmdInputFile.Location = New System.Drawing.Point(518, 22)
        Me.cmdInputFile.Name = "cmdInputFile"
        Me.cmdInputFile.Size = New System.Drawing.Size(56, 23)
        Me.cmdInputFile.TabIndex = 1
        Me.cmdInputFile.Text = "Browse..."
        Me.cmdInputFile.UseVisualStyleBackColor = True
        '
        'lblInputFile
        '
        Me.lblInputFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInputFile.ForeColor = System.Drawing.Color.Black
        Me.lblInputFile.Location = New System.Drawing.Point(15, 25)
        Me.lblInputFile.Name = "lblInputFile"
        Me.lblInputFile.Size = New System.Drawing.Size(497, 20)
        Me.lblInputFile.TabIndex = 0
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label30.Location = New System.Drawing.Point(9, 3)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(70, 15)
        Me.Label30.TabIndex = 72
        Me.Label30.Text = "Operation"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.RichTextBox1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.Color.Blue
        Me.RichTextBox1.Location = New System.Drawing.Point(12, 20)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(584, 129)
        Me.RichTextBox1.TabIndex = 71
        Me.RichTextBox1.Text = resources.GetString("RichTextBox1.Text")
        '
        'txtRadius
        '
        Me.txtRadius.Location = New System.Drawing.Point(143, 293)
        Me.txtRadius.Name = "txtRadius"
        Me.txtRadius.Size = New System.Drawing.Size(39, 20)
        Me.txtRadius.TabIndex = 74
        Me.txtRadius.Text = "10"
        Me.txtRadius.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFilterRadius
        '
        Me.lblFilterRadius.AutoSize = True
        Me.lblFilterRadius.ForeColor = System.Drawing.Color.Black
        Me.lblFilterRadius.Location = New System.Drawing.Point(23, 296)
        Me.lblFilterRadius.Name = "lblFilterRadius"
        Me.lblFilterRadius.Size = New System.Drawing.Size(118, 13)
        Me.lblFilterRadius.TabIndex = 73
        Me.lblFilterRadius.Text = "Radius of Search Circle"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(186, 296)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 75
        Me.Label1.Text = "arcseconds"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(377, 296)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "years AD"
        '
        'txtEpoch
        '
        Me.txtEpoch.Location = New System.Drawing.Point(299, 293)
        Me.txtEpoch.Name = "txtEpoch"
        Me.txtEpoch.Size = New System.Drawing.Size(74, 20)
        Me.txtEpoch.TabIndex = 77
        Me.txtEpoch.Text = "2021.6"
        Me.txtEpoch.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(258, 296)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 76
        Me.Label3.Text = "Epoch"
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(517, 346)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(75, 23)
        Me.cmdStart.TabIndex = 79
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.ForeColor = System.Drawing.Color.Green
        Me.lblStatus.Location = New System.Drawing.Point(464, 351)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(47, 13)
        Me.lblStatus.TabIndex = 80
        Me.lblStatus.Text = "Ready..."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbRadians)
        Me.GroupBox2.Controls.Add(Me.rbDegrees)
        Me.GroupBox2.Controls.Add(Me.rbHH)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(13, 323)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(414, 50)
        Me.GroupBox2.TabIndex = 81
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Output File Coordinate Format"
        '
        'rbRadians
        '
        Me.rbRadians.AutoSize = True
        Me.rbRadians.ForeColor = System.Drawing.Color.Black
        Me.rbRadians.Location = New System.Drawing.Point(299, 21)
        Me.rbRadians.Name = "rbRadians"
        Me.rbRadians.Size = New System.Drawing.Size(105, 17)
        Me.rbRadians.TabIndex = 2
        Me.rbRadians.Text = "Decimal Radians"
        Me.rbRadians.UseVisualStyleBackColor = True
        '
        'rbDegrees
        '
        Me.rbDegrees.AutoSize = True
        Me.rbDegrees.ForeColor = System.Drawing.Color.Black
        Me.rbDegrees.Location = New System.Drawing.Point(174, 21)
        Me.rbDegrees.Name = "rbDegrees"
        Me.rbDegrees.Size = New System.Drawing.Size(106, 17)
        Me.rbDegrees.TabIndex = 1
        Me.rbDegrees.Text = "Decimal Degrees"
        Me.rbDegrees.UseVisualStyleBackColor = True
        '
        'rbHH
        '
        Me.rbHH.AutoSize = True
        Me.rbHH.Checked = True
        Me.rbHH.ForeColor = System.Drawing.Color.Black
        Me.rbHH.Location = New System.Drawing.Point(15, 21)
        Me.rbHH.Name = "rbHH"
        Me.rbHH.Size = New System.Drawing.Size(150, 17)
        Me.rbHH.TabIndex = 0
        Me.rbHH.TabStop = True
        Me.rbHH.Text = "HH MM SS +/-DD MM SS"
        Me.rbHH.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 382)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(585, 290)
        Me.ListBox1.TabIndex = 82
        '
        'fGaiaLookUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(604, 684)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtEpoch)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRadius)
        Me.Controls.Add(Me.lblFilterRadius)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "fGaiaLookUp"
        Me.Text = "Gaia DR2 UD-19 Catalog Lookup"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOutputFile As System.Windows.Forms.Button
    Friend WithEvents lblOutputFile As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdInputFile As System.Windows.Forms.Button
    Friend WithEvents lblInputFile As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents txtRadius As System.Windows.Forms.TextBox
    Friend WithEvents lblFilterRadius As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtEpoch As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbRadians As System.Windows.Forms.RadioButton
    Friend WithEvents rbDegrees As System.Windows.Forms.RadioButton
    Friend WithEvents rbHH As System.Windows.Forms.RadioButton
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox

End Class
