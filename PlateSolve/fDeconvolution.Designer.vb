<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fDeconvolution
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fDeconvolution))
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblRMSDiam = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblNumExtracted = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSaturation = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdMakePSF = New System.Windows.Forms.Button()
        Me.GBDisplay = New System.Windows.Forms.GroupBox()
        Me.rbDeconvolution = New System.Windows.Forms.RadioButton()
        Me.rbImage = New System.Windows.Forms.RadioButton()
        Me.rbKernel = New System.Windows.Forms.RadioButton()
        Me.rbPSF = New System.Windows.Forms.RadioButton()
        Me.rbPSFPSD = New System.Windows.Forms.RadioButton()
        Me.GBParms = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtMoffatExp = New System.Windows.Forms.TextBox()
        Me.rbMoffat = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtRelTailPos = New System.Windows.Forms.TextBox()
        Me.rbExpTail = New System.Windows.Forms.RadioButton()
        Me.rbGaussian = New System.Windows.Forms.RadioButton()
        Me.txtMaxEnhanse = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtTargetRMSDiam = New System.Windows.Forms.TextBox()
        Me.cmdDeconvolve = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.GBDisplay.SuspendLayout()
        Me.GBParms.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(8, 343)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(225, 23)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "Ready..."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.lblRMSDiam)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lblNumExtracted)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtSaturation)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.cmdMakePSF)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(224, 117)
        Me.GroupBox2.TabIndex = 95
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Construct PSF from PlateMatched Stars"
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(54, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 17)
        Me.Label5.TabIndex = 103
        Me.Label5.Text = "RMS Diam."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRMSDiam
        '
        Me.lblRMSDiam.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRMSDiam.ForeColor = System.Drawing.Color.Black
        Me.lblRMSDiam.Location = New System.Drawing.Point(120, 63)
        Me.lblRMSDiam.Name = "lblRMSDiam"
        Me.lblRMSDiam.Size = New System.Drawing.Size(55, 17)
        Me.lblRMSDiam.TabIndex = 102
        Me.lblRMSDiam.Text = "N/A"
        Me.lblRMSDiam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(177, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 17)
        Me.Label2.TabIndex = 101
        Me.Label2.Text = "pixels"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(15, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 17)
        Me.Label1.TabIndex = 100
        Me.Label1.Text = "Stars Used In PSF"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNumExtracted
        '
        Me.lblNumExtracted.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumExtracted.ForeColor = System.Drawing.Color.Black
        Me.lblNumExtracted.Location = New System.Drawing.Point(120, 42)
        Me.lblNumExtracted.Name = "lblNumExtracted"
        Me.lblNumExtracted.Size = New System.Drawing.Size(55, 17)
        Me.lblNumExtracted.TabIndex = 99
        Me.lblNumExtracted.Text = "N/A"
        Me.lblNumExtracted.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(177, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 18)
        Me.Label3.TabIndex = 89
        Me.Label3.Text = "ADUs"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSaturation
        '
        Me.txtSaturation.ForeColor = System.Drawing.Color.Black
        Me.txtSaturation.Location = New System.Drawing.Point(120, 18)
        Me.txtSaturation.Name = "txtSaturation"
        Me.txtSaturation.Size = New System.Drawing.Size(55, 20)
        Me.txtSaturation.TabIndex = 88
        Me.txtSaturation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(58, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 20)
        Me.Label4.TabIndex = 87
        Me.Label4.Text = "Saturation"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdMakePSF
        '
        Me.cmdMakePSF.ForeColor = System.Drawing.Color.Black
        Me.cmdMakePSF.Location = New System.Drawing.Point(44, 88)
        Me.cmdMakePSF.Name = "cmdMakePSF"
        Me.cmdMakePSF.Size = New System.Drawing.Size(170, 23)
        Me.cmdMakePSF.TabIndex = 86
        Me.cmdMakePSF.Text = "PlateSolve and Construct PSF"
        Me.cmdMakePSF.UseVisualStyleBackColor = True
        '
        'GBDisplay
        '
        Me.GBDisplay.Controls.Add(Me.rbDeconvolution)
        Me.GBDisplay.Controls.Add(Me.rbImage)
        Me.GBDisplay.Controls.Add(Me.rbKernel)
        Me.GBDisplay.Controls.Add(Me.rbPSF)
        Me.GBDisplay.Controls.Add(Me.rbPSFPSD)
        Me.GBDisplay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GBDisplay.Location = New System.Drawing.Point(8, 276)
        Me.GBDisplay.Name = "GBDisplay"
        Me.GBDisplay.Size = New System.Drawing.Size(224, 64)
        Me.GBDisplay.TabIndex = 96
        Me.GBDisplay.TabStop = False
        Me.GBDisplay.Text = "Display"
        '
        'rbDeconvolution
        '
        Me.rbDeconvolution.AutoSize = True
        Me.rbDeconvolution.ForeColor = System.Drawing.Color.Black
        Me.rbDeconvolution.Location = New System.Drawing.Point(76, 39)
        Me.rbDeconvolution.Name = "rbDeconvolution"
        Me.rbDeconvolution.Size = New System.Drawing.Size(121, 17)
        Me.rbDeconvolution.TabIndex = 4
        Me.rbDeconvolution.TabStop = True
        Me.rbDeconvolution.Text = "Deconvolved Image"
        Me.rbDeconvolution.UseVisualStyleBackColor = True
        '
        'rbImage
        '
        Me.rbImage.AutoSize = True
        Me.rbImage.ForeColor = System.Drawing.Color.Black
        Me.rbImage.Location = New System.Drawing.Point(6, 39)
        Me.rbImage.Name = "rbImage"
        Me.rbImage.Size = New System.Drawing.Size(54, 17)
        Me.rbImage.TabIndex = 3
        Me.rbImage.TabStop = True
        Me.rbImage.Text = "Image"
        Me.rbImage.UseVisualStyleBackColor = True
        '
        'rbKernel
        '
        Me.rbKernel.AutoSize = True
        Me.rbKernel.ForeColor = System.Drawing.Color.Black
        Me.rbKernel.Location = New System.Drawing.Point(152, 19)
        Me.rbKernel.Name = "rbKernel"
        Me.rbKernel.Size = New System.Drawing.Size(55, 17)
        Me.rbKernel.TabIndex = 2
        Me.rbKernel.TabStop = True
        Me.rbKernel.Text = "Kernel"
        Me.rbKernel.UseVisualStyleBackColor = True
        '
        'rbPSF
        '
        Me.rbPSF.AutoSize = True
        Me.rbPSF.ForeColor = System.Drawing.Color.Black
        Me.rbPSF.Location = New System.Drawing.Point(6, 19)
        Me.rbPSF.Name = "rbPSF"
        Me.rbPSF.Size = New System.Drawing.Size(45, 17)
        Me.rbPSF.TabIndex = 1
        Me.rbPSF.TabStop = True
        Me.rbPSF.Text = "PSF"
        Me.rbPSF.UseVisualStyleBackColor = True
        '
        'rbPSFPSD
        '
        Me.rbPSFPSD.AutoSize = True
        Me.rbPSFPSD.ForeColor = System.Drawing.Color.Black
        Me.rbPSFPSD.Location = New System.Drawing.Point(67, 19)
        Me.rbPSFPSD.Name = "rbPSFPSD"
        Me.rbPSFPSD.Size = New System.Drawing.Size(70, 17)
        Me.rbPSFPSD.TabIndex = 0
        Me.rbPSFPSD.TabStop = True
        Me.rbPSFPSD.Text = "PSF PSD"
        Me.rbPSFPSD.UseVisualStyleBackColor = True
        '
        'GBParms
        '
        Me.GBParms.Controls.Add(Me.Label13)
        Me.GBParms.Controls.Add(Me.txtMoffatExp)
        Me.GBParms.Controls.Add(Me.rbMoffat)
        Me.GBParms.Controls.Add(Me.Label8)
        Me.GBParms.Controls.Add(Me.Label10)
        Me.GBParms.Controls.Add(Me.txtRelTailPos)
        Me.GBParms.Controls.Add(Me.rbExpTail)
        Me.GBParms.Controls.Add(Me.rbGaussian)
        Me.GBParms.Controls.Add(Me.txtMaxEnhanse)
        Me.GBParms.Controls.Add(Me.Label9)
        Me.GBParms.Controls.Add(Me.Label6)
        Me.GBParms.Controls.Add(Me.txtTargetRMSDiam)
        Me.GBParms.Enabled = False
        Me.GBParms.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GBParms.Location = New System.Drawing.Point(8, 135)
        Me.GBParms.Name = "GBParms"
        Me.GBParms.Size = New System.Drawing.Size(224, 135)
        Me.GBParms.TabIndex = 97
        Me.GBParms.TabStop = False
        Me.GBParms.Text = "Target PSF Parameters"
        '
        'Label13
        '
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(69, 105)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(70, 20)
        Me.Label13.TabIndex = 118
        Me.Label13.Text = "Exponent"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMoffatExp
        '
        Me.txtMoffatExp.ForeColor = System.Drawing.Color.Black
        Me.txtMoffatExp.Location = New System.Drawing.Point(140, 107)
        Me.txtMoffatExp.Name = "txtMoffatExp"
        Me.txtMoffatExp.Size = New System.Drawing.Size(44, 20)
        Me.txtMoffatExp.TabIndex = 117
        Me.txtMoffatExp.Text = "2.5"
        Me.txtMoffatExp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rbMoffat
        '
        Me.rbMoffat.AutoSize = True
        Me.rbMoffat.ForeColor = System.Drawing.Color.Black
        Me.rbMoffat.Location = New System.Drawing.Point(12, 108)
        Me.rbMoffat.Name = "rbMoffat"
        Me.rbMoffat.Size = New System.Drawing.Size(55, 17)
        Me.rbMoffat.TabIndex = 116
        Me.rbMoffat.Text = "Moffat"
        Me.rbMoffat.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(6, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(123, 20)
        Me.Label8.TabIndex = 113
        Me.Label8.Text = "Target Diameter"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(69, 84)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 20)
        Me.Label10.TabIndex = 110
        Me.Label10.Text = "Crossover"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRelTailPos
        '
        Me.txtRelTailPos.ForeColor = System.Drawing.Color.Black
        Me.txtRelTailPos.Location = New System.Drawing.Point(140, 85)
        Me.txtRelTailPos.Name = "txtRelTailPos"
        Me.txtRelTailPos.Size = New System.Drawing.Size(44, 20)
        Me.txtRelTailPos.TabIndex = 109
        Me.txtRelTailPos.Text = "0.3"
        Me.txtRelTailPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'rbExpTail
        '
        Me.rbExpTail.AutoSize = True
        Me.rbExpTail.Checked = True
        Me.rbExpTail.ForeColor = System.Drawing.Color.Black
        Me.rbExpTail.Location = New System.Drawing.Point(12, 88)
        Me.rbExpTail.Name = "rbExpTail"
        Me.rbExpTail.Size = New System.Drawing.Size(55, 17)
        Me.rbExpTail.TabIndex = 108
        Me.rbExpTail.TabStop = True
        Me.rbExpTail.Text = "Hybrid"
        Me.rbExpTail.UseVisualStyleBackColor = True
        '
        'rbGaussian
        '
        Me.rbGaussian.AutoSize = True
        Me.rbGaussian.ForeColor = System.Drawing.Color.Black
        Me.rbGaussian.Location = New System.Drawing.Point(12, 69)
        Me.rbGaussian.Name = "rbGaussian"
        Me.rbGaussian.Size = New System.Drawing.Size(69, 17)
        Me.rbGaussian.TabIndex = 105
        Me.rbGaussian.Text = "Gaussian"
        Me.rbGaussian.UseVisualStyleBackColor = True
        '
        'txtMaxEnhanse
        '
        Me.txtMaxEnhanse.ForeColor = System.Drawing.Color.Black
        Me.txtMaxEnhanse.Location = New System.Drawing.Point(131, 41)
        Me.txtMaxEnhanse.Name = "txtMaxEnhanse"
        Me.txtMaxEnhanse.Size = New System.Drawing.Size(55, 20)
        Me.txtMaxEnhanse.TabIndex = 104
        Me.txtMaxEnhanse.Text = "20"
        Me.txtMaxEnhanse.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(6, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(123, 20)
        Me.Label9.TabIndex = 103
        Me.Label9.Text = "Maximum Enhansement"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(189, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 18)
        Me.Label6.TabIndex = 101
        Me.Label6.Text = "pixels"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTargetRMSDiam
        '
        Me.txtTargetRMSDiam.ForeColor = System.Drawing.Color.Black
        Me.txtTargetRMSDiam.Location = New System.Drawing.Point(131, 19)
        Me.txtTargetRMSDiam.Name = "txtTargetRMSDiam"
        Me.txtTargetRMSDiam.Size = New System.Drawing.Size(55, 20)
        Me.txtTargetRMSDiam.TabIndex = 100
        Me.txtTargetRMSDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdDeconvolve
        '
        Me.cmdDeconvolve.Enabled = False
        Me.cmdDeconvolve.ForeColor = System.Drawing.Color.Black
        Me.cmdDeconvolve.Location = New System.Drawing.Point(158, 372)
        Me.cmdDeconvolve.Name = "cmdDeconvolve"
        Me.cmdDeconvolve.Size = New System.Drawing.Size(75, 23)
        Me.cmdDeconvolve.TabIndex = 103
        Me.cmdDeconvolve.Text = "Deconvolve"
        Me.cmdDeconvolve.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.ForeColor = System.Drawing.Color.Black
        Me.cmdCancel.Location = New System.Drawing.Point(96, 372)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(56, 23)
        Me.cmdCancel.TabIndex = 104
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.ForeColor = System.Drawing.Color.Black
        Me.cmdOK.Location = New System.Drawing.Point(37, 372)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(53, 23)
        Me.cmdOK.TabIndex = 105
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'fDeconvolution
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(242, 402)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdDeconvolve)
        Me.Controls.Add(Me.GBParms)
        Me.Controls.Add(Me.GBDisplay)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fDeconvolution"
        Me.Text = "Deconvolution"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GBDisplay.ResumeLayout(False)
        Me.GBDisplay.PerformLayout()
        Me.GBParms.ResumeLayout(False)
        Me.GBParms.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSaturation As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdMakePSF As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblRMSDiam As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblNumExtracted As System.Windows.Forms.Label
    Friend WithEvents GBDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents rbDeconvolution As System.Windows.Forms.RadioButton
    Friend WithEvents rbImage As System.Windows.Forms.RadioButton
    Friend WithEvents rbKernel As System.Windows.Forms.RadioButton
    Friend WithEvents rbPSF As System.Windows.Forms.RadioButton
    Friend WithEvents rbPSFPSD As System.Windows.Forms.RadioButton
    Friend WithEvents GBParms As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtTargetRMSDiam As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtRelTailPos As System.Windows.Forms.TextBox
    Friend WithEvents rbExpTail As System.Windows.Forms.RadioButton
    Friend WithEvents rbGaussian As System.Windows.Forms.RadioButton
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtMoffatExp As System.Windows.Forms.TextBox
    Friend WithEvents rbMoffat As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMaxEnhanse As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdDeconvolve As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
