<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fAberrationAnalysis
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picStar = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.picModel = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblStar = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblDiam = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblModelDiam = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblDefocus = New System.Windows.Forms.Label()
        Me.lstTerms = New System.Windows.Forms.ListBox()
        CType(Me.picStar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picModel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Star"
        '
        'picStar
        '
        Me.picStar.BackColor = System.Drawing.Color.Black
        Me.picStar.Location = New System.Drawing.Point(12, 25)
        Me.picStar.Name = "picStar"
        Me.picStar.Size = New System.Drawing.Size(132, 132)
        Me.picStar.TabIndex = 1
        Me.picStar.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(152, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Model (optics in Config)"
        '
        'picModel
        '
        Me.picModel.BackColor = System.Drawing.Color.Black
        Me.picModel.Location = New System.Drawing.Point(152, 25)
        Me.picModel.Name = "picModel"
        Me.picModel.Size = New System.Drawing.Size(132, 132)
        Me.picModel.TabIndex = 3
        Me.picModel.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 165)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Position"
        '
        'lblStar
        '
        Me.lblStar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStar.Location = New System.Drawing.Point(110, 162)
        Me.lblStar.Name = "lblStar"
        Me.lblStar.Size = New System.Drawing.Size(174, 20)
        Me.lblStar.TabIndex = 5
        Me.lblStar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 189)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Star RMS Diam"
        '
        'lblDiam
        '
        Me.lblDiam.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDiam.Location = New System.Drawing.Point(110, 186)
        Me.lblDiam.Name = "lblDiam"
        Me.lblDiam.Size = New System.Drawing.Size(174, 20)
        Me.lblDiam.TabIndex = 7
        Me.lblDiam.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 213)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Model RMS Diam"
        '
        'lblModelDiam
        '
        Me.lblModelDiam.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblModelDiam.Location = New System.Drawing.Point(110, 210)
        Me.lblModelDiam.Name = "lblModelDiam"
        Me.lblModelDiam.Size = New System.Drawing.Size(174, 20)
        Me.lblModelDiam.TabIndex = 9
        Me.lblModelDiam.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 237)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Defocus (microns)"
        '
        'lblDefocus
        '
        Me.lblDefocus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDefocus.Location = New System.Drawing.Point(110, 234)
        Me.lblDefocus.Name = "lblDefocus"
        Me.lblDefocus.Size = New System.Drawing.Size(174, 20)
        Me.lblDefocus.TabIndex = 11
        Me.lblDefocus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstTerms
        '
        Me.lstTerms.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.lstTerms.FormattingEnabled = True
        Me.lstTerms.ItemHeight = 14
        Me.lstTerms.Location = New System.Drawing.Point(12, 262)
        Me.lstTerms.Name = "lstTerms"
        Me.lstTerms.Size = New System.Drawing.Size(272, 144)
        Me.lstTerms.TabIndex = 12
        '
        'fAberrationAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(296, 416)
        Me.Controls.Add(Me.lstTerms)
        Me.Controls.Add(Me.lblDefocus)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblModelDiam)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblDiam)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblStar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.picModel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.picStar)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "fAberrationAnalysis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Aberration Analysis"
        CType(Me.picStar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picModel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents picStar As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents picModel As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblStar As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblDiam As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblModelDiam As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblDefocus As System.Windows.Forms.Label
    Friend WithEvents lstTerms As System.Windows.Forms.ListBox
End Class
