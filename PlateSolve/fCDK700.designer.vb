<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCDK700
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
        Me.lblGammaM = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblImSize = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtVr = New System.Windows.Forms.TextBox
        Me.txtUr = New System.Windows.Forms.TextBox
        Me.cmdCalc = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtTheta = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtAlphaM = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtPhi0 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtR2 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtYr = New System.Windows.Forms.TextBox
        Me.txtXr = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtPhiM = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtDecTarg = New System.Windows.Forms.TextBox
        Me.txtRATarg = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.lblRA1 = New System.Windows.Forms.Label
        Me.lblDec1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblGammaM
        '
        Me.lblGammaM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGammaM.ForeColor = System.Drawing.Color.Black
        Me.lblGammaM.Location = New System.Drawing.Point(101, 9)
        Me.lblGammaM.Name = "lblGammaM"
        Me.lblGammaM.Size = New System.Drawing.Size(52, 20)
        Me.lblGammaM.TabIndex = 7
        Me.lblGammaM.Text = "0.0"
        Me.lblGammaM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(20, 12)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Image Rotation"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(159, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "degrees"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(24, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Image Size"
        '
        'lblImSize
        '
        Me.lblImSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblImSize.ForeColor = System.Drawing.Color.Black
        Me.lblImSize.Location = New System.Drawing.Point(85, 34)
        Me.lblImSize.Name = "lblImSize"
        Me.lblImSize.Size = New System.Drawing.Size(76, 20)
        Me.lblImSize.TabIndex = 10
        Me.lblImSize.Text = "N/A"
        Me.lblImSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(163, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "pixels"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtVr)
        Me.GroupBox1.Controls.Add(Me.txtUr)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(23, 67)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(249, 54)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Port 1 Measured Center of Rotation"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(164, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "pixels"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(26, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "(Ur, Vr)"
        '
        'txtVr
        '
        Me.txtVr.Location = New System.Drawing.Point(117, 21)
        Me.txtVr.Name = "txtVr"
        Me.txtVr.Size = New System.Drawing.Size(44, 20)
        Me.txtVr.TabIndex = 15
        Me.txtVr.Text = "0.0"
        Me.txtVr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtUr
        '
        Me.txtUr.Location = New System.Drawing.Point(69, 21)
        Me.txtUr.Name = "txtUr"
        Me.txtUr.Size = New System.Drawing.Size(44, 20)
        Me.txtUr.TabIndex = 14
        Me.txtUr.Text = "0.0"
        Me.txtUr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdCalc
        '
        Me.cmdCalc.Location = New System.Drawing.Point(255, 653)
        Me.cmdCalc.Name = "cmdCalc"
        Me.cmdCalc.Size = New System.Drawing.Size(63, 23)
        Me.cmdCalc.TabIndex = 15
        Me.cmdCalc.Text = "Calculate"
        Me.cmdCalc.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 429)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(306, 212)
        Me.ListBox1.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(22, 124)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(131, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Reported Paralactic Angle"
        '
        'txtTheta
        '
        Me.txtTheta.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.txtTheta.Location = New System.Drawing.Point(159, 121)
        Me.txtTheta.Name = "txtTheta"
        Me.txtTheta.Size = New System.Drawing.Size(45, 20)
        Me.txtTheta.TabIndex = 17
        Me.txtTheta.Text = "0.0"
        Me.txtTheta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(210, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "degrees"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(210, 148)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(45, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "degrees"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(45, 148)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(108, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Port 1 Rotation Angle"
        '
        'txtAlphaM
        '
        Me.txtAlphaM.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.txtAlphaM.Location = New System.Drawing.Point(159, 145)
        Me.txtAlphaM.Name = "txtAlphaM"
        Me.txtAlphaM.Size = New System.Drawing.Size(45, 20)
        Me.txtAlphaM.TabIndex = 20
        Me.txtAlphaM.Text = "0.0"
        Me.txtAlphaM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.txtPhi0)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.txtR2)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.txtYr)
        Me.GroupBox2.Controls.Add(Me.txtXr)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(23, 173)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(249, 96)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Port 2 Measured Center of Rotation and Offsets"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(163, 70)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(33, 13)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "pixels"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(12, 70)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(99, 13)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "Rotation Zero, Phi0"
        '
        'txtPhi0
        '
        Me.txtPhi0.Location = New System.Drawing.Point(113, 67)
        Me.txtPhi0.Name = "txtPhi0"
        Me.txtPhi0.Size = New System.Drawing.Size(44, 20)
        Me.txtPhi0.TabIndex = 21
        Me.txtPhi0.Text = "0.0"
        Me.txtPhi0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(163, 47)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(33, 13)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "pixels"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(20, 47)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(91, 13)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "Offset Radius, R2"
        '
        'txtR2
        '
        Me.txtR2.Location = New System.Drawing.Point(113, 44)
        Me.txtR2.Name = "txtR2"
        Me.txtR2.Size = New System.Drawing.Size(44, 20)
        Me.txtR2.TabIndex = 18
        Me.txtR2.Text = "0.0"
        Me.txtR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(160, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "pixels"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(23, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(39, 13)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "(Xr, Yr)"
        '
        'txtYr
        '
        Me.txtYr.Location = New System.Drawing.Point(113, 21)
        Me.txtYr.Name = "txtYr"
        Me.txtYr.Size = New System.Drawing.Size(44, 20)
        Me.txtYr.TabIndex = 15
        Me.txtYr.Text = "0.0"
        Me.txtYr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtXr
        '
        Me.txtXr.Location = New System.Drawing.Point(65, 21)
        Me.txtXr.Name = "txtXr"
        Me.txtXr.Size = New System.Drawing.Size(44, 20)
        Me.txtXr.TabIndex = 14
        Me.txtXr.Text = "0.0"
        Me.txtXr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(210, 278)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(45, 13)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "degrees"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(45, 278)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(108, 13)
        Me.Label16.TabIndex = 25
        Me.Label16.Text = "Port 2 Rotation Angle"
        '
        'txtPhiM
        '
        Me.txtPhiM.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.txtPhiM.Location = New System.Drawing.Point(159, 275)
        Me.txtPhiM.Name = "txtPhiM"
        Me.txtPhiM.Size = New System.Drawing.Size(45, 20)
        Me.txtPhiM.TabIndex = 24
        Me.txtPhiM.Text = "0.0"
        Me.txtPhiM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.txtDecTarg)
        Me.GroupBox3.Controls.Add(Me.txtRATarg)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox3.Location = New System.Drawing.Point(23, 303)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(249, 54)
        Me.GroupBox3.TabIndex = 27
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "J2000 Target Coords"
        '
        'txtDecTarg
        '
        Me.txtDecTarg.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtDecTarg.Location = New System.Drawing.Point(149, 21)
        Me.txtDecTarg.Name = "txtDecTarg"
        Me.txtDecTarg.Size = New System.Drawing.Size(71, 20)
        Me.txtDecTarg.TabIndex = 15
        Me.txtDecTarg.Text = "-89 59 59.9"
        Me.txtDecTarg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtRATarg
        '
        Me.txtRATarg.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtRATarg.Location = New System.Drawing.Point(41, 21)
        Me.txtRATarg.Name = "txtRATarg"
        Me.txtRATarg.Size = New System.Drawing.Size(70, 20)
        Me.txtRATarg.TabIndex = 14
        Me.txtRATarg.Text = "23 59 59.9"
        Me.txtRATarg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(17, 24)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(22, 13)
        Me.Label19.TabIndex = 17
        Me.Label19.Text = "RA"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(120, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(27, 13)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = "Dec"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblDec1)
        Me.GroupBox4.Controls.Add(Me.lblRA1)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox4.Location = New System.Drawing.Point(23, 363)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(249, 54)
        Me.GroupBox4.TabIndex = 28
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "J2000 Coords at Port 1 Rotation Center"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(120, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(27, 13)
        Me.Label21.TabIndex = 18
        Me.Label21.Text = "Dec"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(17, 24)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(22, 13)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "RA"
        '
        'lblRA1
        '
        Me.lblRA1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRA1.ForeColor = System.Drawing.Color.Black
        Me.lblRA1.Location = New System.Drawing.Point(41, 20)
        Me.lblRA1.Name = "lblRA1"
        Me.lblRA1.Size = New System.Drawing.Size(70, 20)
        Me.lblRA1.TabIndex = 19
        Me.lblRA1.Text = "N/A"
        Me.lblRA1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDec1
        '
        Me.lblDec1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDec1.ForeColor = System.Drawing.Color.Black
        Me.lblDec1.Location = New System.Drawing.Point(149, 20)
        Me.lblDec1.Name = "lblDec1"
        Me.lblDec1.Size = New System.Drawing.Size(71, 20)
        Me.lblDec1.TabIndex = 20
        Me.lblDec1.Text = "N/A"
        Me.lblDec1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fCDK700
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 688)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtPhiM)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtAlphaM)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtTheta)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.cmdCalc)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblImSize)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblGammaM)
        Me.Controls.Add(Me.Label10)
        Me.Name = "fCDK700"
        Me.Text = "CDK700 Port Transforms"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblGammaM As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblImSize As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtVr As System.Windows.Forms.TextBox
    Friend WithEvents txtUr As System.Windows.Forms.TextBox
    Friend WithEvents cmdCalc As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtTheta As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAlphaM As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtR2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtYr As System.Windows.Forms.TextBox
    Friend WithEvents txtXr As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtPhi0 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtPhiM As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtDecTarg As System.Windows.Forms.TextBox
    Friend WithEvents txtRATarg As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDec1 As System.Windows.Forms.Label
    Friend WithEvents lblRA1 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
End Class
