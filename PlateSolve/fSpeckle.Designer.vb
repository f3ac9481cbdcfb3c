<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fSpeckle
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fSpeckle))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkHighPass = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRadiusHP = New System.Windows.Forms.TextBox()
        Me.chkGaussian = New System.Windows.Forms.CheckBox()
        Me.chkInterference = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRadius = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdLoadPSFPSD = New System.Windows.Forms.Button()
        Me.lblPSFPSD = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmdLoadDSPSD = New System.Windows.Forms.Button()
        Me.lblDSPSD = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.chkPSD = New System.Windows.Forms.CheckBox()
        Me.lblStatus2 = New System.Windows.Forms.Label()
        Me.cmdKill = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rbCreate = New System.Windows.Forms.RadioButton()
        Me.rbNone = New System.Windows.Forms.RadioButton()
        Me.rbReference = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDeconStrength = New System.Windows.Forms.TextBox()
        Me.chkKeepOnTop = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblPSDDir = New System.Windows.Forms.Label()
        Me.cmdLoad = New System.Windows.Forms.Button()
        Me.cmdReadCSV = New System.Windows.Forms.Button()
        Me.lblCSVFileName = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.cmdLoadNext = New System.Windows.Forms.Button()
        Me.cmdPrevious = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkHighPass)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtRadiusHP)
        Me.GroupBox1.Controls.Add(Me.chkGaussian)
        Me.GroupBox1.Controls.Add(Me.chkInterference)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtRadius)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 123)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(253, 86)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filters"
        '
        'chkHighPass
        '
        Me.chkHighPass.Checked = True
        Me.chkHighPass.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHighPass.ForeColor = System.Drawing.Color.Black
        Me.chkHighPass.Location = New System.Drawing.Point(14, 41)
        Me.chkHighPass.Name = "chkHighPass"
        Me.chkHighPass.Size = New System.Drawing.Size(118, 17)
        Me.chkHighPass.TabIndex = 5
        Me.chkHighPass.Text = "Gaussian Highpass"
        Me.chkHighPass.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(168, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 23)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "pixel radius"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRadiusHP
        '
        Me.txtRadiusHP.Location = New System.Drawing.Point(130, 39)
        Me.txtRadiusHP.Name = "txtRadiusHP"
        Me.txtRadiusHP.Size = New System.Drawing.Size(35, 20)
        Me.txtRadiusHP.TabIndex = 6
        Me.txtRadiusHP.Text = "5"
        Me.txtRadiusHP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkGaussian
        '
        Me.chkGaussian.Checked = True
        Me.chkGaussian.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkGaussian.ForeColor = System.Drawing.Color.Black
        Me.chkGaussian.Location = New System.Drawing.Point(14, 21)
        Me.chkGaussian.Name = "chkGaussian"
        Me.chkGaussian.Size = New System.Drawing.Size(118, 17)
        Me.chkGaussian.TabIndex = 3
        Me.chkGaussian.Text = "Gaussian Lowpass"
        Me.chkGaussian.UseVisualStyleBackColor = True
        '
        'chkInterference
        '
        Me.chkInterference.AutoSize = True
        Me.chkInterference.Checked = True
        Me.chkInterference.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInterference.ForeColor = System.Drawing.Color.Black
        Me.chkInterference.Location = New System.Drawing.Point(14, 61)
        Me.chkInterference.Name = "chkInterference"
        Me.chkInterference.Size = New System.Drawing.Size(83, 17)
        Me.chkInterference.TabIndex = 7
        Me.chkInterference.Text = "Interference"
        Me.chkInterference.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(169, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 23)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "pixel radius"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRadius
        '
        Me.txtRadius.Location = New System.Drawing.Point(130, 18)
        Me.txtRadius.Name = "txtRadius"
        Me.txtRadius.Size = New System.Drawing.Size(35, 20)
        Me.txtRadius.TabIndex = 4
        Me.txtRadius.Text = "50"
        Me.txtRadius.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdLoadPSFPSD)
        Me.GroupBox2.Controls.Add(Me.lblPSFPSD)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(11, 65)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(535, 53)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Reference-Star FITS Cube or PSD File"
        '
        'cmdLoadPSFPSD
        '
        Me.cmdLoadPSFPSD.ForeColor = System.Drawing.Color.Black
        Me.cmdLoadPSFPSD.Location = New System.Drawing.Point(459, 17)
        Me.cmdLoadPSFPSD.Name = "cmdLoadPSFPSD"
        Me.cmdLoadPSFPSD.Size = New System.Drawing.Size(65, 23)
        Me.cmdLoadPSFPSD.TabIndex = 2
        Me.cmdLoadPSFPSD.Text = "Browse..."
        Me.cmdLoadPSFPSD.UseVisualStyleBackColor = True
        '
        'lblPSFPSD
        '
        Me.lblPSFPSD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPSFPSD.ForeColor = System.Drawing.Color.Black
        Me.lblPSFPSD.Location = New System.Drawing.Point(6, 21)
        Me.lblPSFPSD.Name = "lblPSFPSD"
        Me.lblPSFPSD.Size = New System.Drawing.Size(447, 18)
        Me.lblPSFPSD.TabIndex = 12
        Me.lblPSFPSD.Text = "N/A"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmdLoadDSPSD)
        Me.GroupBox3.Controls.Add(Me.lblDSPSD)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(11, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(535, 53)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Double-Star FITS Cube or PSD File"
        '
        'cmdLoadDSPSD
        '
        Me.cmdLoadDSPSD.ForeColor = System.Drawing.Color.Black
        Me.cmdLoadDSPSD.Location = New System.Drawing.Point(459, 16)
        Me.cmdLoadDSPSD.Name = "cmdLoadDSPSD"
        Me.cmdLoadDSPSD.Size = New System.Drawing.Size(65, 23)
        Me.cmdLoadDSPSD.TabIndex = 1
        Me.cmdLoadDSPSD.Text = "Browse..."
        Me.cmdLoadDSPSD.UseVisualStyleBackColor = True
        '
        'lblDSPSD
        '
        Me.lblDSPSD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDSPSD.ForeColor = System.Drawing.Color.Black
        Me.lblDSPSD.Location = New System.Drawing.Point(6, 21)
        Me.lblDSPSD.Name = "lblDSPSD"
        Me.lblDSPSD.Size = New System.Drawing.Size(447, 18)
        Me.lblDSPSD.TabIndex = 12
        Me.lblDSPSD.Text = "N/A"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'chkPSD
        '
        Me.chkPSD.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkPSD.AutoSize = True
        Me.chkPSD.Location = New System.Drawing.Point(270, 215)
        Me.chkPSD.Name = "chkPSD"
        Me.chkPSD.Size = New System.Drawing.Size(76, 23)
        Me.chkPSD.TabIndex = 12
        Me.chkPSD.Text = "Display PSD"
        Me.chkPSD.UseVisualStyleBackColor = True
        '
        'lblStatus2
        '
        Me.lblStatus2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus2.ForeColor = System.Drawing.Color.Black
        Me.lblStatus2.Location = New System.Drawing.Point(11, 217)
        Me.lblStatus2.Name = "lblStatus2"
        Me.lblStatus2.Size = New System.Drawing.Size(253, 18)
        Me.lblStatus2.TabIndex = 16
        Me.lblStatus2.Text = "Ready..."
        '
        'cmdKill
        '
        Me.cmdKill.ForeColor = System.Drawing.Color.Black
        Me.cmdKill.Location = New System.Drawing.Point(352, 215)
        Me.cmdKill.Name = "cmdKill"
        Me.cmdKill.Size = New System.Drawing.Size(75, 23)
        Me.cmdKill.TabIndex = 13
        Me.cmdKill.Text = "Kill Process"
        Me.cmdKill.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtDeconStrength)
        Me.GroupBox4.Controls.Add(Me.rbCreate)
        Me.GroupBox4.Controls.Add(Me.rbNone)
        Me.GroupBox4.Controls.Add(Me.rbReference)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(272, 123)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(274, 86)
        Me.GroupBox4.TabIndex = 21
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Deconvolution"
        '
        'rbCreate
        '
        Me.rbCreate.ForeColor = System.Drawing.Color.Black
        Me.rbCreate.Location = New System.Drawing.Point(6, 54)
        Me.rbCreate.Name = "rbCreate"
        Me.rbCreate.Size = New System.Drawing.Size(163, 24)
        Me.rbCreate.TabIndex = 11
        Me.rbCreate.Text = "Subtract Symmetrized PSF"
        Me.rbCreate.UseVisualStyleBackColor = True
        '
        'rbNone
        '
        Me.rbNone.Checked = True
        Me.rbNone.ForeColor = System.Drawing.Color.Black
        Me.rbNone.Location = New System.Drawing.Point(6, 14)
        Me.rbNone.Name = "rbNone"
        Me.rbNone.Size = New System.Drawing.Size(135, 24)
        Me.rbNone.TabIndex = 8
        Me.rbNone.TabStop = True
        Me.rbNone.Text = "None"
        Me.rbNone.UseVisualStyleBackColor = True
        '
        'rbReference
        '
        Me.rbReference.ForeColor = System.Drawing.Color.Black
        Me.rbReference.Location = New System.Drawing.Point(6, 34)
        Me.rbReference.Name = "rbReference"
        Me.rbReference.Size = New System.Drawing.Size(111, 24)
        Me.rbReference.TabIndex = 9
        Me.rbReference.Text = "Use Reference at"
        Me.rbReference.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(159, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 23)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "percent"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDeconStrength
        '
        Me.txtDeconStrength.Location = New System.Drawing.Point(116, 36)
        Me.txtDeconStrength.Name = "txtDeconStrength"
        Me.txtDeconStrength.Size = New System.Drawing.Size(40, 20)
        Me.txtDeconStrength.TabIndex = 10
        Me.txtDeconStrength.Text = "100"
        Me.txtDeconStrength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkKeepOnTop
        '
        Me.chkKeepOnTop.AutoSize = True
        Me.chkKeepOnTop.Location = New System.Drawing.Point(476, 219)
        Me.chkKeepOnTop.Name = "chkKeepOnTop"
        Me.chkKeepOnTop.Size = New System.Drawing.Size(68, 17)
        Me.chkKeepOnTop.TabIndex = 14
        Me.chkKeepOnTop.Text = "TopMost"
        Me.chkKeepOnTop.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.lblPSDDir)
        Me.GroupBox5.Controls.Add(Me.cmdLoad)
        Me.GroupBox5.Controls.Add(Me.cmdReadCSV)
        Me.GroupBox5.Controls.Add(Me.lblCSVFileName)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Green
        Me.GroupBox5.Location = New System.Drawing.Point(11, 244)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(535, 75)
        Me.GroupBox5.TabIndex = 23
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Semi-Automatic Reduction"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 23)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "PSD Dir"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(6, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 23)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "CSV File"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPSDDir
        '
        Me.lblPSDDir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPSDDir.ForeColor = System.Drawing.Color.Black
        Me.lblPSDDir.Location = New System.Drawing.Point(63, 46)
        Me.lblPSDDir.Name = "lblPSDDir"
        Me.lblPSDDir.Size = New System.Drawing.Size(390, 18)
        Me.lblPSDDir.TabIndex = 27
        Me.lblPSDDir.Text = "N/A"
        '
        'cmdLoad
        '
        Me.cmdLoad.Enabled = False
        Me.cmdLoad.ForeColor = System.Drawing.Color.Black
        Me.cmdLoad.Location = New System.Drawing.Point(459, 44)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(65, 23)
        Me.cmdLoad.TabIndex = 16
        Me.cmdLoad.Text = "Browse..."
        Me.cmdLoad.UseVisualStyleBackColor = True
        '
        'cmdReadCSV
        '
        Me.cmdReadCSV.ForeColor = System.Drawing.Color.Black
        Me.cmdReadCSV.Location = New System.Drawing.Point(459, 18)
        Me.cmdReadCSV.Name = "cmdReadCSV"
        Me.cmdReadCSV.Size = New System.Drawing.Size(65, 23)
        Me.cmdReadCSV.TabIndex = 15
        Me.cmdReadCSV.Text = "Browse..."
        Me.cmdReadCSV.UseVisualStyleBackColor = True
        '
        'lblCSVFileName
        '
        Me.lblCSVFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCSVFileName.ForeColor = System.Drawing.Color.Black
        Me.lblCSVFileName.Location = New System.Drawing.Point(63, 21)
        Me.lblCSVFileName.Name = "lblCSVFileName"
        Me.lblCSVFileName.Size = New System.Drawing.Size(390, 18)
        Me.lblCSVFileName.TabIndex = 12
        Me.lblCSVFileName.Text = "N/A"
        '
        'ComboBox1
        '
        Me.ComboBox1.Enabled = False
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(42, 326)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(467, 21)
        Me.ComboBox1.TabIndex = 24
        '
        'cmdLoadNext
        '
        Me.cmdLoadNext.Enabled = False
        Me.cmdLoadNext.ForeColor = System.Drawing.Color.Black
        Me.cmdLoadNext.Location = New System.Drawing.Point(515, 324)
        Me.cmdLoadNext.Name = "cmdLoadNext"
        Me.cmdLoadNext.Size = New System.Drawing.Size(29, 23)
        Me.cmdLoadNext.TabIndex = 18
        Me.cmdLoadNext.Text = ">>"
        Me.cmdLoadNext.UseVisualStyleBackColor = True
        '
        'cmdPrevious
        '
        Me.cmdPrevious.Enabled = False
        Me.cmdPrevious.ForeColor = System.Drawing.Color.Black
        Me.cmdPrevious.Location = New System.Drawing.Point(9, 324)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.Size = New System.Drawing.Size(27, 23)
        Me.cmdPrevious.TabIndex = 17
        Me.cmdPrevious.Text = "<<"
        Me.cmdPrevious.UseVisualStyleBackColor = True
        '
        'fSpeckle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(551, 355)
        Me.Controls.Add(Me.cmdPrevious)
        Me.Controls.Add(Me.cmdLoadNext)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.chkKeepOnTop)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.cmdKill)
        Me.Controls.Add(Me.lblStatus2)
        Me.Controls.Add(Me.chkPSD)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fSpeckle"
        Me.Text = "Speckle Reduction"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkInterference As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRadius As System.Windows.Forms.TextBox
    Friend WithEvents chkGaussian As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLoadPSFPSD As System.Windows.Forms.Button
    Friend WithEvents lblPSFPSD As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLoadDSPSD As System.Windows.Forms.Button
    Friend WithEvents lblDSPSD As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents chkPSD As System.Windows.Forms.CheckBox
    Friend WithEvents lblStatus2 As System.Windows.Forms.Label
    Friend WithEvents cmdKill As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDeconStrength As System.Windows.Forms.TextBox
    Friend WithEvents rbCreate As System.Windows.Forms.RadioButton
    Friend WithEvents rbNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbReference As System.Windows.Forms.RadioButton
    Friend WithEvents chkKeepOnTop As System.Windows.Forms.CheckBox
    Friend WithEvents chkHighPass As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRadiusHP As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdReadCSV As System.Windows.Forms.Button
    Friend WithEvents lblCSVFileName As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdLoadNext As System.Windows.Forms.Button
    Friend WithEvents cmdPrevious As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblPSDDir As System.Windows.Forms.Label
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
End Class
