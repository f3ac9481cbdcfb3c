<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCrop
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblYCurrent = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblXCurrent = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtXsize = New System.Windows.Forms.TextBox
        Me.txtYsize = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtY0 = New System.Windows.Forms.TextBox
        Me.txtX0 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdCrop = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblYCurrent)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblXCurrent)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(22, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 59)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Current Image Size"
        '
        'lblYCurrent
        '
        Me.lblYCurrent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblYCurrent.ForeColor = System.Drawing.Color.Black
        Me.lblYCurrent.Location = New System.Drawing.Point(101, 21)
        Me.lblYCurrent.Name = "lblYCurrent"
        Me.lblYCurrent.Size = New System.Drawing.Size(52, 20)
        Me.lblYCurrent.TabIndex = 2
        Me.lblYCurrent.Text = "N/A"
        Me.lblYCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(81, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "X"
        '
        'lblXCurrent
        '
        Me.lblXCurrent.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblXCurrent.ForeColor = System.Drawing.Color.Black
        Me.lblXCurrent.Location = New System.Drawing.Point(23, 21)
        Me.lblXCurrent.Name = "lblXCurrent"
        Me.lblXCurrent.Size = New System.Drawing.Size(52, 20)
        Me.lblXCurrent.TabIndex = 0
        Me.lblXCurrent.Text = "N/A"
        Me.lblXCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtYsize)
        Me.GroupBox2.Controls.Add(Me.txtXsize)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(22, 77)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(176, 54)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "New Image Size"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(81, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "X"
        '
        'txtXsize
        '
        Me.txtXsize.Location = New System.Drawing.Point(23, 21)
        Me.txtXsize.Name = "txtXsize"
        Me.txtXsize.Size = New System.Drawing.Size(52, 20)
        Me.txtXsize.TabIndex = 2
        Me.txtXsize.Text = "512"
        Me.txtXsize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtYsize
        '
        Me.txtYsize.Location = New System.Drawing.Point(101, 21)
        Me.txtYsize.Name = "txtYsize"
        Me.txtYsize.Size = New System.Drawing.Size(52, 20)
        Me.txtYsize.TabIndex = 3
        Me.txtYsize.Text = "512"
        Me.txtYsize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.txtY0)
        Me.GroupBox3.Controls.Add(Me.txtX0)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(22, 137)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(176, 54)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Crop Starting at"
        '
        'txtY0
        '
        Me.txtY0.Location = New System.Drawing.Point(110, 21)
        Me.txtY0.Name = "txtY0"
        Me.txtY0.Size = New System.Drawing.Size(52, 20)
        Me.txtY0.TabIndex = 3
        Me.txtY0.Text = "256"
        Me.txtY0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtX0
        '
        Me.txtX0.Location = New System.Drawing.Point(30, 21)
        Me.txtX0.Name = "txtX0"
        Me.txtX0.Size = New System.Drawing.Size(52, 20)
        Me.txtX0.TabIndex = 2
        Me.txtX0.Text = "256"
        Me.txtX0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X0"
        '
        'cmdCrop
        '
        Me.cmdCrop.Location = New System.Drawing.Point(123, 197)
        Me.cmdCrop.Name = "cmdCrop"
        Me.cmdCrop.Size = New System.Drawing.Size(75, 23)
        Me.cmdCrop.TabIndex = 3
        Me.cmdCrop.Text = "Crop"
        Me.cmdCrop.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(89, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Y0"
        '
        'fCrop
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(212, 229)
        Me.Controls.Add(Me.cmdCrop)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "fCrop"
        Me.Text = "Crop Image"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblYCurrent As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblXCurrent As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtYsize As System.Windows.Forms.TextBox
    Friend WithEvents txtXsize As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtY0 As System.Windows.Forms.TextBox
    Friend WithEvents txtX0 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCrop As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
