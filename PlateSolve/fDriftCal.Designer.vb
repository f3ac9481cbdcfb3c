<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fDriftCal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fDriftCal))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lblRMSDiam = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblYSigma = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.lblXSigma = New System.Windows.Forms.Label()
        Me.cmdReCalc = New System.Windows.Forms.Button()
        Me.txtDec = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblVel = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblYvel = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblXvel = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblImageScale = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblCameraAngle = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtRejectSigma = New System.Windows.Forms.TextBox()
        Me.chkReject = New System.Windows.Forms.CheckBox()
        Me.cmdReplot = New System.Windows.Forms.Button()
        Me.txtStopTime = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtStartTime = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMax = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lblNum = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblCoords = New System.Windows.Forms.Label()
        Me.lblRMS = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblFlux = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbUsedPoints = New System.Windows.Forms.RadioButton()
        Me.rbAllPoints = New System.Windows.Forms.RadioButton()
        Me.rbXY = New System.Windows.Forms.RadioButton()
        Me.rbTY = New System.Windows.Forms.RadioButton()
        Me.rbTX = New System.Windows.Forms.RadioButton()
        Me.picGraphX = New System.Windows.Forms.PictureBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picGraphX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtMax)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lblTime)
        Me.Panel1.Controls.Add(Me.lblNum)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.lblCoords)
        Me.Panel1.Controls.Add(Me.lblRMS)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.lblFlux)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.RichTextBox1)
        Me.Panel1.Controls.Add(Me.lblFileName)
        Me.Panel1.Controls.Add(Me.cmdBrowse)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(633, 308)
        Me.Panel1.TabIndex = 28
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.lblRMSDiam)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.lblYSigma)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.lblXSigma)
        Me.GroupBox2.Controls.Add(Me.cmdReCalc)
        Me.GroupBox2.Controls.Add(Me.txtDec)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.lblVel)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.lblYvel)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.lblXvel)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.lblImageScale)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.lblCameraAngle)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(196, 169)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(426, 131)
        Me.GroupBox2.TabIndex = 54
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Results"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(355, 55)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(62, 13)
        Me.Label25.TabIndex = 74
        Me.Label25.Text = "arcseconds"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.Black
        Me.Label28.Location = New System.Drawing.Point(209, 55)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(80, 13)
        Me.Label28.TabIndex = 73
        Me.Label28.Text = "RMS Star Diam"
        '
        'lblRMSDiam
        '
        Me.lblRMSDiam.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRMSDiam.ForeColor = System.Drawing.Color.Black
        Me.lblRMSDiam.Location = New System.Drawing.Point(291, 52)
        Me.lblRMSDiam.Name = "lblRMSDiam"
        Me.lblRMSDiam.Size = New System.Drawing.Size(61, 20)
        Me.lblRMSDiam.TabIndex = 72
        Me.lblRMSDiam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(125, 107)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(62, 13)
        Me.Label26.TabIndex = 71
        Me.Label26.Text = "arcseconds"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.Color.Black
        Me.Label27.Location = New System.Drawing.Point(13, 106)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(46, 13)
        Me.Label27.TabIndex = 70
        Me.Label27.Text = "Y Sigma"
        '
        'lblYSigma
        '
        Me.lblYSigma.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblYSigma.ForeColor = System.Drawing.Color.Black
        Me.lblYSigma.Location = New System.Drawing.Point(61, 103)
        Me.lblYSigma.Name = "lblYSigma"
        Me.lblYSigma.Size = New System.Drawing.Size(61, 20)
        Me.lblYSigma.TabIndex = 69
        Me.lblYSigma.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(125, 85)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(62, 13)
        Me.Label23.TabIndex = 68
        Me.Label23.Text = "arcseconds"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(13, 85)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(46, 13)
        Me.Label24.TabIndex = 67
        Me.Label24.Text = "X Sigma"
        '
        'lblXSigma
        '
        Me.lblXSigma.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblXSigma.ForeColor = System.Drawing.Color.Black
        Me.lblXSigma.Location = New System.Drawing.Point(61, 82)
        Me.lblXSigma.Name = "lblXSigma"
        Me.lblXSigma.Size = New System.Drawing.Size(61, 20)
        Me.lblXSigma.TabIndex = 66
        Me.lblXSigma.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdReCalc
        '
        Me.cmdReCalc.ForeColor = System.Drawing.Color.Black
        Me.cmdReCalc.Location = New System.Drawing.Point(358, 13)
        Me.cmdReCalc.Name = "cmdReCalc"
        Me.cmdReCalc.Size = New System.Drawing.Size(59, 22)
        Me.cmdReCalc.TabIndex = 65
        Me.cmdReCalc.Text = "RePlot"
        Me.cmdReCalc.UseVisualStyleBackColor = True
        '
        'txtDec
        '
        Me.txtDec.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtDec.Location = New System.Drawing.Point(288, 15)
        Me.txtDec.Name = "txtDec"
        Me.txtDec.Size = New System.Drawing.Size(61, 20)
        Me.txtDec.TabIndex = 64
        Me.txtDec.Text = "00 00 00"
        Me.txtDec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(213, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "Apparent Dec"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(125, 60)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 13)
        Me.Label16.TabIndex = 62
        Me.Label16.Text = "pix/second"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(15, 60)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 13)
        Me.Label19.TabIndex = 61
        Me.Label19.Text = "Velocity"
        '
        'lblVel
        '
        Me.lblVel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVel.ForeColor = System.Drawing.Color.Black
        Me.lblVel.Location = New System.Drawing.Point(61, 57)
        Me.lblVel.Name = "lblVel"
        Me.lblVel.Size = New System.Drawing.Size(61, 20)
        Me.lblVel.TabIndex = 60
        Me.lblVel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(125, 39)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(60, 13)
        Me.Label17.TabIndex = 59
        Me.Label17.Text = "pix/second"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(6, 39)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(53, 13)
        Me.Label18.TabIndex = 58
        Me.Label18.Text = "Y velocity"
        '
        'lblYvel
        '
        Me.lblYvel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblYvel.ForeColor = System.Drawing.Color.Black
        Me.lblYvel.Location = New System.Drawing.Point(61, 36)
        Me.lblYvel.Name = "lblYvel"
        Me.lblYvel.Size = New System.Drawing.Size(61, 20)
        Me.lblYvel.TabIndex = 57
        Me.lblYvel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(125, 18)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(60, 13)
        Me.Label14.TabIndex = 56
        Me.Label14.Text = "pix/second"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(6, 18)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 13)
        Me.Label15.TabIndex = 55
        Me.Label15.Text = "X velocity"
        '
        'lblXvel
        '
        Me.lblXvel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblXvel.ForeColor = System.Drawing.Color.Black
        Me.lblXvel.Location = New System.Drawing.Point(61, 15)
        Me.lblXvel.Name = "lblXvel"
        Me.lblXvel.Size = New System.Drawing.Size(61, 20)
        Me.lblXvel.TabIndex = 54
        Me.lblXvel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(355, 106)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 13)
        Me.Label13.TabIndex = 53
        Me.Label13.Text = "AS / pixel"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(355, 85)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(45, 13)
        Me.Label12.TabIndex = 52
        Me.Label12.Text = "degrees"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(222, 106)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(66, 13)
        Me.Label11.TabIndex = 51
        Me.Label11.Text = "Image Scale"
        '
        'lblImageScale
        '
        Me.lblImageScale.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblImageScale.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblImageScale.Location = New System.Drawing.Point(291, 103)
        Me.lblImageScale.Name = "lblImageScale"
        Me.lblImageScale.Size = New System.Drawing.Size(61, 20)
        Me.lblImageScale.TabIndex = 50
        Me.lblImageScale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(215, 85)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(73, 13)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Camera Angle"
        '
        'lblCameraAngle
        '
        Me.lblCameraAngle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCameraAngle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCameraAngle.Location = New System.Drawing.Point(291, 82)
        Me.lblCameraAngle.Name = "lblCameraAngle"
        Me.lblCameraAngle.Size = New System.Drawing.Size(61, 20)
        Me.lblCameraAngle.TabIndex = 48
        Me.lblCameraAngle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.txtRejectSigma)
        Me.GroupBox1.Controls.Add(Me.chkReject)
        Me.GroupBox1.Controls.Add(Me.cmdReplot)
        Me.GroupBox1.Controls.Add(Me.txtStopTime)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtStartTime)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(13, 169)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(177, 131)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Image Selection"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(121, 50)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(47, 13)
        Me.Label22.TabIndex = 62
        Me.Label22.Text = "seconds"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(121, 27)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(47, 13)
        Me.Label21.TabIndex = 61
        Me.Label21.Text = "seconds"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(140, 82)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(34, 13)
        Me.Label20.TabIndex = 60
        Me.Label20.Text = "sigma"
        '
        'txtRejectSigma
        '
        Me.txtRejectSigma.Location = New System.Drawing.Point(100, 79)
        Me.txtRejectSigma.Name = "txtRejectSigma"
        Me.txtRejectSigma.Size = New System.Drawing.Size(37, 20)
        Me.txtRejectSigma.TabIndex = 59
        Me.txtRejectSigma.Text = "2"
        Me.txtRejectSigma.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkReject
        '
        Me.chkReject.AutoSize = True
        Me.chkReject.ForeColor = System.Drawing.Color.Black
        Me.chkReject.Location = New System.Drawing.Point(5, 81)
        Me.chkReject.Name = "chkReject"
        Me.chkReject.Size = New System.Drawing.Size(95, 17)
        Me.chkReject.TabIndex = 58
        Me.chkReject.Text = "Reject Outliers"
        Me.chkReject.UseVisualStyleBackColor = True
        '
        'cmdReplot
        '
        Me.cmdReplot.ForeColor = System.Drawing.Color.Black
        Me.cmdReplot.Location = New System.Drawing.Point(112, 104)
        Me.cmdReplot.Name = "cmdReplot"
        Me.cmdReplot.Size = New System.Drawing.Size(57, 23)
        Me.cmdReplot.TabIndex = 57
        Me.cmdReplot.Text = "RePlot"
        Me.cmdReplot.UseVisualStyleBackColor = True
        '
        'txtStopTime
        '
        Me.txtStopTime.Location = New System.Drawing.Point(66, 47)
        Me.txtStopTime.Name = "txtStopTime"
        Me.txtStopTime.Size = New System.Drawing.Size(49, 20)
        Me.txtStopTime.TabIndex = 56
        Me.txtStopTime.Text = "100000"
        Me.txtStopTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(10, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 13)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "Stop Time"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(9, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 54
        Me.Label7.Text = "Start Time"
        '
        'txtStartTime
        '
        Me.txtStartTime.Location = New System.Drawing.Point(66, 24)
        Me.txtStartTime.Name = "txtStartTime"
        Me.txtStartTime.Size = New System.Drawing.Size(49, 20)
        Me.txtStartTime.TabIndex = 53
        Me.txtStartTime.Text = "0"
        Me.txtStartTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(26, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Image"
        '
        'txtMax
        '
        Me.txtMax.Location = New System.Drawing.Point(79, 87)
        Me.txtMax.Name = "txtMax"
        Me.txtMax.Size = New System.Drawing.Size(39, 20)
        Me.txtMax.TabIndex = 46
        Me.txtMax.Text = "1000"
        Me.txtMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 13)
        Me.Label6.TabIndex = 45
        Me.Label6.Text = "Max Images"
        '
        'lblTime
        '
        Me.lblTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTime.Location = New System.Drawing.Point(171, 138)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(53, 20)
        Me.lblTime.TabIndex = 43
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNum
        '
        Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNum.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNum.Location = New System.Drawing.Point(65, 138)
        Me.lblNum.Name = "lblNum"
        Me.lblNum.Size = New System.Drawing.Size(61, 20)
        Me.lblNum.TabIndex = 42
        Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(446, 141)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 41
        Me.Label8.Text = "Centroid" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCoords
        '
        Me.lblCoords.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCoords.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCoords.Location = New System.Drawing.Point(493, 137)
        Me.lblCoords.Name = "lblCoords"
        Me.lblCoords.Size = New System.Drawing.Size(100, 20)
        Me.lblCoords.TabIndex = 40
        Me.lblCoords.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRMS
        '
        Me.lblRMS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRMS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblRMS.Location = New System.Drawing.Point(378, 138)
        Me.lblRMS.Name = "lblRMS"
        Me.lblRMS.Size = New System.Drawing.Size(43, 20)
        Me.lblRMS.TabIndex = 39
        Me.lblRMS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(345, 141)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "RMS" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFlux
        '
        Me.lblFlux.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFlux.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblFlux.Location = New System.Drawing.Point(272, 138)
        Me.lblFlux.Name = "lblFlux"
        Me.lblFlux.Size = New System.Drawing.Size(53, 20)
        Me.lblFlux.TabIndex = 37
        Me.lblFlux.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(243, 141)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Flux" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(138, 141)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Time" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(262, 84)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(90, 23)
        Me.Button1.TabIndex = 34
        Me.Button1.Text = "Kill Process"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Menu
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RichTextBox1.Location = New System.Drawing.Point(3, 3)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(631, 79)
        Me.RichTextBox1.TabIndex = 33
        Me.RichTextBox1.Text = resources.GetString("RichTextBox1.Text")
        '
        'lblFileName
        '
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileName.ForeColor = System.Drawing.Color.Maroon
        Me.lblFileName.Location = New System.Drawing.Point(6, 111)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(615, 23)
        Me.lblFileName.TabIndex = 32
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(125, 84)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(131, 23)
        Me.cmdBrowse.TabIndex = 30
        Me.cmdBrowse.Text = "Select Folder  and Start"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Label29)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Controls.Add(Me.rbXY)
        Me.Panel2.Controls.Add(Me.rbTY)
        Me.Panel2.Controls.Add(Me.rbTX)
        Me.Panel2.Controls.Add(Me.picGraphX)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 308)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(633, 343)
        Me.Panel2.TabIndex = 30
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.Color.Black
        Me.Label29.Location = New System.Drawing.Point(348, 6)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(66, 13)
        Me.Label29.TabIndex = 55
        Me.Label29.Text = "Plot Scaling:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbUsedPoints)
        Me.GroupBox3.Controls.Add(Me.rbAllPoints)
        Me.GroupBox3.Location = New System.Drawing.Point(416, -4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(204, 27)
        Me.GroupBox3.TabIndex = 34
        Me.GroupBox3.TabStop = False
        '
        'rbUsedPoints
        '
        Me.rbUsedPoints.AutoSize = True
        Me.rbUsedPoints.Location = New System.Drawing.Point(94, 7)
        Me.rbUsedPoints.Name = "rbUsedPoints"
        Me.rbUsedPoints.Size = New System.Drawing.Size(106, 17)
        Me.rbUsedPoints.TabIndex = 35
        Me.rbUsedPoints.Text = "Used Points Only"
        Me.rbUsedPoints.UseVisualStyleBackColor = True
        '
        'rbAllPoints
        '
        Me.rbAllPoints.AutoSize = True
        Me.rbAllPoints.Checked = True
        Me.rbAllPoints.Location = New System.Drawing.Point(9, 8)
        Me.rbAllPoints.Name = "rbAllPoints"
        Me.rbAllPoints.Size = New System.Drawing.Size(68, 17)
        Me.rbAllPoints.TabIndex = 34
        Me.rbAllPoints.TabStop = True
        Me.rbAllPoints.Text = "All Points"
        Me.rbAllPoints.UseVisualStyleBackColor = True
        '
        'rbXY
        '
        Me.rbXY.AutoSize = True
        Me.rbXY.Checked = True
        Me.rbXY.Location = New System.Drawing.Point(193, 3)
        Me.rbXY.Name = "rbXY"
        Me.rbXY.Size = New System.Drawing.Size(59, 17)
        Me.rbXY.TabIndex = 33
        Me.rbXY.TabStop = True
        Me.rbXY.Text = "X vs. Y"
        Me.rbXY.UseVisualStyleBackColor = True
        '
        'rbTY
        '
        Me.rbTY.AutoSize = True
        Me.rbTY.Location = New System.Drawing.Point(99, 3)
        Me.rbTY.Name = "rbTY"
        Me.rbTY.Size = New System.Drawing.Size(75, 17)
        Me.rbTY.TabIndex = 32
        Me.rbTY.Text = "Y vs. Time"
        Me.rbTY.UseVisualStyleBackColor = True
        '
        'rbTX
        '
        Me.rbTX.AutoSize = True
        Me.rbTX.Location = New System.Drawing.Point(12, 3)
        Me.rbTX.Name = "rbTX"
        Me.rbTX.Size = New System.Drawing.Size(75, 17)
        Me.rbTX.TabIndex = 31
        Me.rbTX.Text = "X vs. Time"
        Me.rbTX.UseVisualStyleBackColor = True
        '
        'picGraphX
        '
        Me.picGraphX.BackColor = System.Drawing.Color.Black
        Me.picGraphX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picGraphX.Location = New System.Drawing.Point(8, 25)
        Me.picGraphX.Name = "picGraphX"
        Me.picGraphX.Size = New System.Drawing.Size(510, 314)
        Me.picGraphX.TabIndex = 30
        Me.picGraphX.TabStop = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'fDriftCal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(633, 651)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "fDriftCal"
        Me.Text = "Drift Calibration Analysis"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.picGraphX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtMax As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblNum As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblCoords As System.Windows.Forms.Label
    Friend WithEvents lblRMS As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblFlux As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents picGraphX As System.Windows.Forms.PictureBox
    Friend WithEvents rbXY As System.Windows.Forms.RadioButton
    Friend WithEvents rbTY As System.Windows.Forms.RadioButton
    Friend WithEvents rbTX As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtStopTime As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtStartTime As System.Windows.Forms.TextBox
    Friend WithEvents cmdReplot As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblImageScale As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblCameraAngle As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblYvel As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblXvel As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblVel As System.Windows.Forms.Label
    Friend WithEvents txtDec As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdReCalc As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtRejectSigma As System.Windows.Forms.TextBox
    Friend WithEvents chkReject As System.Windows.Forms.CheckBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents lblRMSDiam As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents lblYSigma As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents lblXSigma As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbUsedPoints As System.Windows.Forms.RadioButton
    Friend WithEvents rbAllPoints As System.Windows.Forms.RadioButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
