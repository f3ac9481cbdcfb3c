<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fPhotometry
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
        Me.txtApOb = New System.Windows.Forms.TextBox()
        Me.txtApBG0 = New System.Windows.Forms.TextBox()
        Me.txtApBG1 = New System.Windows.Forms.TextBox()
        Me.chkAuto = New System.Windows.Forms.CheckBox()
        Me.chkPeakTracing = New System.Windows.Forms.CheckBox()
        Me.chkOnTop = New System.Windows.Forms.CheckBox()
        Me.rbRMS = New System.Windows.Forms.RadioButton()
        Me.rbGaussModel = New System.Windows.Forms.RadioButton()
        Me.rbMoffat = New System.Windows.Forms.RadioButton()
        Me.lblX = New System.Windows.Forms.Label()
        Me.lblY = New System.Windows.Forms.Label()
        Me.lblRA = New System.Windows.Forms.Label()
        Me.lblDec = New System.Windows.Forms.Label()
        Me.lblFWHMPix = New System.Windows.Forms.Label()
        Me.lblFWHMAS = New System.Windows.Forms.Label()
        Me.lblBGMean = New System.Windows.Forms.Label()
        Me.lblBGSD = New System.Windows.Forms.Label()
        Me.lblObMax = New System.Windows.Forms.Label()
        Me.lblObTotal = New System.Windows.Forms.Label()
        Me.lblObSNR = New System.Windows.Forms.Label()
        Me.lblObMag = New System.Windows.Forms.Label()
        Me.lblAR = New System.Windows.Forms.Label()
        Me.lblAngle = New System.Windows.Forms.Label()
        Me.lblMeanSR = New System.Windows.Forms.Label()
        Me.lblBGSigSR = New System.Windows.Forms.Label()
        Me.lblSignal = New System.Windows.Forms.Label()
        Me.lblMoffat = New System.Windows.Forms.Label()
        Me.lblRMSPhoto = New System.Windows.Forms.Label()
        Me.lblARPhoto = New System.Windows.Forms.Label()
        Me.lblThetaPhoto = New System.Windows.Forms.Label()
        Me.lblApRad = New System.Windows.Forms.Label()
        Me.lblBGRad = New System.Windows.Forms.Label()
        Me.lblMaxVal = New System.Windows.Forms.Label()
        Me.txtASPerPix = New System.Windows.Forms.TextBox()
        Me.txtCamAngle = New System.Windows.Forms.TextBox()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.lblSpeckleSep = New System.Windows.Forms.Label()
        Me.lblSpeckleAngle = New System.Windows.Forms.Label()
        Me.lblCalSep = New System.Windows.Forms.Label()
        Me.lblCalAngle = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtApOb
        '
        Me.txtApOb.Location = New System.Drawing.Point(8, 8)
        Me.txtApOb.Name = "txtApOb"
        Me.txtApOb.Size = New System.Drawing.Size(50, 20)
        Me.txtApOb.TabIndex = 0
        Me.txtApOb.Text = ""
        '
        'txtApBG0
        '
        Me.txtApBG0.Location = New System.Drawing.Point(64, 8)
        Me.txtApBG0.Name = "txtApBG0"
        Me.txtApBG0.Size = New System.Drawing.Size(50, 20)
        Me.txtApBG0.TabIndex = 1
        Me.txtApBG0.Text = ""
        '
        'txtApBG1
        '
        Me.txtApBG1.Location = New System.Drawing.Point(120, 8)
        Me.txtApBG1.Name = "txtApBG1"
        Me.txtApBG1.Size = New System.Drawing.Size(50, 20)
        Me.txtApBG1.TabIndex = 2
        Me.txtApBG1.Text = ""
        '
        'chkAuto
        '
        Me.chkAuto.Location = New System.Drawing.Point(8, 32)
        Me.chkAuto.Name = "chkAuto"
        Me.chkAuto.Size = New System.Drawing.Size(120, 17)
        Me.chkAuto.TabIndex = 3
        Me.chkAuto.Text = "Automatic "
        Me.chkAuto.UseVisualStyleBackColor = True
        '
        'chkPeakTracing
        '
        Me.chkPeakTracing.Location = New System.Drawing.Point(130, 32)
        Me.chkPeakTracing.Name = "chkPeakTracing"
        Me.chkPeakTracing.Size = New System.Drawing.Size(100, 17)
        Me.chkPeakTracing.TabIndex = 4
        Me.chkPeakTracing.Text = "Peak Tracing"
        Me.chkPeakTracing.UseVisualStyleBackColor = True
        '
        'chkOnTop
        '
        Me.chkOnTop.Location = New System.Drawing.Point(240, 32)
        Me.chkOnTop.Name = "chkOnTop"
        Me.chkOnTop.Size = New System.Drawing.Size(70, 17)
        Me.chkOnTop.TabIndex = 5
        Me.chkOnTop.Text = "On Top"
        Me.chkOnTop.UseVisualStyleBackColor = True
        '
        'rbRMS
        '
        Me.rbRMS.Location = New System.Drawing.Point(8, 52)
        Me.rbRMS.Name = "rbRMS"
        Me.rbRMS.Size = New System.Drawing.Size(60, 17)
        Me.rbRMS.TabIndex = 6
        Me.rbRMS.Text = "RMS"
        Me.rbRMS.UseVisualStyleBackColor = True
        '
        'rbGaussModel
        '
        Me.rbGaussModel.Location = New System.Drawing.Point(70, 52)
        Me.rbGaussModel.Name = "rbGaussModel"
        Me.rbGaussModel.Size = New System.Drawing.Size(60, 17)
        Me.rbGaussModel.TabIndex = 7
        Me.rbGaussModel.Text = "Gauss"
        Me.rbGaussModel.UseVisualStyleBackColor = True
        '
        'rbMoffat
        '
        Me.rbMoffat.Location = New System.Drawing.Point(132, 52)
        Me.rbMoffat.Name = "rbMoffat"
        Me.rbMoffat.Size = New System.Drawing.Size(60, 17)
        Me.rbMoffat.TabIndex = 8
        Me.rbMoffat.Text = "Moffat"
        Me.rbMoffat.UseVisualStyleBackColor = True
        '
        'lblX
        '
        Me.lblX.Location = New System.Drawing.Point(8, 76)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(90, 13)
        Me.lblX.TabIndex = 9
        Me.lblX.Text = "lblX"
        '
        'lblY
        '
        Me.lblY.Location = New System.Drawing.Point(8, 94)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(90, 13)
        Me.lblY.TabIndex = 10
        Me.lblY.Text = "lblY"
        '
        'lblRA
        '
        Me.lblRA.Location = New System.Drawing.Point(8, 112)
        Me.lblRA.Name = "lblRA"
        Me.lblRA.Size = New System.Drawing.Size(90, 13)
        Me.lblRA.TabIndex = 11
        Me.lblRA.Text = "lblRA"
        '
        'lblDec
        '
        Me.lblDec.Location = New System.Drawing.Point(8, 130)
        Me.lblDec.Name = "lblDec"
        Me.lblDec.Size = New System.Drawing.Size(90, 13)
        Me.lblDec.TabIndex = 12
        Me.lblDec.Text = "lblDec"
        '
        'lblFWHMPix
        '
        Me.lblFWHMPix.Location = New System.Drawing.Point(8, 148)
        Me.lblFWHMPix.Name = "lblFWHMPix"
        Me.lblFWHMPix.Size = New System.Drawing.Size(90, 13)
        Me.lblFWHMPix.TabIndex = 13
        Me.lblFWHMPix.Text = "lblFWHMPix"
        '
        'lblFWHMAS
        '
        Me.lblFWHMAS.Location = New System.Drawing.Point(8, 166)
        Me.lblFWHMAS.Name = "lblFWHMAS"
        Me.lblFWHMAS.Size = New System.Drawing.Size(90, 13)
        Me.lblFWHMAS.TabIndex = 14
        Me.lblFWHMAS.Text = "lblFWHMAS"
        '
        'lblBGMean
        '
        Me.lblBGMean.Location = New System.Drawing.Point(8, 184)
        Me.lblBGMean.Name = "lblBGMean"
        Me.lblBGMean.Size = New System.Drawing.Size(90, 13)
        Me.lblBGMean.TabIndex = 15
        Me.lblBGMean.Text = "lblBGMean"
        '
        'lblBGSD
        '
        Me.lblBGSD.Location = New System.Drawing.Point(8, 202)
        Me.lblBGSD.Name = "lblBGSD"
        Me.lblBGSD.Size = New System.Drawing.Size(90, 13)
        Me.lblBGSD.TabIndex = 16
        Me.lblBGSD.Text = "lblBGSD"
        '
        'lblObMax
        '
        Me.lblObMax.Location = New System.Drawing.Point(8, 220)
        Me.lblObMax.Name = "lblObMax"
        Me.lblObMax.Size = New System.Drawing.Size(90, 13)
        Me.lblObMax.TabIndex = 17
        Me.lblObMax.Text = "lblObMax"
        '
        'lblObTotal
        '
        Me.lblObTotal.Location = New System.Drawing.Point(8, 238)
        Me.lblObTotal.Name = "lblObTotal"
        Me.lblObTotal.Size = New System.Drawing.Size(90, 13)
        Me.lblObTotal.TabIndex = 18
        Me.lblObTotal.Text = "lblObTotal"
        '
        'lblObSNR
        '
        Me.lblObSNR.Location = New System.Drawing.Point(8, 256)
        Me.lblObSNR.Name = "lblObSNR"
        Me.lblObSNR.Size = New System.Drawing.Size(90, 13)
        Me.lblObSNR.TabIndex = 19
        Me.lblObSNR.Text = "lblObSNR"
        '
        'lblObMag
        '
        Me.lblObMag.Location = New System.Drawing.Point(8, 274)
        Me.lblObMag.Name = "lblObMag"
        Me.lblObMag.Size = New System.Drawing.Size(90, 13)
        Me.lblObMag.TabIndex = 20
        Me.lblObMag.Text = "lblObMag"
        '
        'lblAR
        '
        Me.lblAR.Location = New System.Drawing.Point(8, 292)
        Me.lblAR.Name = "lblAR"
        Me.lblAR.Size = New System.Drawing.Size(90, 13)
        Me.lblAR.TabIndex = 21
        Me.lblAR.Text = "lblAR"
        '
        'lblAngle
        '
        Me.lblAngle.Location = New System.Drawing.Point(8, 310)
        Me.lblAngle.Name = "lblAngle"
        Me.lblAngle.Size = New System.Drawing.Size(90, 13)
        Me.lblAngle.TabIndex = 22
        Me.lblAngle.Text = "lblAngle"
        '
        'lblMeanSR
        '
        Me.lblMeanSR.Location = New System.Drawing.Point(120, 76)
        Me.lblMeanSR.Name = "lblMeanSR"
        Me.lblMeanSR.Size = New System.Drawing.Size(90, 13)
        Me.lblMeanSR.TabIndex = 23
        Me.lblMeanSR.Text = "lblMeanSR"
        '
        'lblBGSigSR
        '
        Me.lblBGSigSR.Location = New System.Drawing.Point(120, 94)
        Me.lblBGSigSR.Name = "lblBGSigSR"
        Me.lblBGSigSR.Size = New System.Drawing.Size(90, 13)
        Me.lblBGSigSR.TabIndex = 24
        Me.lblBGSigSR.Text = "lblBGSigSR"
        '
        'lblSignal
        '
        Me.lblSignal.Location = New System.Drawing.Point(120, 112)
        Me.lblSignal.Name = "lblSignal"
        Me.lblSignal.Size = New System.Drawing.Size(90, 13)
        Me.lblSignal.TabIndex = 25
        Me.lblSignal.Text = "lblSignal"
        '
        'lblMoffat
        '
        Me.lblMoffat.Location = New System.Drawing.Point(120, 130)
        Me.lblMoffat.Name = "lblMoffat"
        Me.lblMoffat.Size = New System.Drawing.Size(90, 13)
        Me.lblMoffat.TabIndex = 26
        Me.lblMoffat.Text = "lblMoffat"
        '
        'lblRMSPhoto
        '
        Me.lblRMSPhoto.Location = New System.Drawing.Point(120, 148)
        Me.lblRMSPhoto.Name = "lblRMSPhoto"
        Me.lblRMSPhoto.Size = New System.Drawing.Size(90, 13)
        Me.lblRMSPhoto.TabIndex = 27
        Me.lblRMSPhoto.Text = "lblRMSPhoto"
        '
        'lblARPhoto
        '
        Me.lblARPhoto.Location = New System.Drawing.Point(120, 166)
        Me.lblARPhoto.Name = "lblARPhoto"
        Me.lblARPhoto.Size = New System.Drawing.Size(90, 13)
        Me.lblARPhoto.TabIndex = 28
        Me.lblARPhoto.Text = "lblARPhoto"
        '
        'lblThetaPhoto
        '
        Me.lblThetaPhoto.Location = New System.Drawing.Point(120, 184)
        Me.lblThetaPhoto.Name = "lblThetaPhoto"
        Me.lblThetaPhoto.Size = New System.Drawing.Size(90, 13)
        Me.lblThetaPhoto.TabIndex = 29
        Me.lblThetaPhoto.Text = "lblThetaPhoto"
        '
        'lblApRad
        '
        Me.lblApRad.Location = New System.Drawing.Point(120, 202)
        Me.lblApRad.Name = "lblApRad"
        Me.lblApRad.Size = New System.Drawing.Size(90, 13)
        Me.lblApRad.TabIndex = 30
        Me.lblApRad.Text = "lblApRad"
        '
        'lblBGRad
        '
        Me.lblBGRad.Location = New System.Drawing.Point(120, 220)
        Me.lblBGRad.Name = "lblBGRad"
        Me.lblBGRad.Size = New System.Drawing.Size(90, 13)
        Me.lblBGRad.TabIndex = 31
        Me.lblBGRad.Text = "lblBGRad"
        '
        'lblMaxVal
        '
        Me.lblMaxVal.Location = New System.Drawing.Point(120, 238)
        Me.lblMaxVal.Name = "lblMaxVal"
        Me.lblMaxVal.Size = New System.Drawing.Size(90, 13)
        Me.lblMaxVal.TabIndex = 32
        Me.lblMaxVal.Text = "lblMaxVal"
        '
        'txtASPerPix
        '
        Me.txtASPerPix.Location = New System.Drawing.Point(8, 380)
        Me.txtASPerPix.Name = "txtASPerPix"
        Me.txtASPerPix.Size = New System.Drawing.Size(60, 20)
        Me.txtASPerPix.TabIndex = 33
        Me.txtASPerPix.Text = ""
        '
        'txtCamAngle
        '
        Me.txtCamAngle.Location = New System.Drawing.Point(74, 380)
        Me.txtCamAngle.Name = "txtCamAngle"
        Me.txtCamAngle.Size = New System.Drawing.Size(60, 20)
        Me.txtCamAngle.TabIndex = 34
        Me.txtCamAngle.Text = ""
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(140, 380)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(170, 20)
        Me.txtComment.TabIndex = 35
        Me.txtComment.Text = ""
        '
        'lblSpeckleSep
        '
        Me.lblSpeckleSep.Location = New System.Drawing.Point(8, 406)
        Me.lblSpeckleSep.Name = "lblSpeckleSep"
        Me.lblSpeckleSep.Size = New System.Drawing.Size(90, 13)
        Me.lblSpeckleSep.TabIndex = 36
        Me.lblSpeckleSep.Text = "lblSpeckleSep"
        '
        'lblSpeckleAngle
        '
        Me.lblSpeckleAngle.Location = New System.Drawing.Point(8, 424)
        Me.lblSpeckleAngle.Name = "lblSpeckleAngle"
        Me.lblSpeckleAngle.Size = New System.Drawing.Size(90, 13)
        Me.lblSpeckleAngle.TabIndex = 37
        Me.lblSpeckleAngle.Text = "lblSpeckleAngle"
        '
        'lblCalSep
        '
        Me.lblCalSep.Location = New System.Drawing.Point(8, 442)
        Me.lblCalSep.Name = "lblCalSep"
        Me.lblCalSep.Size = New System.Drawing.Size(90, 13)
        Me.lblCalSep.TabIndex = 38
        Me.lblCalSep.Text = "lblCalSep"
        '
        'lblCalAngle
        '
        Me.lblCalAngle.Location = New System.Drawing.Point(8, 460)
        Me.lblCalAngle.Name = "lblCalAngle"
        Me.lblCalAngle.Size = New System.Drawing.Size(90, 13)
        Me.lblCalAngle.TabIndex = 39
        Me.lblCalAngle.Text = "lblCalAngle"
        '
        'fPhotometry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 530)
        Me.Controls.Add(Me.txtApOb)
        Me.Controls.Add(Me.txtApBG0)
        Me.Controls.Add(Me.txtApBG1)
        Me.Controls.Add(Me.chkAuto)
        Me.Controls.Add(Me.chkPeakTracing)
        Me.Controls.Add(Me.chkOnTop)
        Me.Controls.Add(Me.rbRMS)
        Me.Controls.Add(Me.rbGaussModel)
        Me.Controls.Add(Me.rbMoffat)
        Me.Controls.Add(Me.lblX)
        Me.Controls.Add(Me.lblY)
        Me.Controls.Add(Me.lblRA)
        Me.Controls.Add(Me.lblDec)
        Me.Controls.Add(Me.lblFWHMPix)
        Me.Controls.Add(Me.lblFWHMAS)
        Me.Controls.Add(Me.lblBGMean)
        Me.Controls.Add(Me.lblBGSD)
        Me.Controls.Add(Me.lblObMax)
        Me.Controls.Add(Me.lblObTotal)
        Me.Controls.Add(Me.lblObSNR)
        Me.Controls.Add(Me.lblObMag)
        Me.Controls.Add(Me.lblAR)
        Me.Controls.Add(Me.lblAngle)
        Me.Controls.Add(Me.lblMeanSR)
        Me.Controls.Add(Me.lblBGSigSR)
        Me.Controls.Add(Me.lblSignal)
        Me.Controls.Add(Me.lblMoffat)
        Me.Controls.Add(Me.lblRMSPhoto)
        Me.Controls.Add(Me.lblARPhoto)
        Me.Controls.Add(Me.lblThetaPhoto)
        Me.Controls.Add(Me.lblApRad)
        Me.Controls.Add(Me.lblBGRad)
        Me.Controls.Add(Me.lblMaxVal)
        Me.Controls.Add(Me.txtASPerPix)
        Me.Controls.Add(Me.txtCamAngle)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.lblSpeckleSep)
        Me.Controls.Add(Me.lblSpeckleAngle)
        Me.Controls.Add(Me.lblCalSep)
        Me.Controls.Add(Me.lblCalAngle)
        Me.Name = "fPhotometry"
        Me.Text = "Photometry"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtApOb As System.Windows.Forms.TextBox
    Friend WithEvents txtApBG0 As System.Windows.Forms.TextBox
    Friend WithEvents txtApBG1 As System.Windows.Forms.TextBox
    Friend WithEvents chkAuto As System.Windows.Forms.CheckBox
    Friend WithEvents chkPeakTracing As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnTop As System.Windows.Forms.CheckBox
    Friend WithEvents rbRMS As System.Windows.Forms.RadioButton
    Friend WithEvents rbGaussModel As System.Windows.Forms.RadioButton
    Friend WithEvents rbMoffat As System.Windows.Forms.RadioButton
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents lblRA As System.Windows.Forms.Label
    Friend WithEvents lblDec As System.Windows.Forms.Label
    Friend WithEvents lblFWHMPix As System.Windows.Forms.Label
    Friend WithEvents lblFWHMAS As System.Windows.Forms.Label
    Friend WithEvents lblBGMean As System.Windows.Forms.Label
    Friend WithEvents lblBGSD As System.Windows.Forms.Label
    Friend WithEvents lblObMax As System.Windows.Forms.Label
    Friend WithEvents lblObTotal As System.Windows.Forms.Label
    Friend WithEvents lblObSNR As System.Windows.Forms.Label
    Friend WithEvents lblObMag As System.Windows.Forms.Label
    Friend WithEvents lblAR As System.Windows.Forms.Label
    Friend WithEvents lblAngle As System.Windows.Forms.Label
    Friend WithEvents lblMeanSR As System.Windows.Forms.Label
    Friend WithEvents lblBGSigSR As System.Windows.Forms.Label
    Friend WithEvents lblSignal As System.Windows.Forms.Label
    Friend WithEvents lblMoffat As System.Windows.Forms.Label
    Friend WithEvents lblRMSPhoto As System.Windows.Forms.Label
    Friend WithEvents lblARPhoto As System.Windows.Forms.Label
    Friend WithEvents lblThetaPhoto As System.Windows.Forms.Label
    Friend WithEvents lblApRad As System.Windows.Forms.Label
    Friend WithEvents lblBGRad As System.Windows.Forms.Label
    Friend WithEvents lblMaxVal As System.Windows.Forms.Label
    Friend WithEvents txtASPerPix As System.Windows.Forms.TextBox
    Friend WithEvents txtCamAngle As System.Windows.Forms.TextBox
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents lblSpeckleSep As System.Windows.Forms.Label
    Friend WithEvents lblSpeckleAngle As System.Windows.Forms.Label
    Friend WithEvents lblCalSep As System.Windows.Forms.Label
    Friend WithEvents lblCalAngle As System.Windows.Forms.Label
End Class
