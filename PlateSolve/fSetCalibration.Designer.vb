<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fSetCalibration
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
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.chkHotpixel = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdRemoveFlat = New System.Windows.Forms.Button()
        Me.cmdRemoveDark = New System.Windows.Forms.Button()
        Me.lblFlat = New System.Windows.Forms.Label()
        Me.lblDark = New System.Windows.Forms.Label()
        Me.cmdFlat = New System.Windows.Forms.Button()
        Me.cmdDark = New System.Windows.Forms.Button()
        Me.chkAuto = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(648, 129)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 79
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(567, 129)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 80
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'chkHotpixel
        '
        Me.chkHotpixel.AutoSize = True
        Me.chkHotpixel.Location = New System.Drawing.Point(34, 133)
        Me.chkHotpixel.Name = "chkHotpixel"
        Me.chkHotpixel.Size = New System.Drawing.Size(225, 17)
        Me.chkHotpixel.TabIndex = 83
        Me.chkHotpixel.Text = "Automatically run hot pixel filter during load"
        Me.chkHotpixel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdRemoveFlat)
        Me.GroupBox1.Controls.Add(Me.cmdRemoveDark)
        Me.GroupBox1.Controls.Add(Me.lblFlat)
        Me.GroupBox1.Controls.Add(Me.lblDark)
        Me.GroupBox1.Controls.Add(Me.cmdFlat)
        Me.GroupBox1.Controls.Add(Me.cmdDark)
        Me.GroupBox1.Controls.Add(Me.chkAuto)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(719, 109)
        Me.GroupBox1.TabIndex = 84
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Calibration"
        '
        'cmdRemoveFlat
        '
        Me.cmdRemoveFlat.Location = New System.Drawing.Point(639, 73)
        Me.cmdRemoveFlat.Name = "cmdRemoveFlat"
        Me.cmdRemoveFlat.Size = New System.Drawing.Size(60, 23)
        Me.cmdRemoveFlat.TabIndex = 88
        Me.cmdRemoveFlat.Text = "Remove"
        Me.cmdRemoveFlat.UseVisualStyleBackColor = True
        '
        'cmdRemoveDark
        '
        Me.cmdRemoveDark.Location = New System.Drawing.Point(639, 48)
        Me.cmdRemoveDark.Name = "cmdRemoveDark"
        Me.cmdRemoveDark.Size = New System.Drawing.Size(60, 23)
        Me.cmdRemoveDark.TabIndex = 87
        Me.cmdRemoveDark.Text = "Remove"
        Me.cmdRemoveDark.UseVisualStyleBackColor = True
        '
        'lblFlat
        '
        Me.lblFlat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFlat.ForeColor = System.Drawing.Color.Blue
        Me.lblFlat.Location = New System.Drawing.Point(60, 74)
        Me.lblFlat.Name = "lblFlat"
        Me.lblFlat.Size = New System.Drawing.Size(575, 21)
        Me.lblFlat.TabIndex = 86
        Me.lblFlat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDark
        '
        Me.lblDark.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDark.ForeColor = System.Drawing.Color.Blue
        Me.lblDark.Location = New System.Drawing.Point(60, 49)
        Me.lblDark.Name = "lblDark"
        Me.lblDark.Size = New System.Drawing.Size(575, 21)
        Me.lblDark.TabIndex = 85
        Me.lblDark.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdFlat
        '
        Me.cmdFlat.Location = New System.Drawing.Point(11, 72)
        Me.cmdFlat.Name = "cmdFlat"
        Me.cmdFlat.Size = New System.Drawing.Size(46, 23)
        Me.cmdFlat.TabIndex = 84
        Me.cmdFlat.Text = "Flat"
        Me.cmdFlat.UseVisualStyleBackColor = True
        '
        'cmdDark
        '
        Me.cmdDark.Location = New System.Drawing.Point(11, 46)
        Me.cmdDark.Name = "cmdDark"
        Me.cmdDark.Size = New System.Drawing.Size(46, 23)
        Me.cmdDark.TabIndex = 83
        Me.cmdDark.Text = "Dark"
        Me.cmdDark.UseVisualStyleBackColor = True
        '
        'chkAuto
        '
        Me.chkAuto.AutoSize = True
        Me.chkAuto.Location = New System.Drawing.Point(28, 22)
        Me.chkAuto.Name = "chkAuto"
        Me.chkAuto.Size = New System.Drawing.Size(218, 17)
        Me.chkAuto.TabIndex = 1
        Me.chkAuto.Text = "Automatically calibrate Image during load"
        Me.chkAuto.UseVisualStyleBackColor = True
        '
        'fSetCalibration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(741, 168)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkHotpixel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "fSetCalibration"
        Me.Text = "Set Calibration"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents chkHotpixel As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRemoveFlat As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveDark As System.Windows.Forms.Button
    Friend WithEvents lblFlat As System.Windows.Forms.Label
    Friend WithEvents lblDark As System.Windows.Forms.Label
    Friend WithEvents cmdFlat As System.Windows.Forms.Button
    Friend WithEvents cmdDark As System.Windows.Forms.Button
    Friend WithEvents chkAuto As System.Windows.Forms.CheckBox

End Class
