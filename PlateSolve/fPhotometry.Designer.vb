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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtApOb = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtApBG0 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtApBG1 = New System.Windows.Forms.TextBox()
        Me.chkAuto = New System.Windows.Forms.CheckBox()
        Me.chkPeakTracing = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rbRMS = New System.Windows.Forms.RadioButton()
        Me.rbGaussModel = New System.Windows.Forms.RadioButton()
        Me.rbMoffat = New System.Windows.Forms.RadioButton()
        Me.chkOnTop = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblY = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblRA = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblDec = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblFWHMPix = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblFWHMAS = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblAR = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblBGMean = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblBGSD = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblObMax = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblObTotal = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblObSNR = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblObMag = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblAngle = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblMeanSR = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblBGSigSR = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblSignal = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblMoffat = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblRMSPhoto = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lblARPhoto = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblThetaPhoto = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lblApRad = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblBGRad = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lblMaxVal = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.lblSpeckleSep = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblSpeckleAngle = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtASPerPix = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.lblCalSep = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.lblCalAngle = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtCamAngle = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtComment = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtApOb)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtApBG0)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtApBG1)
        Me.GroupBox1.Controls.Add(Me.chkAuto)
        Me.GroupBox1.Controls.Add(Me.chkPeakTracing)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.rbRMS)
        Me.GroupBox1.Controls.Add(Me.rbGaussModel)
        Me.GroupBox1.Controls.Add(Me.rbMoffat)
        Me.GroupBox1.Controls.Add(Me.chkOnTop)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(4, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(542, 66)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Aperture Diameters (pixels)"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Aperture"
        '
        'txtApOb
        '
        Me.txtApOb.Location = New System.Drawing.Point(62, 18)
        Me.txtApOb.Name = "txtApOb"
        Me.txtApOb.Size = New System.Drawing.Size(44, 20)
        Me.txtApOb.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(116, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Background"
        '
        'txtApBG0
        '
        Me.txtApBG0.Location = New System.Drawing.Point(188, 18)
        Me.txtApBG0.Name = "txtApBG0"
        Me.txtApBG0.Size = New System.Drawing.Size(44, 20)
        Me.txtApBG0.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(236, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "to"
        '
        'txtApBG1
        '
        Me.txtApBG1.Location = New System.Drawing.Point(258, 18)
        Me.txtApBG1.Name = "txtApBG1"
        Me.txtApBG1.Size = New System.Drawing.Size(44, 20)
        Me.txtApBG1.TabIndex = 5
        '
        'chkAuto
        '
        Me.chkAuto.Location = New System.Drawing.Point(330, 18)
        Me.chkAuto.Name = "chkAuto"
        Me.chkAuto.Size = New System.Drawing.Size(118, 20)
        Me.chkAuto.TabIndex = 6
        Me.chkAuto.Text = "Automatic"
        Me.chkAuto.UseVisualStyleBackColor = True
        '
        'chkPeakTracing
        '
        Me.chkPeakTracing.Location = New System.Drawing.Point(450, 18)
        Me.chkPeakTracing.Name = "chkPeakTracing"
        Me.chkPeakTracing.Size = New System.Drawing.Size(88, 20)
        Me.chkPeakTracing.TabIndex = 7
        Me.chkPeakTracing.Text = "Peak Tracing"
        Me.chkPeakTracing.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 16)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "FWHM"
        '
        'rbRMS
        '
        Me.rbRMS.Location = New System.Drawing.Point(62, 41)
        Me.rbRMS.Name = "rbRMS"
        Me.rbRMS.Size = New System.Drawing.Size(60, 20)
        Me.rbRMS.TabIndex = 9
        Me.rbRMS.Text = "RMS"
        Me.rbRMS.UseVisualStyleBackColor = True
        '
        'rbGaussModel
        '
        Me.rbGaussModel.Location = New System.Drawing.Point(130, 41)
        Me.rbGaussModel.Name = "rbGaussModel"
        Me.rbGaussModel.Size = New System.Drawing.Size(64, 20)
        Me.rbGaussModel.TabIndex = 10
        Me.rbGaussModel.Text = "Gauss"
        Me.rbGaussModel.UseVisualStyleBackColor = True
        '
        'rbMoffat
        '
        Me.rbMoffat.Location = New System.Drawing.Point(200, 41)
        Me.rbMoffat.Name = "rbMoffat"
        Me.rbMoffat.Size = New System.Drawing.Size(64, 20)
        Me.rbMoffat.TabIndex = 11
        Me.rbMoffat.Text = "Moffat"
        Me.rbMoffat.UseVisualStyleBackColor = True
        '
        'chkOnTop
        '
        Me.chkOnTop.Location = New System.Drawing.Point(450, 41)
        Me.chkOnTop.Name = "chkOnTop"
        Me.chkOnTop.Size = New System.Drawing.Size(88, 20)
        Me.chkOnTop.TabIndex = 12
        Me.chkOnTop.Text = "Keep On Top"
        Me.chkOnTop.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.lblX)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.lblY)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.lblRA)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.lblDec)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.lblFWHMPix)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.lblFWHMAS)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.lblAR)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.lblBGMean)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.lblBGSD)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.lblObMax)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.lblObTotal)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.lblObSNR)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.lblObMag)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.lblAngle)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(4, 70)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(360, 222)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Aperture Photometry"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "X"
        '
        'lblX
        '
        Me.lblX.ForeColor = System.Drawing.Color.Black
        Me.lblX.Location = New System.Drawing.Point(96, 18)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(80, 16)
        Me.lblX.TabIndex = 1
        Me.lblX.Text = ""
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 38)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Y"
        '
        'lblY
        '
        Me.lblY.ForeColor = System.Drawing.Color.Black
        Me.lblY.Location = New System.Drawing.Point(96, 38)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(80, 16)
        Me.lblY.TabIndex = 3
        Me.lblY.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 16)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "RA"
        '
        'lblRA
        '
        Me.lblRA.ForeColor = System.Drawing.Color.Black
        Me.lblRA.Location = New System.Drawing.Point(96, 58)
        Me.lblRA.Name = "lblRA"
        Me.lblRA.Size = New System.Drawing.Size(80, 16)
        Me.lblRA.TabIndex = 5
        Me.lblRA.Text = ""
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 78)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Dec"
        '
        'lblDec
        '
        Me.lblDec.ForeColor = System.Drawing.Color.Black
        Me.lblDec.Location = New System.Drawing.Point(96, 78)
        Me.lblDec.Name = "lblDec"
        Me.lblDec.Size = New System.Drawing.Size(80, 16)
        Me.lblDec.TabIndex = 7
        Me.lblDec.Text = ""
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 16)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "FWHM (pixels)"
        '
        'lblFWHMPix
        '
        Me.lblFWHMPix.ForeColor = System.Drawing.Color.Black
        Me.lblFWHMPix.Location = New System.Drawing.Point(96, 98)
        Me.lblFWHMPix.Name = "lblFWHMPix"
        Me.lblFWHMPix.Size = New System.Drawing.Size(80, 16)
        Me.lblFWHMPix.TabIndex = 9
        Me.lblFWHMPix.Text = ""
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 118)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 16)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "FWHM (arcsec)"
        '
        'lblFWHMAS
        '
        Me.lblFWHMAS.ForeColor = System.Drawing.Color.Black
        Me.lblFWHMAS.Location = New System.Drawing.Point(96, 118)
        Me.lblFWHMAS.Name = "lblFWHMAS"
        Me.lblFWHMAS.Size = New System.Drawing.Size(80, 16)
        Me.lblFWHMAS.TabIndex = 11
        Me.lblFWHMAS.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 138)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 16)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Elongation"
        '
        'lblAR
        '
        Me.lblAR.ForeColor = System.Drawing.Color.Black
        Me.lblAR.Location = New System.Drawing.Point(96, 138)
        Me.lblAR.Name = "lblAR"
        Me.lblAR.Size = New System.Drawing.Size(80, 16)
        Me.lblAR.TabIndex = 13
        Me.lblAR.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(182, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 16)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "BG Mean"
        '
        'lblBGMean
        '
        Me.lblBGMean.ForeColor = System.Drawing.Color.Black
        Me.lblBGMean.Location = New System.Drawing.Point(272, 18)
        Me.lblBGMean.Name = "lblBGMean"
        Me.lblBGMean.Size = New System.Drawing.Size(80, 16)
        Me.lblBGMean.TabIndex = 15
        Me.lblBGMean.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(182, 38)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 16)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "BG Sigma"
        '
        'lblBGSD
        '
        Me.lblBGSD.ForeColor = System.Drawing.Color.Black
        Me.lblBGSD.Location = New System.Drawing.Point(272, 38)
        Me.lblBGSD.Name = "lblBGSD"
        Me.lblBGSD.Size = New System.Drawing.Size(80, 16)
        Me.lblBGSD.TabIndex = 17
        Me.lblBGSD.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(182, 58)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 16)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "Peak"
        '
        'lblObMax
        '
        Me.lblObMax.ForeColor = System.Drawing.Color.Black
        Me.lblObMax.Location = New System.Drawing.Point(272, 58)
        Me.lblObMax.Name = "lblObMax"
        Me.lblObMax.Size = New System.Drawing.Size(80, 16)
        Me.lblObMax.TabIndex = 19
        Me.lblObMax.Text = ""
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(182, 78)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 16)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Total"
        '
        'lblObTotal
        '
        Me.lblObTotal.ForeColor = System.Drawing.Color.Black
        Me.lblObTotal.Location = New System.Drawing.Point(272, 78)
        Me.lblObTotal.Name = "lblObTotal"
        Me.lblObTotal.Size = New System.Drawing.Size(80, 16)
        Me.lblObTotal.TabIndex = 21
        Me.lblObTotal.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(182, 98)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(88, 16)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "SNR"
        '
        'lblObSNR
        '
        Me.lblObSNR.ForeColor = System.Drawing.Color.Black
        Me.lblObSNR.Location = New System.Drawing.Point(272, 98)
        Me.lblObSNR.Name = "lblObSNR"
        Me.lblObSNR.Size = New System.Drawing.Size(80, 16)
        Me.lblObSNR.TabIndex = 23
        Me.lblObSNR.Text = ""
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(182, 118)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 16)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Mag / Flux Ratio"
        '
        'lblObMag
        '
        Me.lblObMag.ForeColor = System.Drawing.Color.Black
        Me.lblObMag.Location = New System.Drawing.Point(272, 118)
        Me.lblObMag.Name = "lblObMag"
        Me.lblObMag.Size = New System.Drawing.Size(80, 16)
        Me.lblObMag.TabIndex = 25
        Me.lblObMag.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(182, 138)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(88, 16)
        Me.Label18.TabIndex = 26
        Me.Label18.Text = "Angle"
        '
        'lblAngle
        '
        Me.lblAngle.ForeColor = System.Drawing.Color.Black
        Me.lblAngle.Location = New System.Drawing.Point(272, 138)
        Me.lblAngle.Name = "lblAngle"
        Me.lblAngle.Size = New System.Drawing.Size(80, 16)
        Me.lblAngle.TabIndex = 27
        Me.lblAngle.Text = ""
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.lblMeanSR)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.lblBGSigSR)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.lblSignal)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.lblMoffat)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.lblRMSPhoto)
        Me.GroupBox3.Controls.Add(Me.Label24)
        Me.GroupBox3.Controls.Add(Me.lblARPhoto)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.lblThetaPhoto)
        Me.GroupBox3.Controls.Add(Me.Label26)
        Me.GroupBox3.Controls.Add(Me.lblApRad)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.lblBGRad)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.lblMaxVal)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(366, 70)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(180, 222)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Variable Aperture"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(6, 18)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(88, 16)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "BG Mean"
        '
        'lblMeanSR
        '
        Me.lblMeanSR.ForeColor = System.Drawing.Color.Black
        Me.lblMeanSR.Location = New System.Drawing.Point(96, 18)
        Me.lblMeanSR.Name = "lblMeanSR"
        Me.lblMeanSR.Size = New System.Drawing.Size(78, 16)
        Me.lblMeanSR.TabIndex = 1
        Me.lblMeanSR.Text = ""
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(6, 38)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(88, 16)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "BG Sigma"
        '
        'lblBGSigSR
        '
        Me.lblBGSigSR.ForeColor = System.Drawing.Color.Black
        Me.lblBGSigSR.Location = New System.Drawing.Point(96, 38)
        Me.lblBGSigSR.Name = "lblBGSigSR"
        Me.lblBGSigSR.Size = New System.Drawing.Size(78, 16)
        Me.lblBGSigSR.TabIndex = 3
        Me.lblBGSigSR.Text = ""
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 58)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(88, 16)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "Signal"
        '
        'lblSignal
        '
        Me.lblSignal.ForeColor = System.Drawing.Color.Black
        Me.lblSignal.Location = New System.Drawing.Point(96, 58)
        Me.lblSignal.Name = "lblSignal"
        Me.lblSignal.Size = New System.Drawing.Size(78, 16)
        Me.lblSignal.TabIndex = 5
        Me.lblSignal.Text = ""
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(6, 78)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(88, 16)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "FWHM Moffat"
        '
        'lblMoffat
        '
        Me.lblMoffat.ForeColor = System.Drawing.Color.Black
        Me.lblMoffat.Location = New System.Drawing.Point(96, 78)
        Me.lblMoffat.Name = "lblMoffat"
        Me.lblMoffat.Size = New System.Drawing.Size(78, 16)
        Me.lblMoffat.TabIndex = 7
        Me.lblMoffat.Text = ""
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(6, 98)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(88, 16)
        Me.Label23.TabIndex = 8
        Me.Label23.Text = "RMS Diameter"
        '
        'lblRMSPhoto
        '
        Me.lblRMSPhoto.ForeColor = System.Drawing.Color.Black
        Me.lblRMSPhoto.Location = New System.Drawing.Point(96, 98)
        Me.lblRMSPhoto.Name = "lblRMSPhoto"
        Me.lblRMSPhoto.Size = New System.Drawing.Size(78, 16)
        Me.lblRMSPhoto.TabIndex = 9
        Me.lblRMSPhoto.Text = ""
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(6, 118)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(88, 16)
        Me.Label24.TabIndex = 10
        Me.Label24.Text = "Elongation"
        '
        'lblARPhoto
        '
        Me.lblARPhoto.ForeColor = System.Drawing.Color.Black
        Me.lblARPhoto.Location = New System.Drawing.Point(96, 118)
        Me.lblARPhoto.Name = "lblARPhoto"
        Me.lblARPhoto.Size = New System.Drawing.Size(78, 16)
        Me.lblARPhoto.TabIndex = 11
        Me.lblARPhoto.Text = ""
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(6, 138)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(88, 16)
        Me.Label25.TabIndex = 12
        Me.Label25.Text = "Angle"
        '
        'lblThetaPhoto
        '
        Me.lblThetaPhoto.ForeColor = System.Drawing.Color.Black
        Me.lblThetaPhoto.Location = New System.Drawing.Point(96, 138)
        Me.lblThetaPhoto.Name = "lblThetaPhoto"
        Me.lblThetaPhoto.Size = New System.Drawing.Size(78, 16)
        Me.lblThetaPhoto.TabIndex = 13
        Me.lblThetaPhoto.Text = ""
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(6, 158)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(88, 16)
        Me.Label26.TabIndex = 14
        Me.Label26.Text = "Aperture Diam"
        '
        'lblApRad
        '
        Me.lblApRad.ForeColor = System.Drawing.Color.Black
        Me.lblApRad.Location = New System.Drawing.Point(96, 158)
        Me.lblApRad.Name = "lblApRad"
        Me.lblApRad.Size = New System.Drawing.Size(78, 16)
        Me.lblApRad.TabIndex = 15
        Me.lblApRad.Text = ""
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(6, 178)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(88, 16)
        Me.Label27.TabIndex = 16
        Me.Label27.Text = "BG Outer Diam"
        '
        'lblBGRad
        '
        Me.lblBGRad.ForeColor = System.Drawing.Color.Black
        Me.lblBGRad.Location = New System.Drawing.Point(96, 178)
        Me.lblBGRad.Name = "lblBGRad"
        Me.lblBGRad.Size = New System.Drawing.Size(78, 16)
        Me.lblBGRad.TabIndex = 17
        Me.lblBGRad.Text = ""
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(6, 198)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(88, 16)
        Me.Label28.TabIndex = 18
        Me.Label28.Text = "Peak"
        '
        'lblMaxVal
        '
        Me.lblMaxVal.ForeColor = System.Drawing.Color.Black
        Me.lblMaxVal.Location = New System.Drawing.Point(96, 198)
        Me.lblMaxVal.Name = "lblMaxVal"
        Me.lblMaxVal.Size = New System.Drawing.Size(78, 16)
        Me.lblMaxVal.TabIndex = 19
        Me.lblMaxVal.Text = ""
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label29)
        Me.GroupBox4.Controls.Add(Me.lblSpeckleSep)
        Me.GroupBox4.Controls.Add(Me.Label30)
        Me.GroupBox4.Controls.Add(Me.lblSpeckleAngle)
        Me.GroupBox4.Controls.Add(Me.Label31)
        Me.GroupBox4.Controls.Add(Me.txtASPerPix)
        Me.GroupBox4.Controls.Add(Me.Label32)
        Me.GroupBox4.Controls.Add(Me.lblCalSep)
        Me.GroupBox4.Controls.Add(Me.Label33)
        Me.GroupBox4.Controls.Add(Me.lblCalAngle)
        Me.GroupBox4.Controls.Add(Me.Label34)
        Me.GroupBox4.Controls.Add(Me.txtCamAngle)
        Me.GroupBox4.Controls.Add(Me.Label35)
        Me.GroupBox4.Controls.Add(Me.txtComment)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(4, 350)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(542, 96)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Speckle"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(6, 20)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(110, 16)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Separation (pixels)"
        '
        'lblSpeckleSep
        '
        Me.lblSpeckleSep.ForeColor = System.Drawing.Color.Black
        Me.lblSpeckleSep.Location = New System.Drawing.Point(118, 20)
        Me.lblSpeckleSep.Name = "lblSpeckleSep"
        Me.lblSpeckleSep.Size = New System.Drawing.Size(70, 16)
        Me.lblSpeckleSep.TabIndex = 1
        Me.lblSpeckleSep.Text = ""
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(196, 20)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(56, 16)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "PA (deg)"
        '
        'lblSpeckleAngle
        '
        Me.lblSpeckleAngle.ForeColor = System.Drawing.Color.Black
        Me.lblSpeckleAngle.Location = New System.Drawing.Point(254, 20)
        Me.lblSpeckleAngle.Name = "lblSpeckleAngle"
        Me.lblSpeckleAngle.Size = New System.Drawing.Size(70, 16)
        Me.lblSpeckleAngle.TabIndex = 3
        Me.lblSpeckleAngle.Text = ""
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(366, 20)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(90, 16)
        Me.Label31.TabIndex = 4
        Me.Label31.Text = "Arcsec / Pixel"
        '
        'txtASPerPix
        '
        Me.txtASPerPix.Location = New System.Drawing.Point(458, 17)
        Me.txtASPerPix.Name = "txtASPerPix"
        Me.txtASPerPix.Size = New System.Drawing.Size(70, 20)
        Me.txtASPerPix.TabIndex = 5
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(6, 44)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(110, 16)
        Me.Label32.TabIndex = 6
        Me.Label32.Text = "Separation (arcsec)"
        '
        'lblCalSep
        '
        Me.lblCalSep.ForeColor = System.Drawing.Color.Black
        Me.lblCalSep.Location = New System.Drawing.Point(118, 44)
        Me.lblCalSep.Name = "lblCalSep"
        Me.lblCalSep.Size = New System.Drawing.Size(70, 16)
        Me.lblCalSep.TabIndex = 7
        Me.lblCalSep.Text = ""
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(196, 44)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(56, 16)
        Me.Label33.TabIndex = 8
        Me.Label33.Text = "PA (deg)"
        '
        'lblCalAngle
        '
        Me.lblCalAngle.ForeColor = System.Drawing.Color.Black
        Me.lblCalAngle.Location = New System.Drawing.Point(254, 44)
        Me.lblCalAngle.Name = "lblCalAngle"
        Me.lblCalAngle.Size = New System.Drawing.Size(70, 16)
        Me.lblCalAngle.TabIndex = 9
        Me.lblCalAngle.Text = ""
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(366, 44)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(90, 16)
        Me.Label34.TabIndex = 10
        Me.Label34.Text = "Camera Angle"
        '
        'txtCamAngle
        '
        Me.txtCamAngle.Location = New System.Drawing.Point(458, 41)
        Me.txtCamAngle.Name = "txtCamAngle"
        Me.txtCamAngle.Size = New System.Drawing.Size(70, 20)
        Me.txtCamAngle.TabIndex = 11
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(6, 70)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(60, 16)
        Me.Label35.TabIndex = 12
        Me.Label35.Text = "Comment"
        '
        'txtComment
        '
        Me.txtComment.Location = New System.Drawing.Point(68, 67)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(460, 20)
        Me.txtComment.TabIndex = 13
        '
        'fPhotometry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(550, 450)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "fPhotometry"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Photometry"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtApOb As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtApBG0 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtApBG1 As System.Windows.Forms.TextBox
    Friend WithEvents chkAuto As System.Windows.Forms.CheckBox
    Friend WithEvents chkPeakTracing As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rbRMS As System.Windows.Forms.RadioButton
    Friend WithEvents rbGaussModel As System.Windows.Forms.RadioButton
    Friend WithEvents rbMoffat As System.Windows.Forms.RadioButton
    Friend WithEvents chkOnTop As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblRA As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblDec As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblFWHMPix As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblFWHMAS As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblAR As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblBGMean As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblBGSD As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblObMax As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblObTotal As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblObSNR As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblObMag As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblAngle As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblMeanSR As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblBGSigSR As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblSignal As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents lblMoffat As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblRMSPhoto As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents lblARPhoto As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblThetaPhoto As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lblApRad As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents lblBGRad As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents lblMaxVal As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents lblSpeckleSep As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblSpeckleAngle As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtASPerPix As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents lblCalSep As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lblCalAngle As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtCamAngle As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
End Class
