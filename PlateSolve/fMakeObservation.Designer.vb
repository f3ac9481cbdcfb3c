<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMakeObservation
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
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.rbOnlySubfolders = New System.Windows.Forms.RadioButton()
        Me.rbOnlyInFolder = New System.Windows.Forms.RadioButton()
        Me.lblNumFiles = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblImageDirectory = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cmdAnalyze = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbSqrtSEMP = New System.Windows.Forms.RadioButton()
        Me.rbNoWeighting = New System.Windows.Forms.RadioButton()
        Me.txtEpoch = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMustAppearInPercent = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkRejectSaturated = New System.Windows.Forms.CheckBox()
        Me.txtMinSNR = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtInclusionCirclePercent = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSatVal = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSigmaToss = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOrder = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cmdGaiaEDR3CSV = New System.Windows.Forms.Button()
        Me.lblGaiaEDR3CSV = New System.Windows.Forms.Label()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.txtOrderAR = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdBrowse)
        Me.GroupBox1.Controls.Add(Me.rbOnlySubfolders)
        Me.GroupBox1.Controls.Add(Me.rbOnlyInFolder)
        Me.GroupBox1.Controls.Add(Me.lblNumFiles)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblImageDirectory)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(26, 21)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1352, 169)
        Me.GroupBox1.TabIndex = 51
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Folder Containing PlateSolve CSV Files"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(1222, 46)
        Me.cmdBrowse.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(100, 52)
        Me.cmdBrowse.TabIndex = 71
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'rbOnlySubfolders
        '
        Me.rbOnlySubfolders.AutoSize = True
        Me.rbOnlySubfolders.ForeColor = System.Drawing.Color.Black
        Me.rbOnlySubfolders.Location = New System.Drawing.Point(318, 113)
        Me.rbOnlySubfolders.Margin = New System.Windows.Forms.Padding(4)
        Me.rbOnlySubfolders.Name = "rbOnlySubfolders"
        Me.rbOnlySubfolders.Size = New System.Drawing.Size(305, 29)
        Me.rbOnlySubfolders.TabIndex = 68
        Me.rbOnlySubfolders.Text = "Files in all direct subfolders"
        Me.rbOnlySubfolders.UseVisualStyleBackColor = True
        '
        'rbOnlyInFolder
        '
        Me.rbOnlyInFolder.AutoSize = True
        Me.rbOnlyInFolder.Checked = True
        Me.rbOnlyInFolder.ForeColor = System.Drawing.Color.Black
        Me.rbOnlyInFolder.Location = New System.Drawing.Point(30, 113)
        Me.rbOnlyInFolder.Margin = New System.Windows.Forms.Padding(4)
        Me.rbOnlyInFolder.Name = "rbOnlyInFolder"
        Me.rbOnlyInFolder.Size = New System.Drawing.Size(255, 29)
        Me.rbOnlyInFolder.TabIndex = 67
        Me.rbOnlyInFolder.TabStop = True
        Me.rbOnlyInFolder.Text = "Only files in this folder"
        Me.rbOnlyInFolder.UseVisualStyleBackColor = True
        '
        'lblNumFiles
        '
        Me.lblNumFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumFiles.ForeColor = System.Drawing.Color.Black
        Me.lblNumFiles.Location = New System.Drawing.Point(1212, 110)
        Me.lblNumFiles.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNumFiles.Name = "lblNumFiles"
        Me.lblNumFiles.Size = New System.Drawing.Size(108, 37)
        Me.lblNumFiles.TabIndex = 53
        Me.lblNumFiles.Text = "N/A"
        Me.lblNumFiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(996, 115)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(212, 25)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "Number of CSV Files"
        '
        'lblImageDirectory
        '
        Me.lblImageDirectory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblImageDirectory.ForeColor = System.Drawing.Color.Maroon
        Me.lblImageDirectory.Location = New System.Drawing.Point(28, 52)
        Me.lblImageDirectory.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblImageDirectory.Name = "lblImageDirectory"
        Me.lblImageDirectory.Size = New System.Drawing.Size(1176, 38)
        Me.lblImageDirectory.TabIndex = 51
        Me.lblImageDirectory.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdAnalyze
        '
        Me.cmdAnalyze.Location = New System.Drawing.Point(1212, 715)
        Me.cmdAnalyze.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdAnalyze.Name = "cmdAnalyze"
        Me.cmdAnalyze.Size = New System.Drawing.Size(136, 52)
        Me.cmdAnalyze.TabIndex = 53
        Me.cmdAnalyze.Text = "Analyze"
        Me.cmdAnalyze.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.Green
        Me.lblStatus.Location = New System.Drawing.Point(26, 721)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(1162, 38)
        Me.lblStatus.TabIndex = 54
        Me.lblStatus.Text = "Ready..."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 25
        Me.ListBox1.Location = New System.Drawing.Point(12, 783)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(1362, 629)
        Me.ListBox1.TabIndex = 55
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.txtEpoch)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtMustAppearInPercent)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.chkRejectSaturated)
        Me.GroupBox2.Controls.Add(Me.txtMinSNR)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtInclusionCirclePercent)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.txtSatVal)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtSigmaToss)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(26, 200)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Size = New System.Drawing.Size(1352, 306)
        Me.GroupBox2.TabIndex = 69
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Criteria for Use as a Precision Astrometry PlateSolve Star"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbSqrtSEMP)
        Me.GroupBox3.Controls.Add(Me.rbNoWeighting)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox3.Location = New System.Drawing.Point(954, 133)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox3.Size = New System.Drawing.Size(268, 129)
        Me.GroupBox3.TabIndex = 86
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Weighting"
        '
        'rbSqrtSEMP
        '
        Me.rbSqrtSEMP.AutoSize = True
        Me.rbSqrtSEMP.Checked = True
        Me.rbSqrtSEMP.ForeColor = System.Drawing.Color.Black
        Me.rbSqrtSEMP.Location = New System.Drawing.Point(50, 77)
        Me.rbSqrtSEMP.Margin = New System.Windows.Forms.Padding(6)
        Me.rbSqrtSEMP.Name = "rbSqrtSEMP"
        Me.rbSqrtSEMP.Size = New System.Drawing.Size(195, 29)
        Me.rbSqrtSEMP.TabIndex = 1
        Me.rbSqrtSEMP.TabStop = True
        Me.rbSqrtSEMP.Text = "1 / sqrt( SEMP )"
        Me.rbSqrtSEMP.UseVisualStyleBackColor = True
        '
        'rbNoWeighting
        '
        Me.rbNoWeighting.AutoSize = True
        Me.rbNoWeighting.ForeColor = System.Drawing.Color.Black
        Me.rbNoWeighting.Location = New System.Drawing.Point(50, 37)
        Me.rbNoWeighting.Margin = New System.Windows.Forms.Padding(6)
        Me.rbNoWeighting.Name = "rbNoWeighting"
        Me.rbNoWeighting.Size = New System.Drawing.Size(94, 29)
        Me.rbNoWeighting.TabIndex = 0
        Me.rbNoWeighting.Text = "None"
        Me.rbNoWeighting.UseVisualStyleBackColor = True
        '
        'txtEpoch
        '
        Me.txtEpoch.Location = New System.Drawing.Point(1100, 58)
        Me.txtEpoch.Margin = New System.Windows.Forms.Padding(4)
        Me.txtEpoch.Name = "txtEpoch"
        Me.txtEpoch.Size = New System.Drawing.Size(118, 31)
        Me.txtEpoch.TabIndex = 85
        Me.txtEpoch.Text = "2021.5"
        Me.txtEpoch.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(920, 63)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(181, 25)
        Me.Label12.TabIndex = 84
        Me.Label12.Text = "Epoch (years AD)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(398, 250)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(183, 25)
        Me.Label8.TabIndex = 83
        Me.Label8.Text = "percent of images"
        '
        'txtMustAppearInPercent
        '
        Me.txtMustAppearInPercent.Location = New System.Drawing.Point(280, 242)
        Me.txtMustAppearInPercent.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMustAppearInPercent.Name = "txtMustAppearInPercent"
        Me.txtMustAppearInPercent.Size = New System.Drawing.Size(100, 31)
        Me.txtMustAppearInPercent.TabIndex = 82
        Me.txtMustAppearInPercent.Text = "65"
        Me.txtMustAppearInPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(112, 250)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(157, 25)
        Me.Label10.TabIndex = 81
        Me.Label10.Text = "Must Appear in"
        '
        'chkRejectSaturated
        '
        Me.chkRejectSaturated.AutoSize = True
        Me.chkRejectSaturated.Checked = True
        Me.chkRejectSaturated.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRejectSaturated.ForeColor = System.Drawing.Color.Black
        Me.chkRejectSaturated.Location = New System.Drawing.Point(512, 62)
        Me.chkRejectSaturated.Margin = New System.Windows.Forms.Padding(6)
        Me.chkRejectSaturated.Name = "chkRejectSaturated"
        Me.chkRejectSaturated.Size = New System.Drawing.Size(260, 29)
        Me.chkRejectSaturated.TabIndex = 80
        Me.chkRejectSaturated.Text = "Reject Saturated Stars"
        Me.chkRejectSaturated.UseVisualStyleBackColor = True
        '
        'txtMinSNR
        '
        Me.txtMinSNR.Location = New System.Drawing.Point(280, 196)
        Me.txtMinSNR.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMinSNR.Name = "txtMinSNR"
        Me.txtMinSNR.Size = New System.Drawing.Size(100, 31)
        Me.txtMinSNR.TabIndex = 79
        Me.txtMinSNR.Text = "40"
        Me.txtMinSNR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(120, 202)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(148, 25)
        Me.Label9.TabIndex = 78
        Me.Label9.Text = "Minimum SNR"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(392, 110)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(258, 25)
        Me.Label6.TabIndex = 77
        Me.Label6.Text = "percent of inscribed circle"
        '
        'txtInclusionCirclePercent
        '
        Me.txtInclusionCirclePercent.Location = New System.Drawing.Point(280, 102)
        Me.txtInclusionCirclePercent.Margin = New System.Windows.Forms.Padding(4)
        Me.txtInclusionCirclePercent.Name = "txtInclusionCirclePercent"
        Me.txtInclusionCirclePercent.Size = New System.Drawing.Size(100, 31)
        Me.txtInclusionCirclePercent.TabIndex = 76
        Me.txtInclusionCirclePercent.Text = "94"
        Me.txtInclusionCirclePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(28, 110)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(250, 25)
        Me.Label7.TabIndex = 75
        Me.Label7.Text = "Inclusion Circle Diameter"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(392, 63)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 25)
        Me.Label5.TabIndex = 74
        Me.Label5.Text = "ADUs"
        '
        'txtSatVal
        '
        Me.txtSatVal.Location = New System.Drawing.Point(280, 56)
        Me.txtSatVal.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSatVal.Name = "txtSatVal"
        Me.txtSatVal.Size = New System.Drawing.Size(100, 31)
        Me.txtSatVal.TabIndex = 73
        Me.txtSatVal.Text = "60000"
        Me.txtSatVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(164, 62)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 25)
        Me.Label4.TabIndex = 72
        Me.Label4.Text = "Saturation"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(398, 158)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 25)
        Me.Label3.TabIndex = 71
        Me.Label3.Text = "sigma"
        '
        'txtSigmaToss
        '
        Me.txtSigmaToss.Location = New System.Drawing.Point(280, 150)
        Me.txtSigmaToss.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSigmaToss.Name = "txtSigmaToss"
        Me.txtSigmaToss.Size = New System.Drawing.Size(100, 31)
        Me.txtSigmaToss.TabIndex = 70
        Me.txtSigmaToss.Text = "2"
        Me.txtSigmaToss.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(110, 158)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 25)
        Me.Label1.TabIndex = 69
        Me.Label1.Text = "Toss Outliers at "
        '
        'txtOrder
        '
        Me.txtOrder.Location = New System.Drawing.Point(414, 530)
        Me.txtOrder.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOrder.Name = "txtOrder"
        Me.txtOrder.Size = New System.Drawing.Size(100, 31)
        Me.txtOrder.TabIndex = 84
        Me.txtOrder.Text = "3"
        Me.txtOrder.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(99, 533)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(307, 25)
        Me.Label11.TabIndex = 83
        Me.Label11.Text = "Position Bipolynomial Fit Order"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmdGaiaEDR3CSV)
        Me.GroupBox4.Controls.Add(Me.lblGaiaEDR3CSV)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(26, 581)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox4.Size = New System.Drawing.Size(1352, 115)
        Me.GroupBox4.TabIndex = 85
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Gaia EDR3 CSV Input File"
        '
        'cmdGaiaEDR3CSV
        '
        Me.cmdGaiaEDR3CSV.ForeColor = System.Drawing.Color.Black
        Me.cmdGaiaEDR3CSV.Location = New System.Drawing.Point(1222, 42)
        Me.cmdGaiaEDR3CSV.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdGaiaEDR3CSV.Name = "cmdGaiaEDR3CSV"
        Me.cmdGaiaEDR3CSV.Size = New System.Drawing.Size(112, 44)
        Me.cmdGaiaEDR3CSV.TabIndex = 1
        Me.cmdGaiaEDR3CSV.Text = "Browse..."
        Me.cmdGaiaEDR3CSV.UseVisualStyleBackColor = True
        '
        'lblGaiaEDR3CSV
        '
        Me.lblGaiaEDR3CSV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGaiaEDR3CSV.ForeColor = System.Drawing.Color.Black
        Me.lblGaiaEDR3CSV.Location = New System.Drawing.Point(30, 48)
        Me.lblGaiaEDR3CSV.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblGaiaEDR3CSV.Name = "lblGaiaEDR3CSV"
        Me.lblGaiaEDR3CSV.Size = New System.Drawing.Size(1174, 38)
        Me.lblGaiaEDR3CSV.TabIndex = 0
        Me.lblGaiaEDR3CSV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'txtOrderAR
        '
        Me.txtOrderAR.Location = New System.Drawing.Point(1050, 530)
        Me.txtOrderAR.Margin = New System.Windows.Forms.Padding(4)
        Me.txtOrderAR.Name = "txtOrderAR"
        Me.txtOrderAR.Size = New System.Drawing.Size(100, 31)
        Me.txtOrderAR.TabIndex = 87
        Me.txtOrderAR.Text = "3"
        Me.txtOrderAR.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(620, 533)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(422, 25)
        Me.Label13.TabIndex = 86
        Me.Label13.Text = "Residual Elongation Bipolynomial Fit Order"
        '
        'fMakeObservation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1390, 1415)
        Me.Controls.Add(Me.txtOrderAR)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.txtOrder)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdAnalyze)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "fMakeObservation"
        Me.Text = "Make Observation(s)"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNumFiles As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblImageDirectory As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdAnalyze As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents rbOnlySubfolders As System.Windows.Forms.RadioButton
    Friend WithEvents rbOnlyInFolder As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkRejectSaturated As System.Windows.Forms.CheckBox
    Friend WithEvents txtMinSNR As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtInclusionCirclePercent As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSatVal As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSigmaToss As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMustAppearInPercent As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents txtEpoch As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbSqrtSEMP As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoWeighting As System.Windows.Forms.RadioButton
    Friend WithEvents txtOrder As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdGaiaEDR3CSV As System.Windows.Forms.Button
    Friend WithEvents lblGaiaEDR3CSV As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtOrderAR As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
