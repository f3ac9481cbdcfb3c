<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fUDSupCat1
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblNumFound = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblGaiaNumCat = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblBand = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNumRec = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblNumStars = New System.Windows.Forms.Label()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.lblNumFound)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.lblGaiaNumCat)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.lblBand)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.lblNumRec)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lblNumStars)
        Me.Panel1.Controls.Add(Me.cmdStart)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(727, 105)
        Me.Panel1.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(224, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "NumFound"
        '
        'lblNumFound
        '
        Me.lblNumFound.BackColor = System.Drawing.Color.White
        Me.lblNumFound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumFound.Location = New System.Drawing.Point(286, 53)
        Me.lblNumFound.Name = "lblNumFound"
        Me.lblNumFound.Size = New System.Drawing.Size(79, 23)
        Me.lblNumFound.TabIndex = 9
        Me.lblNumFound.Text = "0"
        Me.lblNumFound.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(36, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "GaiaNumCat"
        '
        'lblGaiaNumCat
        '
        Me.lblGaiaNumCat.BackColor = System.Drawing.Color.White
        Me.lblGaiaNumCat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGaiaNumCat.Location = New System.Drawing.Point(109, 48)
        Me.lblGaiaNumCat.Name = "lblGaiaNumCat"
        Me.lblGaiaNumCat.Size = New System.Drawing.Size(79, 23)
        Me.lblGaiaNumCat.TabIndex = 7
        Me.lblGaiaNumCat.Text = "0"
        Me.lblGaiaNumCat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(71, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Band"
        '
        'lblBand
        '
        Me.lblBand.BackColor = System.Drawing.Color.White
        Me.lblBand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBand.Location = New System.Drawing.Point(109, 25)
        Me.lblBand.Name = "lblBand"
        Me.lblBand.Size = New System.Drawing.Size(79, 23)
        Me.lblBand.TabIndex = 5
        Me.lblBand.Text = "0"
        Me.lblBand.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(54, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "NumRec"
        '
        'lblNumRec
        '
        Me.lblNumRec.BackColor = System.Drawing.Color.White
        Me.lblNumRec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumRec.Location = New System.Drawing.Point(109, 71)
        Me.lblNumRec.Name = "lblNumRec"
        Me.lblNumRec.Size = New System.Drawing.Size(79, 23)
        Me.lblNumRec.TabIndex = 3
        Me.lblNumRec.Text = "0"
        Me.lblNumRec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(224, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Num Stars"
        '
        'lblNumStars
        '
        Me.lblNumStars.BackColor = System.Drawing.Color.White
        Me.lblNumStars.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumStars.Location = New System.Drawing.Point(286, 25)
        Me.lblNumStars.Name = "lblNumStars"
        Me.lblNumStars.Size = New System.Drawing.Size(79, 23)
        Me.lblNumStars.TabIndex = 1
        Me.lblNumStars.Text = "0"
        Me.lblNumStars.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(643, 76)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(75, 23)
        Me.cmdStart.TabIndex = 0
        Me.cmdStart.Text = "Start"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(0, 105)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(727, 345)
        Me.ListBox1.TabIndex = 3
        '
        'fUDSupCat1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(727, 450)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "fUDSupCat1"
        Me.Text = "fUDSupCat1"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblNumFound As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblGaiaNumCat As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblBand As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblNumRec As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblNumStars As System.Windows.Forms.Label
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
End Class
