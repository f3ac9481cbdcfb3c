<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fRelativeAstrometry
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
        Me.lblDecRef = New System.Windows.Forms.Label()
        Me.lblRARef = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblYRef = New System.Windows.Forms.Label()
        Me.lblXRef = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblDecTarg = New System.Windows.Forms.Label()
        Me.lblRATarg = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblYTarg = New System.Windows.Forms.Label()
        Me.lblXTarg = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDistAngleImage = New System.Windows.Forms.Label()
        Me.lblSkyOffset = New System.Windows.Forms.Label()
        Me.cmdShowInTextBox = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.cmdSendToClipboard = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblDecRef)
        Me.GroupBox1.Controls.Add(Me.lblRARef)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.lblYRef)
        Me.GroupBox1.Controls.Add(Me.lblXRef)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(4, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(219, 70)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Reference Location (J2000)"
        '
        'lblDecRef
        '
        Me.lblDecRef.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDecRef.ForeColor = System.Drawing.Color.Black
        Me.lblDecRef.Location = New System.Drawing.Point(129, 42)
        Me.lblDecRef.Name = "lblDecRef"
        Me.lblDecRef.Size = New System.Drawing.Size(80, 20)
        Me.lblDecRef.TabIndex = 18
        Me.lblDecRef.Text = "-89 59 59.99"
        Me.lblDecRef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRARef
        '
        Me.lblRARef.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRARef.ForeColor = System.Drawing.Color.Black
        Me.lblRARef.Location = New System.Drawing.Point(129, 20)
        Me.lblRARef.Name = "lblRARef"
        Me.lblRARef.Size = New System.Drawing.Size(80, 20)
        Me.lblRARef.TabIndex = 17
        Me.lblRARef.Text = "23 59 59.999"
        Me.lblRARef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(99, 42)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 20)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Dec"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(99, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 20)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "RA"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYRef
        '
        Me.lblYRef.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblYRef.ForeColor = System.Drawing.Color.Black
        Me.lblYRef.Location = New System.Drawing.Point(30, 42)
        Me.lblYRef.Name = "lblYRef"
        Me.lblYRef.Size = New System.Drawing.Size(61, 20)
        Me.lblYRef.TabIndex = 14
        Me.lblYRef.Text = "12345.67"
        Me.lblYRef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblXRef
        '
        Me.lblXRef.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblXRef.ForeColor = System.Drawing.Color.Black
        Me.lblXRef.Location = New System.Drawing.Point(30, 20)
        Me.lblXRef.Name = "lblXRef"
        Me.lblXRef.Size = New System.Drawing.Size(61, 20)
        Me.lblXRef.TabIndex = 13
        Me.lblXRef.Text = "12345.67"
        Me.lblXRef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(6, 42)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(23, 20)
        Me.Label20.TabIndex = 12
        Me.Label20.Text = "Y"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(9, 20)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(20, 20)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "X"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblDecTarg)
        Me.GroupBox2.Controls.Add(Me.lblRATarg)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.lblYTarg)
        Me.GroupBox2.Controls.Add(Me.lblXTarg)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(4, 88)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(219, 70)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Target Location (J2000)"
        '
        'lblDecTarg
        '
        Me.lblDecTarg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDecTarg.ForeColor = System.Drawing.Color.Black
        Me.lblDecTarg.Location = New System.Drawing.Point(129, 42)
        Me.lblDecTarg.Name = "lblDecTarg"
        Me.lblDecTarg.Size = New System.Drawing.Size(80, 20)
        Me.lblDecTarg.TabIndex = 18
        Me.lblDecTarg.Text = "-89 59 59.99"
        Me.lblDecTarg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRATarg
        '
        Me.lblRATarg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRATarg.ForeColor = System.Drawing.Color.Black
        Me.lblRATarg.Location = New System.Drawing.Point(129, 20)
        Me.lblRATarg.Name = "lblRATarg"
        Me.lblRATarg.Size = New System.Drawing.Size(80, 20)
        Me.lblRATarg.TabIndex = 17
        Me.lblRATarg.Text = "23 59 59.999"
        Me.lblRATarg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(99, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 20)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Dec"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(99, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 20)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "RA"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblYTarg
        '
        Me.lblYTarg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblYTarg.ForeColor = System.Drawing.Color.Black
        Me.lblYTarg.Location = New System.Drawing.Point(30, 42)
        Me.lblYTarg.Name = "lblYTarg"
        Me.lblYTarg.Size = New System.Drawing.Size(61, 20)
        Me.lblYTarg.TabIndex = 14
        Me.lblYTarg.Text = "12345.67"
        Me.lblYTarg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblXTarg
        '
        Me.lblXTarg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblXTarg.ForeColor = System.Drawing.Color.Black
        Me.lblXTarg.Location = New System.Drawing.Point(30, 20)
        Me.lblXTarg.Name = "lblXTarg"
        Me.lblXTarg.Size = New System.Drawing.Size(61, 20)
        Me.lblXTarg.TabIndex = 13
        Me.lblXTarg.Text = "12345.67"
        Me.lblXTarg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(6, 42)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 20)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Y"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(9, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 20)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "X"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.lblDistAngleImage)
        Me.GroupBox3.Controls.Add(Me.lblSkyOffset)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(4, 164)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(219, 72)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Displacements "
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 20)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Sky"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 20)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Image"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDistAngleImage
        '
        Me.lblDistAngleImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDistAngleImage.ForeColor = System.Drawing.Color.Black
        Me.lblDistAngleImage.Location = New System.Drawing.Point(57, 18)
        Me.lblDistAngleImage.Name = "lblDistAngleImage"
        Me.lblDistAngleImage.Size = New System.Drawing.Size(122, 20)
        Me.lblDistAngleImage.TabIndex = 33
        Me.lblDistAngleImage.Text = "N/A"
        Me.lblDistAngleImage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSkyOffset
        '
        Me.lblSkyOffset.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSkyOffset.ForeColor = System.Drawing.Color.Black
        Me.lblSkyOffset.Location = New System.Drawing.Point(57, 43)
        Me.lblSkyOffset.Name = "lblSkyOffset"
        Me.lblSkyOffset.Size = New System.Drawing.Size(122, 20)
        Me.lblSkyOffset.TabIndex = 17
        Me.lblSkyOffset.Text = "N/A"
        Me.lblSkyOffset.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdShowInTextBox
        '
        Me.cmdShowInTextBox.Location = New System.Drawing.Point(133, 242)
        Me.cmdShowInTextBox.Name = "cmdShowInTextBox"
        Me.cmdShowInTextBox.Size = New System.Drawing.Size(87, 23)
        Me.cmdShowInTextBox.TabIndex = 4
        Me.cmdShowInTextBox.Text = "Show TextBox"
        Me.cmdShowInTextBox.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(237, 3)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(324, 233)
        Me.RichTextBox1.TabIndex = 5
        Me.RichTextBox1.Text = ""
        '
        'cmdSendToClipboard
        '
        Me.cmdSendToClipboard.Location = New System.Drawing.Point(454, 242)
        Me.cmdSendToClipboard.Name = "cmdSendToClipboard"
        Me.cmdSendToClipboard.Size = New System.Drawing.Size(100, 23)
        Me.cmdSendToClipboard.TabIndex = 6
        Me.cmdSendToClipboard.Text = "SendTo Clipboard"
        Me.cmdSendToClipboard.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(337, 242)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(53, 23)
        Me.cmdClose.TabIndex = 7
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Location = New System.Drawing.Point(396, 242)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(52, 23)
        Me.cmdClear.TabIndex = 8
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'fRelativeAstrometry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(566, 270)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSendToClipboard)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.cmdShowInTextBox)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "fRelativeAstrometry"
        Me.Text = "Differential Astrometry"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDecRef As System.Windows.Forms.Label
    Friend WithEvents lblRARef As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblYRef As System.Windows.Forms.Label
    Friend WithEvents lblXRef As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDecTarg As System.Windows.Forms.Label
    Friend WithEvents lblRATarg As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblYTarg As System.Windows.Forms.Label
    Friend WithEvents lblXTarg As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSkyOffset As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDistAngleImage As System.Windows.Forms.Label
    Friend WithEvents cmdShowInTextBox As System.Windows.Forms.Button
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdSendToClipboard As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
End Class
