<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fTimeSeriesPhotometry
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblReadingFile = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblNumFiles = New System.Windows.Forms.Label()
        Me.cmdBrwsImageFolder = New System.Windows.Forms.Button()
        Me.lblImageFolder = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblNumSelected = New System.Windows.Forms.Label()
        Me.txtBGNoiseLim = New System.Windows.Forms.TextBox()
        Me.lblBGNmax = New System.Windows.Forms.Label()
        Me.lblBGNmin = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtAveDiamLim = New System.Windows.Forms.TextBox()
        Me.lblAveDiamMax = New System.Windows.Forms.Label()
        Me.lblAveDiamMin = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtNumMatchedLim = New System.Windows.Forms.TextBox()
        Me.lblNumMatchedMax = New System.Windows.Forms.Label()
        Me.lblNumMatchedMin = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtZPMLim = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblZPMmax = New System.Windows.Forms.Label()
        Me.lblZPMmin = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.gbStarSelection = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtMaxDist = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.txtEdgeExclude = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtMaxPixelVal = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.gbAnalyzing = New System.Windows.Forms.GroupBox()
        Me.lblStarsInEveryImage = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblTotalStars = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblImNum = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbStarSelection.SuspendLayout()
        Me.gbAnalyzing.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblReadingFile)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lblNumFiles)
        Me.GroupBox1.Controls.Add(Me.cmdBrwsImageFolder)
        Me.GroupBox1.Controls.Add(Me.lblImageFolder)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(24, 23)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Size = New System.Drawing.Size(1024, 152)
        Me.GroupBox1.TabIndex = 73
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Folder Containing Time Series CSV Files"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(522, 98)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 25)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "Reading"
        '
        'lblReadingFile
        '
        Me.lblReadingFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblReadingFile.ForeColor = System.Drawing.Color.Green
        Me.lblReadingFile.Location = New System.Drawing.Point(620, 90)
        Me.lblReadingFile.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblReadingFile.Name = "lblReadingFile"
        Me.lblReadingFile.Size = New System.Drawing.Size(156, 39)
        Me.lblReadingFile.TabIndex = 77
        Me.lblReadingFile.Text = "0"
        Me.lblReadingFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(132, 98)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(212, 25)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "Number of CSV Files"
        '
        'lblNumFiles
        '
        Me.lblNumFiles.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumFiles.ForeColor = System.Drawing.Color.Green
        Me.lblNumFiles.Location = New System.Drawing.Point(344, 90)
        Me.lblNumFiles.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblNumFiles.Name = "lblNumFiles"
        Me.lblNumFiles.Size = New System.Drawing.Size(82, 39)
        Me.lblNumFiles.TabIndex = 75
        Me.lblNumFiles.Text = "0"
        Me.lblNumFiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdBrwsImageFolder
        '
        Me.cmdBrwsImageFolder.ForeColor = System.Drawing.Color.Black
        Me.cmdBrwsImageFolder.Location = New System.Drawing.Point(912, 31)
        Me.cmdBrwsImageFolder.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdBrwsImageFolder.Name = "cmdBrwsImageFolder"
        Me.cmdBrwsImageFolder.Size = New System.Drawing.Size(100, 44)
        Me.cmdBrwsImageFolder.TabIndex = 5
        Me.cmdBrwsImageFolder.Text = "Browse"
        Me.cmdBrwsImageFolder.UseVisualStyleBackColor = True
        '
        'lblImageFolder
        '
        Me.lblImageFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblImageFolder.ForeColor = System.Drawing.Color.Maroon
        Me.lblImageFolder.Location = New System.Drawing.Point(12, 31)
        Me.lblImageFolder.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblImageFolder.Name = "lblImageFolder"
        Me.lblImageFolder.Size = New System.Drawing.Size(886, 42)
        Me.lblImageFolder.TabIndex = 3
        Me.lblImageFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 25
        Me.ListBox1.Location = New System.Drawing.Point(10, 835)
        Me.ListBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(1040, 629)
        Me.ListBox1.TabIndex = 74
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.lblNumSelected)
        Me.GroupBox2.Controls.Add(Me.txtBGNoiseLim)
        Me.GroupBox2.Controls.Add(Me.lblBGNmax)
        Me.GroupBox2.Controls.Add(Me.lblBGNmin)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtAveDiamLim)
        Me.GroupBox2.Controls.Add(Me.lblAveDiamMax)
        Me.GroupBox2.Controls.Add(Me.lblAveDiamMin)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtNumMatchedLim)
        Me.GroupBox2.Controls.Add(Me.lblNumMatchedMax)
        Me.GroupBox2.Controls.Add(Me.lblNumMatchedMin)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtZPMLim)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.lblZPMmax)
        Me.GroupBox2.Controls.Add(Me.lblZPMmin)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(22, 187)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Size = New System.Drawing.Size(1028, 323)
        Me.GroupBox2.TabIndex = 100
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Image Selection Criteria"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(436, 275)
        Me.Label12.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(177, 25)
        Me.Label12.TabIndex = 123
        Me.Label12.Text = "Number Selected"
        '
        'lblNumSelected
        '
        Me.lblNumSelected.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumSelected.ForeColor = System.Drawing.Color.Green
        Me.lblNumSelected.Location = New System.Drawing.Point(626, 267)
        Me.lblNumSelected.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblNumSelected.Name = "lblNumSelected"
        Me.lblNumSelected.Size = New System.Drawing.Size(142, 39)
        Me.lblNumSelected.TabIndex = 122
        Me.lblNumSelected.Text = "0"
        Me.lblNumSelected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBGNoiseLim
        '
        Me.txtBGNoiseLim.ForeColor = System.Drawing.Color.Maroon
        Me.txtBGNoiseLim.Location = New System.Drawing.Point(784, 215)
        Me.txtBGNoiseLim.Margin = New System.Windows.Forms.Padding(6)
        Me.txtBGNoiseLim.Name = "txtBGNoiseLim"
        Me.txtBGNoiseLim.Size = New System.Drawing.Size(108, 31)
        Me.txtBGNoiseLim.TabIndex = 121
        Me.txtBGNoiseLim.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblBGNmax
        '
        Me.lblBGNmax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBGNmax.ForeColor = System.Drawing.Color.Green
        Me.lblBGNmax.Location = New System.Drawing.Point(490, 215)
        Me.lblBGNmax.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblBGNmax.Name = "lblBGNmax"
        Me.lblBGNmax.Size = New System.Drawing.Size(118, 35)
        Me.lblBGNmax.TabIndex = 120
        Me.lblBGNmax.Text = "0"
        Me.lblBGNmax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBGNmin
        '
        Me.lblBGNmin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBGNmin.ForeColor = System.Drawing.Color.Green
        Me.lblBGNmin.Location = New System.Drawing.Point(358, 215)
        Me.lblBGNmin.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblBGNmin.Name = "lblBGNmin"
        Me.lblBGNmin.Size = New System.Drawing.Size(118, 35)
        Me.lblBGNmin.TabIndex = 119
        Me.lblBGNmin.Text = "0"
        Me.lblBGNmin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(36, 223)
        Me.Label14.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(316, 25)
        Me.Label14.TabIndex = 118
        Me.Label14.Text = "Background Noise (ADUs RMS)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(812, 60)
        Me.Label8.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 25)
        Me.Label8.TabIndex = 117
        Me.Label8.Text = "Limit"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(794, 35)
        Me.Label9.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 25)
        Me.Label9.TabIndex = 116
        Me.Label9.Text = "Maximum"
        '
        'txtAveDiamLim
        '
        Me.txtAveDiamLim.ForeColor = System.Drawing.Color.Maroon
        Me.txtAveDiamLim.Location = New System.Drawing.Point(784, 173)
        Me.txtAveDiamLim.Margin = New System.Windows.Forms.Padding(6)
        Me.txtAveDiamLim.Name = "txtAveDiamLim"
        Me.txtAveDiamLim.Size = New System.Drawing.Size(108, 31)
        Me.txtAveDiamLim.TabIndex = 115
        Me.txtAveDiamLim.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblAveDiamMax
        '
        Me.lblAveDiamMax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAveDiamMax.ForeColor = System.Drawing.Color.Green
        Me.lblAveDiamMax.Location = New System.Drawing.Point(490, 173)
        Me.lblAveDiamMax.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblAveDiamMax.Name = "lblAveDiamMax"
        Me.lblAveDiamMax.Size = New System.Drawing.Size(118, 35)
        Me.lblAveDiamMax.TabIndex = 114
        Me.lblAveDiamMax.Text = "0"
        Me.lblAveDiamMax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAveDiamMin
        '
        Me.lblAveDiamMin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAveDiamMin.ForeColor = System.Drawing.Color.Green
        Me.lblAveDiamMin.Location = New System.Drawing.Point(358, 173)
        Me.lblAveDiamMin.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblAveDiamMin.Name = "lblAveDiamMin"
        Me.lblAveDiamMin.Size = New System.Drawing.Size(118, 35)
        Me.lblAveDiamMin.TabIndex = 113
        Me.lblAveDiamMin.Text = "0"
        Me.lblAveDiamMin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(122, 181)
        Me.Label11.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(232, 25)
        Me.Label11.TabIndex = 112
        Me.Label11.Text = "Average Diameter (AS)"
        '
        'txtNumMatchedLim
        '
        Me.txtNumMatchedLim.ForeColor = System.Drawing.Color.Maroon
        Me.txtNumMatchedLim.Location = New System.Drawing.Point(650, 131)
        Me.txtNumMatchedLim.Margin = New System.Windows.Forms.Padding(6)
        Me.txtNumMatchedLim.Name = "txtNumMatchedLim"
        Me.txtNumMatchedLim.Size = New System.Drawing.Size(108, 31)
        Me.txtNumMatchedLim.TabIndex = 111
        Me.txtNumMatchedLim.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblNumMatchedMax
        '
        Me.lblNumMatchedMax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumMatchedMax.ForeColor = System.Drawing.Color.Green
        Me.lblNumMatchedMax.Location = New System.Drawing.Point(490, 131)
        Me.lblNumMatchedMax.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblNumMatchedMax.Name = "lblNumMatchedMax"
        Me.lblNumMatchedMax.Size = New System.Drawing.Size(118, 35)
        Me.lblNumMatchedMax.TabIndex = 110
        Me.lblNumMatchedMax.Text = "0"
        Me.lblNumMatchedMax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNumMatchedMin
        '
        Me.lblNumMatchedMin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumMatchedMin.ForeColor = System.Drawing.Color.Green
        Me.lblNumMatchedMin.Location = New System.Drawing.Point(358, 131)
        Me.lblNumMatchedMin.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblNumMatchedMin.Name = "lblNumMatchedMin"
        Me.lblNumMatchedMin.Size = New System.Drawing.Size(118, 35)
        Me.lblNumMatchedMin.TabIndex = 109
        Me.lblNumMatchedMin.Text = "0"
        Me.lblNumMatchedMin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(98, 138)
        Me.Label10.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(256, 25)
        Me.Label10.TabIndex = 108
        Me.Label10.Text = "Number of Matched Stars"
        '
        'txtZPMLim
        '
        Me.txtZPMLim.ForeColor = System.Drawing.Color.Maroon
        Me.txtZPMLim.Location = New System.Drawing.Point(650, 88)
        Me.txtZPMLim.Margin = New System.Windows.Forms.Padding(6)
        Me.txtZPMLim.Name = "txtZPMLim"
        Me.txtZPMLim.Size = New System.Drawing.Size(108, 31)
        Me.txtZPMLim.TabIndex = 107
        Me.txtZPMLim.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(680, 60)
        Me.Label7.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 25)
        Me.Label7.TabIndex = 106
        Me.Label7.Text = "Limit"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(662, 35)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 25)
        Me.Label6.TabIndex = 105
        Me.Label6.Text = "Minimum"
        '
        'lblZPMmax
        '
        Me.lblZPMmax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblZPMmax.ForeColor = System.Drawing.Color.Green
        Me.lblZPMmax.Location = New System.Drawing.Point(490, 88)
        Me.lblZPMmax.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblZPMmax.Name = "lblZPMmax"
        Me.lblZPMmax.Size = New System.Drawing.Size(118, 35)
        Me.lblZPMmax.TabIndex = 104
        Me.lblZPMmax.Text = "0"
        Me.lblZPMmax.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblZPMmin
        '
        Me.lblZPMmin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblZPMmin.ForeColor = System.Drawing.Color.Green
        Me.lblZPMmin.Location = New System.Drawing.Point(358, 88)
        Me.lblZPMmin.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblZPMmin.Name = "lblZPMmin"
        Me.lblZPMmin.Size = New System.Drawing.Size(118, 35)
        Me.lblZPMmin.TabIndex = 103
        Me.lblZPMmin.Text = "0"
        Me.lblZPMmin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(502, 58)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 25)
        Me.Label5.TabIndex = 102
        Me.Label5.Text = "Maximum"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(374, 58)
        Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 25)
        Me.Label4.TabIndex = 101
        Me.Label4.Text = "Minimum"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(134, 96)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(218, 25)
        Me.Label3.TabIndex = 100
        Me.Label3.Text = "Zero Point Magnitude"
        '
        'gbStarSelection
        '
        Me.gbStarSelection.Controls.Add(Me.Label13)
        Me.gbStarSelection.Controls.Add(Me.txtMaxDist)
        Me.gbStarSelection.Controls.Add(Me.Label15)
        Me.gbStarSelection.Controls.Add(Me.Label17)
        Me.gbStarSelection.Controls.Add(Me.Label16)
        Me.gbStarSelection.Controls.Add(Me.cmdContinue)
        Me.gbStarSelection.Controls.Add(Me.txtEdgeExclude)
        Me.gbStarSelection.Controls.Add(Me.Label26)
        Me.gbStarSelection.Controls.Add(Me.txtMaxPixelVal)
        Me.gbStarSelection.Controls.Add(Me.Label33)
        Me.gbStarSelection.Enabled = False
        Me.gbStarSelection.ForeColor = System.Drawing.Color.Blue
        Me.gbStarSelection.Location = New System.Drawing.Point(22, 521)
        Me.gbStarSelection.Margin = New System.Windows.Forms.Padding(6)
        Me.gbStarSelection.Name = "gbStarSelection"
        Me.gbStarSelection.Padding = New System.Windows.Forms.Padding(6)
        Me.gbStarSelection.Size = New System.Drawing.Size(1028, 144)
        Me.gbStarSelection.TabIndex = 101
        Me.gbStarSelection.TabStop = False
        Me.gbStarSelection.Text = "Star Selection Criteria"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(232, 92)
        Me.Label13.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(87, 25)
        Me.Label13.TabIndex = 130
        Me.Label13.Text = "arcsecs"
        '
        'txtMaxDist
        '
        Me.txtMaxDist.ForeColor = System.Drawing.Color.Maroon
        Me.txtMaxDist.Location = New System.Drawing.Point(140, 85)
        Me.txtMaxDist.Margin = New System.Windows.Forms.Padding(6)
        Me.txtMaxDist.Name = "txtMaxDist"
        Me.txtMaxDist.Size = New System.Drawing.Size(84, 31)
        Me.txtMaxDist.TabIndex = 129
        Me.txtMaxDist.Text = "2"
        Me.txtMaxDist.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(40, 90)
        Me.Label15.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 25)
        Me.Label15.TabIndex = 128
        Me.Label15.Text = "Max Dist"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(570, 44)
        Me.Label17.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(84, 25)
        Me.Label17.TabIndex = 127
        Me.Label17.Text = "percent"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(234, 44)
        Me.Label16.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(67, 25)
        Me.Label16.TabIndex = 126
        Me.Label16.Text = "ADUs"
        '
        'cmdContinue
        '
        Me.cmdContinue.ForeColor = System.Drawing.Color.Black
        Me.cmdContinue.Location = New System.Drawing.Point(892, 83)
        Me.cmdContinue.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(122, 44)
        Me.cmdContinue.TabIndex = 125
        Me.cmdContinue.Text = "Continue"
        Me.cmdContinue.UseVisualStyleBackColor = True
        '
        'txtEdgeExclude
        '
        Me.txtEdgeExclude.ForeColor = System.Drawing.Color.Maroon
        Me.txtEdgeExclude.Location = New System.Drawing.Point(488, 37)
        Me.txtEdgeExclude.Margin = New System.Windows.Forms.Padding(6)
        Me.txtEdgeExclude.Name = "txtEdgeExclude"
        Me.txtEdgeExclude.Size = New System.Drawing.Size(74, 31)
        Me.txtEdgeExclude.TabIndex = 111
        Me.txtEdgeExclude.Text = "1.0"
        Me.txtEdgeExclude.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(338, 42)
        Me.Label26.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(145, 25)
        Me.Label26.TabIndex = 108
        Me.Label26.Text = "Edge Exclude"
        '
        'txtMaxPixelVal
        '
        Me.txtMaxPixelVal.ForeColor = System.Drawing.Color.Maroon
        Me.txtMaxPixelVal.Location = New System.Drawing.Point(140, 37)
        Me.txtMaxPixelVal.Margin = New System.Windows.Forms.Padding(6)
        Me.txtMaxPixelVal.Name = "txtMaxPixelVal"
        Me.txtMaxPixelVal.Size = New System.Drawing.Size(84, 31)
        Me.txtMaxPixelVal.TabIndex = 107
        Me.txtMaxPixelVal.Text = "40000"
        Me.txtMaxPixelVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.Color.Black
        Me.Label33.Location = New System.Drawing.Point(26, 42)
        Me.Label33.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(110, 25)
        Me.Label33.TabIndex = 100
        Me.Label33.Text = "Saturation"
        '
        'gbAnalyzing
        '
        Me.gbAnalyzing.Controls.Add(Me.lblStarsInEveryImage)
        Me.gbAnalyzing.Controls.Add(Me.Label20)
        Me.gbAnalyzing.Controls.Add(Me.lblTotalStars)
        Me.gbAnalyzing.Controls.Add(Me.Label21)
        Me.gbAnalyzing.Controls.Add(Me.lblImNum)
        Me.gbAnalyzing.Controls.Add(Me.Label19)
        Me.gbAnalyzing.Enabled = False
        Me.gbAnalyzing.ForeColor = System.Drawing.Color.Blue
        Me.gbAnalyzing.Location = New System.Drawing.Point(24, 677)
        Me.gbAnalyzing.Margin = New System.Windows.Forms.Padding(6)
        Me.gbAnalyzing.Name = "gbAnalyzing"
        Me.gbAnalyzing.Padding = New System.Windows.Forms.Padding(6)
        Me.gbAnalyzing.Size = New System.Drawing.Size(1026, 108)
        Me.gbAnalyzing.TabIndex = 143
        Me.gbAnalyzing.TabStop = False
        Me.gbAnalyzing.Text = "Analyzing Photometry Data"
        '
        'lblStarsInEveryImage
        '
        Me.lblStarsInEveryImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStarsInEveryImage.ForeColor = System.Drawing.Color.Green
        Me.lblStarsInEveryImage.Location = New System.Drawing.Point(620, 40)
        Me.lblStarsInEveryImage.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblStarsInEveryImage.Name = "lblStarsInEveryImage"
        Me.lblStarsInEveryImage.Size = New System.Drawing.Size(74, 35)
        Me.lblStarsInEveryImage.TabIndex = 148
        Me.lblStarsInEveryImage.Text = "0"
        Me.lblStarsInEveryImage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(464, 46)
        Me.Label20.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(153, 25)
        Me.Label20.TabIndex = 147
        Me.Label20.Text = "Common Stars"
        '
        'lblTotalStars
        '
        Me.lblTotalStars.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTotalStars.ForeColor = System.Drawing.Color.Green
        Me.lblTotalStars.Location = New System.Drawing.Point(330, 40)
        Me.lblTotalStars.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblTotalStars.Name = "lblTotalStars"
        Me.lblTotalStars.Size = New System.Drawing.Size(80, 35)
        Me.lblTotalStars.TabIndex = 146
        Me.lblTotalStars.Text = "0"
        Me.lblTotalStars.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(208, 46)
        Me.Label21.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(116, 25)
        Me.Label21.TabIndex = 145
        Me.Label21.Text = "Total Stars"
        '
        'lblImNum
        '
        Me.lblImNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblImNum.ForeColor = System.Drawing.Color.Green
        Me.lblImNum.Location = New System.Drawing.Point(102, 40)
        Me.lblImNum.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblImNum.Name = "lblImNum"
        Me.lblImNum.Size = New System.Drawing.Size(60, 35)
        Me.lblImNum.TabIndex = 144
        Me.lblImNum.Text = "0"
        Me.lblImNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(24, 46)
        Me.Label19.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(70, 25)
        Me.Label19.TabIndex = 143
        Me.Label19.Text = "Image"
        '
        'fTimeSeriesPhotometry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1074, 1483)
        Me.Controls.Add(Me.gbAnalyzing)
        Me.Controls.Add(Me.gbStarSelection)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "fTimeSeriesPhotometry"
        Me.Text = "Time Series Photometry"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbStarSelection.ResumeLayout(False)
        Me.gbStarSelection.PerformLayout()
        Me.gbAnalyzing.ResumeLayout(False)
        Me.gbAnalyzing.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrwsImageFolder As System.Windows.Forms.Button
    Friend WithEvents lblImageFolder As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblNumFiles As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblReadingFile As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblNumSelected As System.Windows.Forms.Label
    Friend WithEvents txtBGNoiseLim As System.Windows.Forms.TextBox
    Friend WithEvents lblBGNmax As System.Windows.Forms.Label
    Friend WithEvents lblBGNmin As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAveDiamLim As System.Windows.Forms.TextBox
    Friend WithEvents lblAveDiamMax As System.Windows.Forms.Label
    Friend WithEvents lblAveDiamMin As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtNumMatchedLim As System.Windows.Forms.TextBox
    Friend WithEvents lblNumMatchedMax As System.Windows.Forms.Label
    Friend WithEvents lblNumMatchedMin As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtZPMLim As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblZPMmax As System.Windows.Forms.Label
    Friend WithEvents lblZPMmin As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gbStarSelection As System.Windows.Forms.GroupBox
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents txtEdgeExclude As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPixelVal As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtMaxDist As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents gbAnalyzing As System.Windows.Forms.GroupBox
    Friend WithEvents lblStarsInEveryImage As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lblTotalStars As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblImNum As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
End Class
