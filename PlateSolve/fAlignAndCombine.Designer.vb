<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fAlignAndCombine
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fAlignAndCombine))
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.cmdRefIm = New System.Windows.Forms.Button()
    Me.lblRefIm = New System.Windows.Forms.Label()
    Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
    Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.lblNum = New System.Windows.Forms.Label()
    Me.cmdSelectImages = New System.Windows.Forms.Button()
    Me.GroupBox3 = New System.Windows.Forms.GroupBox()
    Me.cmdContinue = New System.Windows.Forms.Button()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.txtRelFlux = New System.Windows.Forms.TextBox()
    Me.chkRelFlux = New System.Windows.Forms.CheckBox()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.txtMatched = New System.Windows.Forms.TextBox()
    Me.chkMatched = New System.Windows.Forms.CheckBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.txtDiam = New System.Windows.Forms.TextBox()
    Me.chkDiam = New System.Windows.Forms.CheckBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.txtRelDiam = New System.Windows.Forms.TextBox()
    Me.chkRelDiam = New System.Windows.Forms.CheckBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.txtElongation = New System.Windows.Forms.TextBox()
    Me.chkElongation = New System.Windows.Forms.CheckBox()
    Me.cmdAutomatic = New System.Windows.Forms.Button()
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox3.SuspendLayout()
    Me.SuspendLayout()
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.cmdRefIm)
    Me.GroupBox1.Controls.Add(Me.lblRefIm)
    Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.GroupBox1.Location = New System.Drawing.Point(8, 9)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(593, 60)
    Me.GroupBox1.TabIndex = 0
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Reference Image"
    '
    'cmdRefIm
    '
    Me.cmdRefIm.ForeColor = System.Drawing.Color.Black
    Me.cmdRefIm.Location = New System.Drawing.Point(508, 22)
    Me.cmdRefIm.Name = "cmdRefIm"
    Me.cmdRefIm.Size = New System.Drawing.Size(66, 23)
    Me.cmdRefIm.TabIndex = 1
    Me.cmdRefIm.Text = "Browse..."
    Me.cmdRefIm.UseVisualStyleBackColor = True
    '
    'lblRefIm
    '
    Me.lblRefIm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblRefIm.ForeColor = System.Drawing.Color.Black
    Me.lblRefIm.Location = New System.Drawing.Point(15, 25)
    Me.lblRefIm.Name = "lblRefIm"
    Me.lblRefIm.Size = New System.Drawing.Size(480, 20)
    Me.lblRefIm.TabIndex = 0
    '
    'OpenFileDialog1
    '
    Me.OpenFileDialog1.FileName = "OpenFileDialog1"
    '
    'OpenFileDialog2
    '
    Me.OpenFileDialog2.FileName = "OpenFileDialog2"
    '
    'GroupBox2
    '
    Me.GroupBox2.Controls.Add(Me.Label2)
    Me.GroupBox2.Controls.Add(Me.lblNum)
    Me.GroupBox2.Controls.Add(Me.cmdSelectImages)
    Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.GroupBox2.Location = New System.Drawing.Point(8, 75)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(372, 60)
    Me.GroupBox2.TabIndex = 5
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Images to be Combined"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.ForeColor = System.Drawing.Color.Black
    Me.Label2.Location = New System.Drawing.Point(245, 27)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(83, 13)
    Me.Label2.TabIndex = 6
    Me.Label2.Text = "images selected"
    '
    'lblNum
    '
    Me.lblNum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.lblNum.ForeColor = System.Drawing.Color.Black
    Me.lblNum.Location = New System.Drawing.Point(199, 23)
    Me.lblNum.Name = "lblNum"
    Me.lblNum.Size = New System.Drawing.Size(41, 20)
    Me.lblNum.TabIndex = 5
    Me.lblNum.Text = "0"
    Me.lblNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'cmdSelectImages
    '
    Me.cmdSelectImages.ForeColor = System.Drawing.Color.Black
    Me.cmdSelectImages.Location = New System.Drawing.Point(14, 22)
    Me.cmdSelectImages.Name = "cmdSelectImages"
    Me.cmdSelectImages.Size = New System.Drawing.Size(117, 23)
    Me.cmdSelectImages.TabIndex = 3
    Me.cmdSelectImages.Text = "Select Images..."
    Me.cmdSelectImages.UseVisualStyleBackColor = True
    '
    'GroupBox3
    '
    Me.GroupBox3.Controls.Add(Me.cmdContinue)
    Me.GroupBox3.Controls.Add(Me.Label6)
    Me.GroupBox3.Controls.Add(Me.txtRelFlux)
    Me.GroupBox3.Controls.Add(Me.chkRelFlux)
    Me.GroupBox3.Controls.Add(Me.Label5)
    Me.GroupBox3.Controls.Add(Me.txtMatched)
    Me.GroupBox3.Controls.Add(Me.chkMatched)
    Me.GroupBox3.Controls.Add(Me.Label4)
    Me.GroupBox3.Controls.Add(Me.txtDiam)
    Me.GroupBox3.Controls.Add(Me.chkDiam)
    Me.GroupBox3.Controls.Add(Me.Label3)
    Me.GroupBox3.Controls.Add(Me.txtRelDiam)
    Me.GroupBox3.Controls.Add(Me.chkRelDiam)
    Me.GroupBox3.Controls.Add(Me.Label1)
    Me.GroupBox3.Controls.Add(Me.txtElongation)
    Me.GroupBox3.Controls.Add(Me.chkElongation)
    Me.GroupBox3.Controls.Add(Me.cmdAutomatic)
    Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.GroupBox3.Location = New System.Drawing.Point(8, 142)
    Me.GroupBox3.Name = "GroupBox3"
    Me.GroupBox3.Size = New System.Drawing.Size(593, 120)
    Me.GroupBox3.TabIndex = 11
    Me.GroupBox3.TabStop = False
    Me.GroupBox3.Text = "Image Selection Filters"
    '
    'cmdContinue
    '
    Me.cmdContinue.Enabled = False
    Me.cmdContinue.ForeColor = System.Drawing.Color.Black
    Me.cmdContinue.Location = New System.Drawing.Point(492, 87)
    Me.cmdContinue.Name = "cmdContinue"
    Me.cmdContinue.Size = New System.Drawing.Size(92, 23)
    Me.cmdContinue.TabIndex = 20
    Me.cmdContinue.Text = "Continue..."
    Me.cmdContinue.UseVisualStyleBackColor = True
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(170, 76)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(103, 13)
    Me.Label6.TabIndex = 19
    Me.Label6.Text = "percent of reference"
    '
    'txtRelFlux
    '
    Me.txtRelFlux.Location = New System.Drawing.Point(130, 73)
    Me.txtRelFlux.Name = "txtRelFlux"
    Me.txtRelFlux.Size = New System.Drawing.Size(36, 20)
    Me.txtRelFlux.TabIndex = 18
    Me.txtRelFlux.Text = "20"
    Me.txtRelFlux.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'chkRelFlux
    '
    Me.chkRelFlux.AutoSize = True
    Me.chkRelFlux.Location = New System.Drawing.Point(17, 75)
    Me.chkRelFlux.Name = "chkRelFlux"
    Me.chkRelFlux.Size = New System.Drawing.Size(114, 17)
    Me.chkRelFlux.TabIndex = 17
    Me.chkRelFlux.Text = "Relative flux within"
    Me.chkRelFlux.UseVisualStyleBackColor = True
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(455, 29)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(73, 13)
    Me.Label5.TabIndex = 16
    Me.Label5.Text = "matched stars"
    '
    'txtMatched
    '
    Me.txtMatched.Location = New System.Drawing.Point(415, 26)
    Me.txtMatched.Name = "txtMatched"
    Me.txtMatched.Size = New System.Drawing.Size(36, 20)
    Me.txtMatched.TabIndex = 15
    Me.txtMatched.Text = "10"
    Me.txtMatched.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'chkMatched
    '
    Me.chkMatched.AutoSize = True
    Me.chkMatched.Location = New System.Drawing.Point(357, 28)
    Me.chkMatched.Name = "chkMatched"
    Me.chkMatched.Size = New System.Drawing.Size(61, 17)
    Me.chkMatched.TabIndex = 14
    Me.chkMatched.Text = "At least"
    Me.chkMatched.UseVisualStyleBackColor = True
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(170, 52)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(60, 13)
    Me.Label4.TabIndex = 13
    Me.Label4.Text = "pixels RMS"
    '
    'txtDiam
    '
    Me.txtDiam.Location = New System.Drawing.Point(130, 49)
    Me.txtDiam.Name = "txtDiam"
    Me.txtDiam.Size = New System.Drawing.Size(36, 20)
    Me.txtDiam.TabIndex = 12
    Me.txtDiam.Text = "5"
    Me.txtDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'chkDiam
    '
    Me.chkDiam.AutoSize = True
    Me.chkDiam.Location = New System.Drawing.Point(18, 51)
    Me.chkDiam.Name = "chkDiam"
    Me.chkDiam.Size = New System.Drawing.Size(113, 17)
    Me.chkDiam.TabIndex = 11
    Me.chkDiam.Text = "Diameter less than"
    Me.chkDiam.UseVisualStyleBackColor = True
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(172, 29)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(144, 13)
    Me.Label3.TabIndex = 10
    Me.Label3.Text = "percent larger than reference"
    '
    'txtRelDiam
    '
    Me.txtRelDiam.Location = New System.Drawing.Point(130, 26)
    Me.txtRelDiam.Name = "txtRelDiam"
    Me.txtRelDiam.Size = New System.Drawing.Size(36, 20)
    Me.txtRelDiam.TabIndex = 9
    Me.txtRelDiam.Text = "25"
    Me.txtRelDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'chkRelDiam
    '
    Me.chkRelDiam.AutoSize = True
    Me.chkRelDiam.Location = New System.Drawing.Point(18, 28)
    Me.chkRelDiam.Name = "chkRelDiam"
    Me.chkRelDiam.Size = New System.Drawing.Size(113, 17)
    Me.chkRelDiam.TabIndex = 8
    Me.chkRelDiam.Text = "Diameter less than"
    Me.chkRelDiam.UseVisualStyleBackColor = True
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(521, 53)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(43, 13)
    Me.Label1.TabIndex = 7
    Me.Label1.Text = "percent"
    '
    'txtElongation
    '
    Me.txtElongation.Location = New System.Drawing.Point(482, 50)
    Me.txtElongation.Name = "txtElongation"
    Me.txtElongation.Size = New System.Drawing.Size(36, 20)
    Me.txtElongation.TabIndex = 6
    Me.txtElongation.Text = "10"
    Me.txtElongation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'chkElongation
    '
    Me.chkElongation.AutoSize = True
    Me.chkElongation.Location = New System.Drawing.Point(357, 52)
    Me.chkElongation.Name = "chkElongation"
    Me.chkElongation.Size = New System.Drawing.Size(129, 17)
    Me.chkElongation.TabIndex = 5
    Me.chkElongation.Text = "Elongation Less Than"
    Me.chkElongation.UseVisualStyleBackColor = True
    '
    'cmdAutomatic
    '
    Me.cmdAutomatic.Enabled = False
    Me.cmdAutomatic.ForeColor = System.Drawing.Color.Black
    Me.cmdAutomatic.Location = New System.Drawing.Point(318, 87)
    Me.cmdAutomatic.Name = "cmdAutomatic"
    Me.cmdAutomatic.Size = New System.Drawing.Size(166, 23)
    Me.cmdAutomatic.TabIndex = 4
    Me.cmdAutomatic.Text = "Fully Automatic Processing"
    Me.cmdAutomatic.UseVisualStyleBackColor = True
    '
    'fAlignAndCombine
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(607, 267)
    Me.Controls.Add(Me.GroupBox3)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "fAlignAndCombine"
    Me.Text = "Align and Combine Images"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.GroupBox3.ResumeLayout(False)
    Me.GroupBox3.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents cmdRefIm As System.Windows.Forms.Button
  Friend WithEvents lblRefIm As System.Windows.Forms.Label
  Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
  Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
  Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents lblNum As System.Windows.Forms.Label
  Friend WithEvents cmdSelectImages As System.Windows.Forms.Button
  Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents txtDiam As System.Windows.Forms.TextBox
  Friend WithEvents chkDiam As System.Windows.Forms.CheckBox
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents txtRelDiam As System.Windows.Forms.TextBox
  Friend WithEvents chkRelDiam As System.Windows.Forms.CheckBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents txtElongation As System.Windows.Forms.TextBox
  Friend WithEvents chkElongation As System.Windows.Forms.CheckBox
  Friend WithEvents cmdAutomatic As System.Windows.Forms.Button
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents txtRelFlux As System.Windows.Forms.TextBox
  Friend WithEvents chkRelFlux As System.Windows.Forms.CheckBox
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents txtMatched As System.Windows.Forms.TextBox
  Friend WithEvents chkMatched As System.Windows.Forms.CheckBox
  Friend WithEvents cmdContinue As System.Windows.Forms.Button
End Class
