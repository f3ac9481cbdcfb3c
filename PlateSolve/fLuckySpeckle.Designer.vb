<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fLuckySpeckle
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
        Me.cmdSelectImages = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.gbLucky = New System.Windows.Forms.GroupBox()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rbSelectHigh = New System.Windows.Forms.RadioButton()
        Me.rbSelectLow = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtHigh2 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtHigh1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtLow2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLow1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBestPercent = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.gbFilters = New System.Windows.Forms.GroupBox()
        Me.chkAutoEqualize = New System.Windows.Forms.CheckBox()
        Me.cmdDisplay = New System.Windows.Forms.Button()
        Me.chkHighPass = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtRadiusHP = New System.Windows.Forms.TextBox()
        Me.chkGaussian = New System.Windows.Forms.CheckBox()
        Me.chkInterference = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtRadius = New System.Windows.Forms.TextBox()
        Me.gbDisplay = New System.Windows.Forms.GroupBox()
        Me.rbAutocorrelation = New System.Windows.Forms.RadioButton()
        Me.rbPSD = New System.Windows.Forms.RadioButton()
        Me.txtMaxImages = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblFilename = New System.Windows.Forms.Label()
        Me.gbLucky.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbFilters.SuspendLayout()
        Me.gbDisplay.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdSelectImages
        '
        Me.cmdSelectImages.ForeColor = System.Drawing.Color.Black
        Me.cmdSelectImages.Location = New System.Drawing.Point(12, 9)
        Me.cmdSelectImages.Name = "cmdSelectImages"
        Me.cmdSelectImages.Size = New System.Drawing.Size(126, 23)
        Me.cmdSelectImages.TabIndex = 36
        Me.cmdSelectImages.Text = "Select FITS Cube"
        Me.cmdSelectImages.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.ForeColor = System.Drawing.Color.Green
        Me.lblStatus.Location = New System.Drawing.Point(12, 420)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(47, 13)
        Me.lblStatus.TabIndex = 37
        Me.lblStatus.Text = "Ready..."
        '
        'gbLucky
        '
        Me.gbLucky.Controls.Add(Me.cmdProcess)
        Me.gbLucky.Controls.Add(Me.GroupBox4)
        Me.gbLucky.Controls.Add(Me.GroupBox3)
        Me.gbLucky.Controls.Add(Me.GroupBox2)
        Me.gbLucky.Controls.Add(Me.Label4)
        Me.gbLucky.Controls.Add(Me.txtBestPercent)
        Me.gbLucky.Controls.Add(Me.Label3)
        Me.gbLucky.Enabled = False
        Me.gbLucky.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.gbLucky.Location = New System.Drawing.Point(12, 70)
        Me.gbLucky.Name = "gbLucky"
        Me.gbLucky.Size = New System.Drawing.Size(311, 180)
        Me.gbLucky.TabIndex = 38
        Me.gbLucky.TabStop = False
        Me.gbLucky.Text = "Lucky Selection Parameters"
        '
        'cmdProcess
        '
        Me.cmdProcess.ForeColor = System.Drawing.Color.Black
        Me.cmdProcess.Location = New System.Drawing.Point(228, 147)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.Size = New System.Drawing.Size(69, 23)
        Me.cmdProcess.TabIndex = 46
        Me.cmdProcess.Text = "Process"
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rbSelectHigh)
        Me.GroupBox4.Controls.Add(Me.rbSelectLow)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox4.Location = New System.Drawing.Point(9, 99)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(288, 42)
        Me.GroupBox4.TabIndex = 45
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Select Best Images Based On Ratio of..."
        '
        'rbSelectHigh
        '
        Me.rbSelectHigh.AutoSize = True
        Me.rbSelectHigh.Checked = True
        Me.rbSelectHigh.ForeColor = System.Drawing.Color.Black
        Me.rbSelectHigh.Location = New System.Drawing.Point(111, 19)
        Me.rbSelectHigh.Name = "rbSelectHigh"
        Me.rbSelectHigh.Size = New System.Drawing.Size(72, 17)
        Me.rbSelectHigh.TabIndex = 46
        Me.rbSelectHigh.TabStop = True
        Me.rbSelectHigh.Text = "High/Low"
        Me.rbSelectHigh.UseVisualStyleBackColor = True
        '
        'rbSelectLow
        '
        Me.rbSelectLow.AutoSize = True
        Me.rbSelectLow.ForeColor = System.Drawing.Color.Black
        Me.rbSelectLow.Location = New System.Drawing.Point(20, 19)
        Me.rbSelectLow.Name = "rbSelectLow"
        Me.rbSelectLow.Size = New System.Drawing.Size(72, 17)
        Me.rbSelectLow.TabIndex = 45
        Me.rbSelectLow.Text = "Low/High"
        Me.rbSelectLow.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtHigh2)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.txtHigh1)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox3.Location = New System.Drawing.Point(155, 19)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(142, 74)
        Me.GroupBox3.TabIndex = 43
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "High Frequency Region"
        '
        'txtHigh2
        '
        Me.txtHigh2.Location = New System.Drawing.Point(73, 45)
        Me.txtHigh2.Name = "txtHigh2"
        Me.txtHigh2.Size = New System.Drawing.Size(47, 20)
        Me.txtHigh2.TabIndex = 49
        Me.txtHigh2.Text = "20"
        Me.txtHigh2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(18, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Radius 2"
        '
        'txtHigh1
        '
        Me.txtHigh1.Location = New System.Drawing.Point(73, 22)
        Me.txtHigh1.Name = "txtHigh1"
        Me.txtHigh1.Size = New System.Drawing.Size(47, 20)
        Me.txtHigh1.TabIndex = 47
        Me.txtHigh1.Text = "10"
        Me.txtHigh1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(18, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Radius 1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtLow2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.txtLow1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(143, 74)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Low Frequency Region"
        '
        'txtLow2
        '
        Me.txtLow2.Location = New System.Drawing.Point(73, 43)
        Me.txtLow2.Name = "txtLow2"
        Me.txtLow2.Size = New System.Drawing.Size(47, 20)
        Me.txtLow2.TabIndex = 45
        Me.txtLow2.Text = "9"
        Me.txtLow2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(18, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Radius 2"
        '
        'txtLow1
        '
        Me.txtLow1.Location = New System.Drawing.Point(73, 20)
        Me.txtLow1.Name = "txtLow1"
        Me.txtLow1.Size = New System.Drawing.Size(47, 20)
        Me.txtLow1.TabIndex = 43
        Me.txtLow1.Text = "1"
        Me.txtLow1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(18, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 42
        Me.Label2.Text = "Radius 1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(104, 150)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "percent"
        '
        'txtBestPercent
        '
        Me.txtBestPercent.Location = New System.Drawing.Point(54, 147)
        Me.txtBestPercent.Name = "txtBestPercent"
        Me.txtBestPercent.Size = New System.Drawing.Size(47, 20)
        Me.txtBestPercent.TabIndex = 37
        Me.txtBestPercent.Text = "25"
        Me.txtBestPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(1, 150)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Use Best"
        '
        'gbFilters
        '
        Me.gbFilters.Controls.Add(Me.chkAutoEqualize)
        Me.gbFilters.Controls.Add(Me.cmdDisplay)
        Me.gbFilters.Controls.Add(Me.chkHighPass)
        Me.gbFilters.Controls.Add(Me.Label7)
        Me.gbFilters.Controls.Add(Me.txtRadiusHP)
        Me.gbFilters.Controls.Add(Me.chkGaussian)
        Me.gbFilters.Controls.Add(Me.chkInterference)
        Me.gbFilters.Controls.Add(Me.Label8)
        Me.gbFilters.Controls.Add(Me.txtRadius)
        Me.gbFilters.Enabled = False
        Me.gbFilters.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.gbFilters.Location = New System.Drawing.Point(12, 256)
        Me.gbFilters.Name = "gbFilters"
        Me.gbFilters.Size = New System.Drawing.Size(253, 109)
        Me.gbFilters.TabIndex = 40
        Me.gbFilters.TabStop = False
        Me.gbFilters.Text = "Filters"
        '
        'chkAutoEqualize
        '
        Me.chkAutoEqualize.ForeColor = System.Drawing.Color.Black
        Me.chkAutoEqualize.Location = New System.Drawing.Point(14, 98)
        Me.chkAutoEqualize.Name = "chkAutoEqualize"
        Me.chkAutoEqualize.Size = New System.Drawing.Size(118, 17)
        Me.chkAutoEqualize.TabIndex = 14
        Me.chkAutoEqualize.Text = "Auto Equalize"
        Me.chkAutoEqualize.UseVisualStyleBackColor = True
        Me.chkAutoEqualize.Visible = False
        '
        'cmdDisplay
        '
        Me.cmdDisplay.ForeColor = System.Drawing.Color.Black
        Me.cmdDisplay.Location = New System.Drawing.Point(142, 65)
        Me.cmdDisplay.Name = "cmdDisplay"
        Me.cmdDisplay.Size = New System.Drawing.Size(96, 37)
        Me.cmdDisplay.TabIndex = 13
        Me.cmdDisplay.Text = "Update Autocorrelogram"
        Me.cmdDisplay.UseVisualStyleBackColor = True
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
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(168, 37)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 23)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "pixel radius"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(169, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 23)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "pixel radius"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'gbDisplay
        '
        Me.gbDisplay.Controls.Add(Me.rbAutocorrelation)
        Me.gbDisplay.Controls.Add(Me.rbPSD)
        Me.gbDisplay.Enabled = False
        Me.gbDisplay.ForeColor = System.Drawing.Color.Blue
        Me.gbDisplay.Location = New System.Drawing.Point(12, 371)
        Me.gbDisplay.Name = "gbDisplay"
        Me.gbDisplay.Size = New System.Drawing.Size(253, 46)
        Me.gbDisplay.TabIndex = 41
        Me.gbDisplay.TabStop = False
        Me.gbDisplay.Text = "Display"
        '
        'rbAutocorrelation
        '
        Me.rbAutocorrelation.AutoSize = True
        Me.rbAutocorrelation.Checked = True
        Me.rbAutocorrelation.ForeColor = System.Drawing.Color.Black
        Me.rbAutocorrelation.Location = New System.Drawing.Point(16, 19)
        Me.rbAutocorrelation.Name = "rbAutocorrelation"
        Me.rbAutocorrelation.Size = New System.Drawing.Size(112, 17)
        Me.rbAutocorrelation.TabIndex = 1
        Me.rbAutocorrelation.TabStop = True
        Me.rbAutocorrelation.Text = "Autocorrelellogram"
        Me.rbAutocorrelation.UseVisualStyleBackColor = True
        '
        'rbPSD
        '
        Me.rbPSD.AutoSize = True
        Me.rbPSD.ForeColor = System.Drawing.Color.Black
        Me.rbPSD.Location = New System.Drawing.Point(151, 19)
        Me.rbPSD.Name = "rbPSD"
        Me.rbPSD.Size = New System.Drawing.Size(47, 17)
        Me.rbPSD.TabIndex = 0
        Me.rbPSD.Text = "PSD"
        Me.rbPSD.UseVisualStyleBackColor = True
        '
        'txtMaxImages
        '
        Me.txtMaxImages.Location = New System.Drawing.Point(218, 11)
        Me.txtMaxImages.Name = "txtMaxImages"
        Me.txtMaxImages.Size = New System.Drawing.Size(47, 20)
        Me.txtMaxImages.TabIndex = 45
        Me.txtMaxImages.Text = "4000"
        Me.txtMaxImages.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(151, 14)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 13)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "Max Images"
        '
        'lblFilename
        '
        Me.lblFilename.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFilename.Location = New System.Drawing.Point(12, 37)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(311, 20)
        Me.lblFilename.TabIndex = 46
        Me.lblFilename.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fLuckySpeckle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(332, 442)
        Me.Controls.Add(Me.lblFilename)
        Me.Controls.Add(Me.txtMaxImages)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.gbDisplay)
        Me.Controls.Add(Me.gbFilters)
        Me.Controls.Add(Me.gbLucky)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdSelectImages)
        Me.Name = "fLuckySpeckle"
        Me.Text = "Lucky Speckle Processing"
        Me.gbLucky.ResumeLayout(False)
        Me.gbLucky.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbFilters.ResumeLayout(False)
        Me.gbFilters.PerformLayout()
        Me.gbDisplay.ResumeLayout(False)
        Me.gbDisplay.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdSelectImages As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents gbLucky As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSelectHigh As System.Windows.Forms.RadioButton
    Friend WithEvents rbSelectLow As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtHigh2 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtHigh1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtLow2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLow1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBestPercent As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdProcess As System.Windows.Forms.Button
    Friend WithEvents gbFilters As System.Windows.Forms.GroupBox
    Friend WithEvents chkHighPass As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtRadiusHP As System.Windows.Forms.TextBox
    Friend WithEvents chkGaussian As System.Windows.Forms.CheckBox
    Friend WithEvents chkInterference As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtRadius As System.Windows.Forms.TextBox
    Friend WithEvents gbDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents rbAutocorrelation As System.Windows.Forms.RadioButton
    Friend WithEvents rbPSD As System.Windows.Forms.RadioButton
    Friend WithEvents cmdDisplay As System.Windows.Forms.Button
    Friend WithEvents txtMaxImages As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkAutoEqualize As System.Windows.Forms.CheckBox
    Friend WithEvents lblFilename As System.Windows.Forms.Label
End Class
