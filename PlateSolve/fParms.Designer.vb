<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fParms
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
		Me.cmdDefault = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.txtMinStarSize = New System.Windows.Forms.TextBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.txtMaxPosError = New System.Windows.Forms.TextBox()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.txtEpoch = New System.Windows.Forms.TextBox()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.Label19 = New System.Windows.Forms.Label()
		Me.txtMinSNR = New System.Windows.Forms.TextBox()
		Me.Label20 = New System.Windows.Forms.Label()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.Label21 = New System.Windows.Forms.Label()
		Me.txtYSize = New System.Windows.Forms.TextBox()
		Me.txtXSize = New System.Windows.Forms.TextBox()
		Me.Label22 = New System.Windows.Forms.Label()
		Me.txtSaturation = New System.Windows.Forms.TextBox()
		Me.Label16 = New System.Windows.Forms.Label()
		Me.Label23 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.txtMaxMatchTime = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.txtMaxStars = New System.Windows.Forms.TextBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.rbVeryDeep = New System.Windows.Forms.RadioButton()
		Me.rbDeep = New System.Windows.Forms.RadioButton()
		Me.rbNormal = New System.Windows.Forms.RadioButton()
		Me.txtAspectXdivY = New System.Windows.Forms.TextBox()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.gbAlgorithm = New System.Windows.Forms.GroupBox()
		Me.chkGaiaLocal = New System.Windows.Forms.CheckBox()
		Me.chkUC4AllSky = New System.Windows.Forms.CheckBox()
		Me.chkUC4Local = New System.Windows.Forms.CheckBox()
		Me.chkTriangles = New System.Windows.Forms.CheckBox()
		Me.GroupBox3.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		Me.gbAlgorithm.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdDefault
		'
		Me.cmdDefault.Location = New System.Drawing.Point(12, 420)
		Me.cmdDefault.Name = "cmdDefault"
		Me.cmdDefault.Size = New System.Drawing.Size(90, 23)
		Me.cmdDefault.TabIndex = 18
		Me.cmdDefault.Text = "Default Values"
		Me.cmdDefault.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(107, 420)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(68, 23)
		Me.cmdCancel.TabIndex = 19
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(181, 420)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(62, 23)
		Me.cmdOK.TabIndex = 20
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(179, 33)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(51, 19)
		Me.Label3.TabIndex = 8
		Me.Label3.Text = "pixels"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtMinStarSize
		'
		Me.txtMinStarSize.Location = New System.Drawing.Point(125, 33)
		Me.txtMinStarSize.Name = "txtMinStarSize"
		Me.txtMinStarSize.Size = New System.Drawing.Size(53, 20)
		Me.txtMinStarSize.TabIndex = 1
		Me.txtMinStarSize.Text = "123.456"
		Me.txtMinStarSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(26, 32)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(98, 19)
		Me.Label4.TabIndex = 6
		Me.Label4.Text = "Min Star Size"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label13
		'
		Me.Label13.Location = New System.Drawing.Point(180, 77)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(50, 19)
		Me.Label13.TabIndex = 23
		Me.Label13.Text = "pixels"
		Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtMaxPosError
		'
		Me.txtMaxPosError.Location = New System.Drawing.Point(125, 77)
		Me.txtMaxPosError.Name = "txtMaxPosError"
		Me.txtMaxPosError.Size = New System.Drawing.Size(53, 20)
		Me.txtMaxPosError.TabIndex = 4
		Me.txtMaxPosError.Text = "123.456"
		Me.txtMaxPosError.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label14
		'
		Me.Label14.Location = New System.Drawing.Point(24, 76)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(100, 19)
		Me.Label14.TabIndex = 21
		Me.Label14.Text = "Max Position Error"
		Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtEpoch
		'
		Me.txtEpoch.Location = New System.Drawing.Point(125, 99)
		Me.txtEpoch.Name = "txtEpoch"
		Me.txtEpoch.Size = New System.Drawing.Size(53, 20)
		Me.txtEpoch.TabIndex = 5
		Me.txtEpoch.Text = "123.456"
		Me.txtEpoch.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label15
		'
		Me.Label15.Location = New System.Drawing.Point(24, 99)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(100, 19)
		Me.Label15.TabIndex = 26
		Me.Label15.Text = "Default Epoch"
		Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label19
		'
		Me.Label19.Location = New System.Drawing.Point(180, 118)
		Me.Label19.Name = "Label19"
		Me.Label19.Size = New System.Drawing.Size(50, 19)
		Me.Label19.TabIndex = 39
		Me.Label19.Text = "."
		Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtMinSNR
		'
		Me.txtMinSNR.Location = New System.Drawing.Point(125, 55)
		Me.txtMinSNR.Name = "txtMinSNR"
		Me.txtMinSNR.Size = New System.Drawing.Size(53, 20)
		Me.txtMinSNR.TabIndex = 3
		Me.txtMinSNR.Text = "123.456"
		Me.txtMinSNR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label20
		'
		Me.Label20.Location = New System.Drawing.Point(24, 54)
		Me.Label20.Name = "Label20"
		Me.Label20.Size = New System.Drawing.Size(100, 19)
		Me.Label20.TabIndex = 37
		Me.Label20.Text = "Min SNR"
		Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.Label21)
		Me.GroupBox3.Controls.Add(Me.txtYSize)
		Me.GroupBox3.Controls.Add(Me.txtXSize)
		Me.GroupBox3.Controls.Add(Me.Label22)
		Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
		Me.GroupBox3.Location = New System.Drawing.Point(12, 331)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(234, 46)
		Me.GroupBox3.TabIndex = 40
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "Default Image Size"
		'
		'Label21
		'
		Me.Label21.ForeColor = System.Drawing.Color.Black
		Me.Label21.Location = New System.Drawing.Point(169, 21)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(63, 19)
		Me.Label21.TabIndex = 36
		Me.Label21.Text = "arcminutes"
		Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtYSize
		'
		Me.txtYSize.Location = New System.Drawing.Point(101, 20)
		Me.txtYSize.Name = "txtYSize"
		Me.txtYSize.Size = New System.Drawing.Size(62, 20)
		Me.txtYSize.TabIndex = 16
		Me.txtYSize.Text = "123.45"
		Me.txtYSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'txtXSize
		'
		Me.txtXSize.Location = New System.Drawing.Point(14, 20)
		Me.txtXSize.Name = "txtXSize"
		Me.txtXSize.Size = New System.Drawing.Size(62, 20)
		Me.txtXSize.TabIndex = 15
		Me.txtXSize.Text = "123.45"
		Me.txtXSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label22
		'
		Me.Label22.ForeColor = System.Drawing.Color.Black
		Me.Label22.Location = New System.Drawing.Point(77, 20)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(26, 19)
		Me.Label22.TabIndex = 32
		Me.Label22.Text = "X"
		Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'txtSaturation
		'
		Me.txtSaturation.Location = New System.Drawing.Point(125, 121)
		Me.txtSaturation.Name = "txtSaturation"
		Me.txtSaturation.Size = New System.Drawing.Size(53, 20)
		Me.txtSaturation.TabIndex = 6
		Me.txtSaturation.Text = "123.456"
		Me.txtSaturation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label16
		'
		Me.Label16.Location = New System.Drawing.Point(24, 121)
		Me.Label16.Name = "Label16"
		Me.Label16.Size = New System.Drawing.Size(100, 19)
		Me.Label16.TabIndex = 41
		Me.Label16.Text = "Saturation"
		Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'Label23
		'
		Me.Label23.Location = New System.Drawing.Point(184, 121)
		Me.Label23.Name = "Label23"
		Me.Label23.Size = New System.Drawing.Size(50, 19)
		Me.Label23.TabIndex = 43
		Me.Label23.Text = "ADUs"
		Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(184, 147)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(50, 19)
		Me.Label1.TabIndex = 46
		Me.Label1.Text = "seconds"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtMaxMatchTime
		'
		Me.txtMaxMatchTime.Location = New System.Drawing.Point(125, 147)
		Me.txtMaxMatchTime.Name = "txtMaxMatchTime"
		Me.txtMaxMatchTime.Size = New System.Drawing.Size(53, 20)
		Me.txtMaxMatchTime.TabIndex = 7
		Me.txtMaxMatchTime.Text = "123.456"
		Me.txtMaxMatchTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(24, 147)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(100, 19)
		Me.Label2.TabIndex = 44
		Me.Label2.Text = "Max Match Time"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txtMaxStars
		'
		Me.txtMaxStars.Location = New System.Drawing.Point(125, 11)
		Me.txtMaxStars.Name = "txtMaxStars"
		Me.txtMaxStars.Size = New System.Drawing.Size(53, 20)
		Me.txtMaxStars.TabIndex = 0
		Me.txtMaxStars.Text = "123.456"
		Me.txtMaxStars.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'Label6
		'
		Me.Label6.Location = New System.Drawing.Point(26, 10)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(98, 19)
		Me.Label6.TabIndex = 47
		Me.Label6.Text = "Max Stars"
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.rbVeryDeep)
		Me.GroupBox1.Controls.Add(Me.rbDeep)
		Me.GroupBox1.Controls.Add(Me.rbNormal)
		Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
		Me.GroupBox1.Location = New System.Drawing.Point(12, 277)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(234, 46)
		Me.GroupBox1.TabIndex = 49
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Catalog Depth"
		'
		'rbVeryDeep
		'
		Me.rbVeryDeep.AutoSize = True
		Me.rbVeryDeep.ForeColor = System.Drawing.Color.Black
		Me.rbVeryDeep.Location = New System.Drawing.Point(145, 19)
		Me.rbVeryDeep.Name = "rbVeryDeep"
		Me.rbVeryDeep.Size = New System.Drawing.Size(75, 17)
		Me.rbVeryDeep.TabIndex = 14
		Me.rbVeryDeep.Text = "Very Deep"
		Me.rbVeryDeep.UseVisualStyleBackColor = True
		'
		'rbDeep
		'
		Me.rbDeep.AutoSize = True
		Me.rbDeep.ForeColor = System.Drawing.Color.Black
		Me.rbDeep.Location = New System.Drawing.Point(86, 19)
		Me.rbDeep.Name = "rbDeep"
		Me.rbDeep.Size = New System.Drawing.Size(51, 17)
		Me.rbDeep.TabIndex = 13
		Me.rbDeep.Text = "Deep"
		Me.rbDeep.UseVisualStyleBackColor = True
		'
		'rbNormal
		'
		Me.rbNormal.AutoSize = True
		Me.rbNormal.Checked = True
		Me.rbNormal.ForeColor = System.Drawing.Color.Black
		Me.rbNormal.Location = New System.Drawing.Point(15, 19)
		Me.rbNormal.Name = "rbNormal"
		Me.rbNormal.Size = New System.Drawing.Size(58, 17)
		Me.rbNormal.TabIndex = 12
		Me.rbNormal.TabStop = True
		Me.rbNormal.Text = "Normal"
		Me.rbNormal.UseVisualStyleBackColor = True
		'
		'txtAspectXdivY
		'
		Me.txtAspectXdivY.Location = New System.Drawing.Point(152, 382)
		Me.txtAspectXdivY.Name = "txtAspectXdivY"
		Me.txtAspectXdivY.Size = New System.Drawing.Size(53, 20)
		Me.txtAspectXdivY.TabIndex = 17
		Me.txtAspectXdivY.Text = "123.456"
		Me.txtAspectXdivY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.txtAspectXdivY.Visible = False
		'
		'Label7
		'
		Me.Label7.Location = New System.Drawing.Point(24, 382)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(125, 19)
		Me.Label7.TabIndex = 50
		Me.Label7.Text = "Pixel Aspect Ratio (X/Y)"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.Label7.Visible = False
		'
		'gbAlgorithm
		'
		Me.gbAlgorithm.Controls.Add(Me.chkGaiaLocal)
		Me.gbAlgorithm.Controls.Add(Me.chkUC4AllSky)
		Me.gbAlgorithm.Controls.Add(Me.chkUC4Local)
		Me.gbAlgorithm.Controls.Add(Me.chkTriangles)
		Me.gbAlgorithm.ForeColor = System.Drawing.Color.Blue
		Me.gbAlgorithm.Location = New System.Drawing.Point(9, 177)
		Me.gbAlgorithm.Name = "gbAlgorithm"
		Me.gbAlgorithm.Size = New System.Drawing.Size(237, 94)
		Me.gbAlgorithm.TabIndex = 52
		Me.gbAlgorithm.TabStop = False
		Me.gbAlgorithm.Text = "Matching Algorithms"
		'
		'chkGaiaLocal
		'
		Me.chkGaiaLocal.AutoSize = True
		Me.chkGaiaLocal.Checked = True
		Me.chkGaiaLocal.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkGaiaLocal.ForeColor = System.Drawing.Color.Black
		Me.chkGaiaLocal.Location = New System.Drawing.Point(125, 19)
		Me.chkGaiaLocal.Name = "chkGaiaLocal"
		Me.chkGaiaLocal.Size = New System.Drawing.Size(111, 17)
		Me.chkGaiaLocal.TabIndex = 9
		Me.chkGaiaLocal.Text = "Gaia Local Quads"
		Me.chkGaiaLocal.UseVisualStyleBackColor = True
		'
		'chkUC4AllSky
		'
		Me.chkUC4AllSky.AutoSize = True
		Me.chkUC4AllSky.Checked = True
		Me.chkUC4AllSky.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkUC4AllSky.ForeColor = System.Drawing.Color.Black
		Me.chkUC4AllSky.Location = New System.Drawing.Point(13, 65)
		Me.chkUC4AllSky.Name = "chkUC4AllSky"
		Me.chkUC4AllSky.Size = New System.Drawing.Size(99, 17)
		Me.chkUC4AllSky.TabIndex = 11
		Me.chkUC4AllSky.Text = "UCAC4 All Sky "
		Me.chkUC4AllSky.UseVisualStyleBackColor = True
		'
		'chkUC4Local
		'
		Me.chkUC4Local.AutoSize = True
		Me.chkUC4Local.Checked = True
		Me.chkUC4Local.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkUC4Local.ForeColor = System.Drawing.Color.Black
		Me.chkUC4Local.Location = New System.Drawing.Point(13, 42)
		Me.chkUC4Local.Name = "chkUC4Local"
		Me.chkUC4Local.Size = New System.Drawing.Size(124, 17)
		Me.chkUC4Local.TabIndex = 10
		Me.chkUC4Local.Text = "UCAC4 Local Quads"
		Me.chkUC4Local.UseVisualStyleBackColor = True
		'
		'chkTriangles
		'
		Me.chkTriangles.AutoSize = True
		Me.chkTriangles.Checked = True
		Me.chkTriangles.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkTriangles.ForeColor = System.Drawing.Color.Black
		Me.chkTriangles.Location = New System.Drawing.Point(12, 19)
		Me.chkTriangles.Name = "chkTriangles"
		Me.chkTriangles.Size = New System.Drawing.Size(69, 17)
		Me.chkTriangles.TabIndex = 8
		Me.chkTriangles.Text = "Triangles"
		Me.chkTriangles.UseVisualStyleBackColor = True
		'
		'fParms
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(255, 450)
		Me.Controls.Add(Me.gbAlgorithm)
		Me.Controls.Add(Me.txtAspectXdivY)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.txtMaxStars)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.txtMaxMatchTime)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label23)
		Me.Controls.Add(Me.txtSaturation)
		Me.Controls.Add(Me.Label16)
		Me.Controls.Add(Me.GroupBox3)
		Me.Controls.Add(Me.Label19)
		Me.Controls.Add(Me.txtMinSNR)
		Me.Controls.Add(Me.Label20)
		Me.Controls.Add(Me.txtEpoch)
		Me.Controls.Add(Me.Label15)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.txtMaxPosError)
		Me.Controls.Add(Me.Label14)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.txtMinStarSize)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdDefault)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "fParms"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Platesolve Parameters"
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox3.PerformLayout()
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		Me.gbAlgorithm.ResumeLayout(False)
		Me.gbAlgorithm.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents cmdDefault As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents txtMinStarSize As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents txtMaxPosError As System.Windows.Forms.TextBox
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents txtEpoch As System.Windows.Forms.TextBox
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents txtMinSNR As System.Windows.Forms.TextBox
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents txtYSize As System.Windows.Forms.TextBox
	Friend WithEvents txtXSize As System.Windows.Forms.TextBox
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents txtSaturation As System.Windows.Forms.TextBox
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtMaxMatchTime As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtMaxStars As System.Windows.Forms.TextBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents rbVeryDeep As System.Windows.Forms.RadioButton
	Friend WithEvents rbDeep As System.Windows.Forms.RadioButton
	Friend WithEvents rbNormal As System.Windows.Forms.RadioButton
	Friend WithEvents txtAspectXdivY As System.Windows.Forms.TextBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents gbAlgorithm As System.Windows.Forms.GroupBox
	Friend WithEvents chkGaiaLocal As System.Windows.Forms.CheckBox
	Friend WithEvents chkUC4AllSky As System.Windows.Forms.CheckBox
	Friend WithEvents chkUC4Local As System.Windows.Forms.CheckBox
	Friend WithEvents chkTriangles As System.Windows.Forms.CheckBox
End Class
