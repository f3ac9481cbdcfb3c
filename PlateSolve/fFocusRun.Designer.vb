<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fFocusRun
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fFocusRun))
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MS22 = New System.Windows.Forms.Label()
        Me.MS12 = New System.Windows.Forms.Label()
        Me.MS02 = New System.Windows.Forms.Label()
        Me.MS21 = New System.Windows.Forms.Label()
        Me.MS11 = New System.Windows.Forms.Label()
        Me.MS01 = New System.Windows.Forms.Label()
        Me.MS20 = New System.Windows.Forms.Label()
        Me.MS10 = New System.Windows.Forms.Label()
        Me.MS00 = New System.Windows.Forms.Label()
        Me.lblRMSDiam = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Pos22 = New System.Windows.Forms.Label()
        Me.Pos12 = New System.Windows.Forms.Label()
        Me.Pos02 = New System.Windows.Forms.Label()
        Me.Pos21 = New System.Windows.Forms.Label()
        Me.Pos11 = New System.Windows.Forms.Label()
        Me.Pos01 = New System.Windows.Forms.Label()
        Me.Pos20 = New System.Windows.Forms.Label()
        Me.Pos10 = New System.Windows.Forms.Label()
        Me.Pos00 = New System.Windows.Forms.Label()
        Me.lblFtolAve = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblBestFocus = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.picGraph = New System.Windows.Forms.PictureBox()
        Me.cmdAberration = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.ForeColor = System.Drawing.Color.Green
        Me.lblStatus.Location = New System.Drawing.Point(4, 215)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(197, 20)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Text = "Ready..."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.MS22)
        Me.GroupBox3.Controls.Add(Me.MS12)
        Me.GroupBox3.Controls.Add(Me.MS02)
        Me.GroupBox3.Controls.Add(Me.MS21)
        Me.GroupBox3.Controls.Add(Me.MS11)
        Me.GroupBox3.Controls.Add(Me.MS01)
        Me.GroupBox3.Controls.Add(Me.MS20)
        Me.GroupBox3.Controls.Add(Me.MS10)
        Me.GroupBox3.Controls.Add(Me.MS00)
        Me.GroupBox3.Controls.Add(Me.lblRMSDiam)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Pos22)
        Me.GroupBox3.Controls.Add(Me.Pos12)
        Me.GroupBox3.Controls.Add(Me.Pos02)
        Me.GroupBox3.Controls.Add(Me.Pos21)
        Me.GroupBox3.Controls.Add(Me.Pos11)
        Me.GroupBox3.Controls.Add(Me.Pos01)
        Me.GroupBox3.Controls.Add(Me.Pos20)
        Me.GroupBox3.Controls.Add(Me.Pos10)
        Me.GroupBox3.Controls.Add(Me.Pos00)
        Me.GroupBox3.Controls.Add(Me.lblFtolAve)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.lblBestFocus)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox3.Location = New System.Drawing.Point(215, 7)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(158, 294)
        Me.GroupBox3.TabIndex = 16
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Focus Results"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(23, 190)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 20)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Minimum RMS Diam"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MS22
        '
        Me.MS22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MS22.ForeColor = System.Drawing.Color.Black
        Me.MS22.Location = New System.Drawing.Point(103, 256)
        Me.MS22.Name = "MS22"
        Me.MS22.Size = New System.Drawing.Size(45, 22)
        Me.MS22.TabIndex = 44
        Me.MS22.Text = "0"
        Me.MS22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MS12
        '
        Me.MS12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MS12.ForeColor = System.Drawing.Color.Black
        Me.MS12.Location = New System.Drawing.Point(58, 256)
        Me.MS12.Name = "MS12"
        Me.MS12.Size = New System.Drawing.Size(45, 22)
        Me.MS12.TabIndex = 43
        Me.MS12.Text = "0"
        Me.MS12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MS02
        '
        Me.MS02.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MS02.ForeColor = System.Drawing.Color.Black
        Me.MS02.Location = New System.Drawing.Point(13, 256)
        Me.MS02.Name = "MS02"
        Me.MS02.Size = New System.Drawing.Size(45, 22)
        Me.MS02.TabIndex = 42
        Me.MS02.Text = "0"
        Me.MS02.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MS21
        '
        Me.MS21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MS21.ForeColor = System.Drawing.Color.Black
        Me.MS21.Location = New System.Drawing.Point(103, 234)
        Me.MS21.Name = "MS21"
        Me.MS21.Size = New System.Drawing.Size(45, 22)
        Me.MS21.TabIndex = 41
        Me.MS21.Text = "0"
        Me.MS21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MS11
        '
        Me.MS11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MS11.ForeColor = System.Drawing.Color.Black
        Me.MS11.Location = New System.Drawing.Point(58, 234)
        Me.MS11.Name = "MS11"
        Me.MS11.Size = New System.Drawing.Size(45, 22)
        Me.MS11.TabIndex = 40
        Me.MS11.Text = "0"
        Me.MS11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MS01
        '
        Me.MS01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MS01.ForeColor = System.Drawing.Color.Black
        Me.MS01.Location = New System.Drawing.Point(13, 234)
        Me.MS01.Name = "MS01"
        Me.MS01.Size = New System.Drawing.Size(45, 22)
        Me.MS01.TabIndex = 39
        Me.MS01.Text = "0"
        Me.MS01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MS20
        '
        Me.MS20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MS20.ForeColor = System.Drawing.Color.Black
        Me.MS20.Location = New System.Drawing.Point(103, 212)
        Me.MS20.Name = "MS20"
        Me.MS20.Size = New System.Drawing.Size(45, 22)
        Me.MS20.TabIndex = 38
        Me.MS20.Text = "0"
        Me.MS20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MS10
        '
        Me.MS10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MS10.ForeColor = System.Drawing.Color.Black
        Me.MS10.Location = New System.Drawing.Point(58, 212)
        Me.MS10.Name = "MS10"
        Me.MS10.Size = New System.Drawing.Size(45, 22)
        Me.MS10.TabIndex = 37
        Me.MS10.Text = "0"
        Me.MS10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MS00
        '
        Me.MS00.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MS00.ForeColor = System.Drawing.Color.Black
        Me.MS00.Location = New System.Drawing.Point(13, 212)
        Me.MS00.Name = "MS00"
        Me.MS00.Size = New System.Drawing.Size(45, 22)
        Me.MS00.TabIndex = 36
        Me.MS00.Text = "0"
        Me.MS00.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRMSDiam
        '
        Me.lblRMSDiam.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRMSDiam.ForeColor = System.Drawing.Color.Black
        Me.lblRMSDiam.Location = New System.Drawing.Point(96, 41)
        Me.lblRMSDiam.Name = "lblRMSDiam"
        Me.lblRMSDiam.Size = New System.Drawing.Size(54, 22)
        Me.lblRMSDiam.TabIndex = 35
        Me.lblRMSDiam.Text = "0"
        Me.lblRMSDiam.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(5, 45)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(90, 18)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "RMS Diameter" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(29, 94)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 20)
        Me.Label11.TabIndex = 33
        Me.Label11.Text = "Focal Surface"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pos22
        '
        Me.Pos22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pos22.ForeColor = System.Drawing.Color.Black
        Me.Pos22.Location = New System.Drawing.Point(103, 159)
        Me.Pos22.Name = "Pos22"
        Me.Pos22.Size = New System.Drawing.Size(45, 22)
        Me.Pos22.TabIndex = 32
        Me.Pos22.Text = "0"
        Me.Pos22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pos12
        '
        Me.Pos12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pos12.ForeColor = System.Drawing.Color.Black
        Me.Pos12.Location = New System.Drawing.Point(58, 159)
        Me.Pos12.Name = "Pos12"
        Me.Pos12.Size = New System.Drawing.Size(45, 22)
        Me.Pos12.TabIndex = 31
        Me.Pos12.Text = "0"
        Me.Pos12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pos02
        '
        Me.Pos02.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pos02.ForeColor = System.Drawing.Color.Black
        Me.Pos02.Location = New System.Drawing.Point(13, 159)
        Me.Pos02.Name = "Pos02"
        Me.Pos02.Size = New System.Drawing.Size(45, 22)
        Me.Pos02.TabIndex = 30
        Me.Pos02.Text = "0"
        Me.Pos02.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pos21
        '
        Me.Pos21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pos21.ForeColor = System.Drawing.Color.Black
        Me.Pos21.Location = New System.Drawing.Point(103, 137)
        Me.Pos21.Name = "Pos21"
        Me.Pos21.Size = New System.Drawing.Size(45, 22)
        Me.Pos21.TabIndex = 29
        Me.Pos21.Text = "0"
        Me.Pos21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pos11
        '
        Me.Pos11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pos11.ForeColor = System.Drawing.Color.Black
        Me.Pos11.Location = New System.Drawing.Point(58, 137)
        Me.Pos11.Name = "Pos11"
        Me.Pos11.Size = New System.Drawing.Size(45, 22)
        Me.Pos11.TabIndex = 28
        Me.Pos11.Text = "0"
        Me.Pos11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pos01
        '
        Me.Pos01.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pos01.ForeColor = System.Drawing.Color.Black
        Me.Pos01.Location = New System.Drawing.Point(13, 137)
        Me.Pos01.Name = "Pos01"
        Me.Pos01.Size = New System.Drawing.Size(45, 22)
        Me.Pos01.TabIndex = 27
        Me.Pos01.Text = "0"
        Me.Pos01.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pos20
        '
        Me.Pos20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pos20.ForeColor = System.Drawing.Color.Black
        Me.Pos20.Location = New System.Drawing.Point(103, 115)
        Me.Pos20.Name = "Pos20"
        Me.Pos20.Size = New System.Drawing.Size(45, 22)
        Me.Pos20.TabIndex = 26
        Me.Pos20.Text = "0"
        Me.Pos20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pos10
        '
        Me.Pos10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pos10.ForeColor = System.Drawing.Color.Black
        Me.Pos10.Location = New System.Drawing.Point(58, 115)
        Me.Pos10.Name = "Pos10"
        Me.Pos10.Size = New System.Drawing.Size(45, 22)
        Me.Pos10.TabIndex = 25
        Me.Pos10.Text = "0"
        Me.Pos10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Pos00
        '
        Me.Pos00.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pos00.ForeColor = System.Drawing.Color.Black
        Me.Pos00.Location = New System.Drawing.Point(13, 115)
        Me.Pos00.Name = "Pos00"
        Me.Pos00.Size = New System.Drawing.Size(45, 22)
        Me.Pos00.TabIndex = 24
        Me.Pos00.Text = "0"
        Me.Pos00.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFtolAve
        '
        Me.lblFtolAve.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFtolAve.ForeColor = System.Drawing.Color.Black
        Me.lblFtolAve.Location = New System.Drawing.Point(96, 66)
        Me.lblFtolAve.Name = "lblFtolAve"
        Me.lblFtolAve.Size = New System.Drawing.Size(54, 22)
        Me.lblFtolAve.TabIndex = 23
        Me.lblFtolAve.Text = "0"
        Me.lblFtolAve.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(5, 67)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(90, 18)
        Me.Label19.TabIndex = 22
        Me.Label19.Text = "Focus Tolerance"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblBestFocus
        '
        Me.lblBestFocus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBestFocus.ForeColor = System.Drawing.Color.Black
        Me.lblBestFocus.Location = New System.Drawing.Point(96, 16)
        Me.lblBestFocus.Name = "lblBestFocus"
        Me.lblBestFocus.Size = New System.Drawing.Size(54, 22)
        Me.lblBestFocus.TabIndex = 19
        Me.lblBestFocus.Text = "0"
        Me.lblBestFocus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(13, 17)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(82, 18)
        Me.Label17.TabIndex = 18
        Me.Label17.Text = "Best Focus Pos"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'picGraph
        '
        Me.picGraph.Location = New System.Drawing.Point(379, 3)
        Me.picGraph.Name = "picGraph"
        Me.picGraph.Size = New System.Drawing.Size(414, 324)
        Me.picGraph.TabIndex = 17
        Me.picGraph.TabStop = False
        '
        'cmdAberration
        '
        Me.cmdAberration.Enabled = False
        Me.cmdAberration.Location = New System.Drawing.Point(266, 304)
        Me.cmdAberration.Name = "cmdAberration"
        Me.cmdAberration.Size = New System.Drawing.Size(107, 23)
        Me.cmdAberration.TabIndex = 18
        Me.cmdAberration.Text = "Aberration Analysis"
        Me.cmdAberration.UseVisualStyleBackColor = True
        '
        'fFocusRun
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(795, 330)
        Me.Controls.Add(Me.cmdAberration)
        Me.Controls.Add(Me.picGraph)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.lblStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fFocusRun"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Focus Analysis"
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.picGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Pos22 As System.Windows.Forms.Label
    Friend WithEvents Pos12 As System.Windows.Forms.Label
    Friend WithEvents Pos02 As System.Windows.Forms.Label
    Friend WithEvents Pos21 As System.Windows.Forms.Label
    Friend WithEvents Pos11 As System.Windows.Forms.Label
    Friend WithEvents Pos01 As System.Windows.Forms.Label
    Friend WithEvents Pos20 As System.Windows.Forms.Label
    Friend WithEvents Pos10 As System.Windows.Forms.Label
    Friend WithEvents Pos00 As System.Windows.Forms.Label
    Friend WithEvents lblFtolAve As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblBestFocus As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblRMSDiam As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents picGraph As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MS22 As System.Windows.Forms.Label
    Friend WithEvents MS12 As System.Windows.Forms.Label
    Friend WithEvents MS02 As System.Windows.Forms.Label
    Friend WithEvents MS21 As System.Windows.Forms.Label
    Friend WithEvents MS11 As System.Windows.Forms.Label
    Friend WithEvents MS01 As System.Windows.Forms.Label
    Friend WithEvents MS20 As System.Windows.Forms.Label
    Friend WithEvents MS10 As System.Windows.Forms.Label
    Friend WithEvents MS00 As System.Windows.Forms.Label
    Friend WithEvents cmdAberration As System.Windows.Forms.Button
End Class
