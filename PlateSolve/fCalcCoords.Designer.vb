<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCalcCoords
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
        Me.lblDec = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblRA = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtY = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtX = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdCenter = New System.Windows.Forms.Button()
        Me.lblY = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblX = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtDec = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtRA = New System.Windows.Forms.TextBox()
        Me.cmdConvert = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblDec)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.lblRA)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtY)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtX)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(14, 23)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox1.Size = New System.Drawing.Size(607, 150)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pixel Coords to J2000"
        '
        'lblDec
        '
        Me.lblDec.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDec.ForeColor = System.Drawing.Color.Black
        Me.lblDec.Location = New System.Drawing.Point(316, 90)
        Me.lblDec.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblDec.Name = "lblDec"
        Me.lblDec.Size = New System.Drawing.Size(164, 38)
        Me.lblDec.TabIndex = 7
        Me.lblDec.Text = "23 59 59.999"
        Me.lblDec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(258, 98)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 25)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Dec"
        '
        'lblRA
        '
        Me.lblRA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRA.ForeColor = System.Drawing.Color.Black
        Me.lblRA.Location = New System.Drawing.Point(74, 92)
        Me.lblRA.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblRA.Name = "lblRA"
        Me.lblRA.Size = New System.Drawing.Size(164, 38)
        Me.lblRA.TabIndex = 5
        Me.lblRA.Text = "23 59 59.999"
        Me.lblRA.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(24, 100)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 25)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "RA"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(282, 44)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 25)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Y"
        '
        'txtY
        '
        Me.txtY.Location = New System.Drawing.Point(316, 38)
        Me.txtY.Margin = New System.Windows.Forms.Padding(6)
        Me.txtY.Name = "txtY"
        Me.txtY.Size = New System.Drawing.Size(160, 31)
        Me.txtY.TabIndex = 2
        Me.txtY.Text = "0.0"
        Me.txtY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(40, 44)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 25)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X"
        '
        'txtX
        '
        Me.txtX.Location = New System.Drawing.Point(74, 38)
        Me.txtX.Margin = New System.Windows.Forms.Padding(6)
        Me.txtX.Name = "txtX"
        Me.txtX.Size = New System.Drawing.Size(160, 31)
        Me.txtX.TabIndex = 0
        Me.txtX.Text = "0.0"
        Me.txtX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdCenter)
        Me.GroupBox2.Controls.Add(Me.lblY)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.lblX)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtDec)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.txtRA)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(14, 185)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(6)
        Me.GroupBox2.Size = New System.Drawing.Size(607, 163)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "J2000 to Pixel Coords"
        '
        'cmdCenter
        '
        Me.cmdCenter.Enabled = False
        Me.cmdCenter.ForeColor = System.Drawing.Color.Black
        Me.cmdCenter.Location = New System.Drawing.Point(493, 87)
        Me.cmdCenter.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdCenter.Name = "cmdCenter"
        Me.cmdCenter.Size = New System.Drawing.Size(90, 44)
        Me.cmdCenter.TabIndex = 8
        Me.cmdCenter.Text = "Center"
        Me.cmdCenter.UseVisualStyleBackColor = True
        '
        'lblY
        '
        Me.lblY.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblY.ForeColor = System.Drawing.Color.Black
        Me.lblY.Location = New System.Drawing.Point(316, 90)
        Me.lblY.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblY.Name = "lblY"
        Me.lblY.Size = New System.Drawing.Size(164, 38)
        Me.lblY.TabIndex = 7
        Me.lblY.Text = "0.0"
        Me.lblY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(282, 98)
        Me.Label8.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 25)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Y"
        '
        'lblX
        '
        Me.lblX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblX.ForeColor = System.Drawing.Color.Black
        Me.lblX.Location = New System.Drawing.Point(74, 92)
        Me.lblX.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblX.Name = "lblX"
        Me.lblX.Size = New System.Drawing.Size(164, 38)
        Me.lblX.TabIndex = 5
        Me.lblX.Text = "0.0"
        Me.lblX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(40, 100)
        Me.Label10.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(26, 25)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "X"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(256, 44)
        Me.Label11.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(50, 25)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Dec"
        '
        'txtDec
        '
        Me.txtDec.Location = New System.Drawing.Point(316, 38)
        Me.txtDec.Margin = New System.Windows.Forms.Padding(6)
        Me.txtDec.Name = "txtDec"
        Me.txtDec.Size = New System.Drawing.Size(160, 31)
        Me.txtDec.TabIndex = 2
        Me.txtDec.Text = "0.0"
        Me.txtDec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(24, 44)
        Me.Label12.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 25)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "RA"
        '
        'txtRA
        '
        Me.txtRA.Location = New System.Drawing.Point(74, 38)
        Me.txtRA.Margin = New System.Windows.Forms.Padding(6)
        Me.txtRA.Name = "txtRA"
        Me.txtRA.Size = New System.Drawing.Size(160, 31)
        Me.txtRA.TabIndex = 0
        Me.txtRA.Text = "0.0"
        Me.txtRA.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdConvert
        '
        Me.cmdConvert.Location = New System.Drawing.Point(467, 360)
        Me.cmdConvert.Margin = New System.Windows.Forms.Padding(6)
        Me.cmdConvert.Name = "cmdConvert"
        Me.cmdConvert.Size = New System.Drawing.Size(144, 44)
        Me.cmdConvert.TabIndex = 2
        Me.cmdConvert.Text = "Convert"
        Me.cmdConvert.UseVisualStyleBackColor = True
        '
        'fCalcCoords
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 422)
        Me.Controls.Add(Me.cmdConvert)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "fCalcCoords"
        Me.Text = "Coordinate Conversion"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDec As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblRA As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtY As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtX As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblY As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblX As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtDec As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtRA As System.Windows.Forms.TextBox
    Friend WithEvents cmdConvert As System.Windows.Forms.Button
    Friend WithEvents cmdCenter As System.Windows.Forms.Button
End Class
