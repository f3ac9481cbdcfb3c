<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fPlateMatch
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
        Me.txtRA = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDec = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtXSize = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtYSize = New System.Windows.Forms.TextBox()
        Me.cmdSolve = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblRA = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblDec = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblScale = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblRotation = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblMethod = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblNumExtracted = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblNumMatched = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.cmdShowMatchList = New System.Windows.Forms.Button()
        Me.cmdCoords = New System.Windows.Forms.Button()
        Me.cmdCDK700Transforms = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "RA"
        '
        'txtRA
        '
        Me.txtRA.Location = New System.Drawing.Point(96, 12)
        Me.txtRA.Name = "txtRA"
        Me.txtRA.Size = New System.Drawing.Size(120, 20)
        Me.txtRA.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Dec"
        '
        'txtDec
        '
        Me.txtDec.Location = New System.Drawing.Point(96, 38)
        Me.txtDec.Name = "txtDec"
        Me.txtDec.Size = New System.Drawing.Size(120, 20)
        Me.txtDec.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Field (arcmin)"
        '
        'txtXSize
        '
        Me.txtXSize.Location = New System.Drawing.Point(96, 64)
        Me.txtXSize.Name = "txtXSize"
        Me.txtXSize.Size = New System.Drawing.Size(50, 20)
        Me.txtXSize.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(150, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "X"
        '
        'txtYSize
        '
        Me.txtYSize.Location = New System.Drawing.Point(166, 64)
        Me.txtYSize.Name = "txtYSize"
        Me.txtYSize.Size = New System.Drawing.Size(50, 20)
        Me.txtYSize.TabIndex = 7
        '
        'cmdSolve
        '
        Me.cmdSolve.Location = New System.Drawing.Point(236, 12)
        Me.cmdSolve.Name = "cmdSolve"
        Me.cmdSolve.Size = New System.Drawing.Size(84, 25)
        Me.cmdSolve.TabIndex = 8
        Me.cmdSolve.Text = "Solve"
        Me.cmdSolve.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(8, 92)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(312, 13)
        Me.lblStatus.TabIndex = 9
        Me.lblStatus.Text = ""
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Result"
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(96, 112)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(224, 13)
        Me.lblResult.TabIndex = 11
        Me.lblResult.Text = ""
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 130)
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "RA Center"
        '
        'lblRA
        '
        Me.lblRA.Location = New System.Drawing.Point(96, 130)
        Me.lblRA.Name = "lblRA"
        Me.lblRA.Size = New System.Drawing.Size(224, 13)
        Me.lblRA.TabIndex = 13
        Me.lblRA.Text = ""
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 148)
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Dec Center"
        '
        'lblDec
        '
        Me.lblDec.Location = New System.Drawing.Point(96, 148)
        Me.lblDec.Name = "lblDec"
        Me.lblDec.Size = New System.Drawing.Size(224, 13)
        Me.lblDec.TabIndex = 15
        Me.lblDec.Text = ""
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 166)
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Scale"
        '
        'lblScale
        '
        Me.lblScale.Location = New System.Drawing.Point(96, 166)
        Me.lblScale.Name = "lblScale"
        Me.lblScale.Size = New System.Drawing.Size(224, 13)
        Me.lblScale.TabIndex = 17
        Me.lblScale.Text = ""
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 184)
        Me.Label9.Name = "Label9"
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Rotation"
        '
        'lblRotation
        '
        Me.lblRotation.Location = New System.Drawing.Point(96, 184)
        Me.lblRotation.Name = "lblRotation"
        Me.lblRotation.Size = New System.Drawing.Size(224, 13)
        Me.lblRotation.TabIndex = 19
        Me.lblRotation.Text = ""
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 202)
        Me.Label10.Name = "Label10"
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Method"
        '
        'lblMethod
        '
        Me.lblMethod.Location = New System.Drawing.Point(96, 202)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(224, 13)
        Me.lblMethod.TabIndex = 21
        Me.lblMethod.Text = ""
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 220)
        Me.Label11.Name = "Label11"
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Extracted"
        '
        'lblNumExtracted
        '
        Me.lblNumExtracted.Location = New System.Drawing.Point(96, 220)
        Me.lblNumExtracted.Name = "lblNumExtracted"
        Me.lblNumExtracted.Size = New System.Drawing.Size(224, 13)
        Me.lblNumExtracted.TabIndex = 23
        Me.lblNumExtracted.Text = ""
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 238)
        Me.Label12.Name = "Label12"
        Me.Label12.TabIndex = 24
        Me.Label12.Text = "Matched"
        '
        'lblNumMatched
        '
        Me.lblNumMatched.Location = New System.Drawing.Point(96, 238)
        Me.lblNumMatched.Name = "lblNumMatched"
        Me.lblNumMatched.Size = New System.Drawing.Size(224, 13)
        Me.lblNumMatched.TabIndex = 25
        Me.lblNumMatched.Text = ""
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 256)
        Me.Label13.Name = "Label13"
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "Time"
        '
        'lblTime
        '
        Me.lblTime.Location = New System.Drawing.Point(96, 256)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(224, 13)
        Me.lblTime.TabIndex = 27
        Me.lblTime.Text = ""
        '
        'cmdShowMatchList
        '
        Me.cmdShowMatchList.Location = New System.Drawing.Point(8, 282)
        Me.cmdShowMatchList.Name = "cmdShowMatchList"
        Me.cmdShowMatchList.Size = New System.Drawing.Size(100, 25)
        Me.cmdShowMatchList.TabIndex = 28
        Me.cmdShowMatchList.Text = "Match List"
        Me.cmdShowMatchList.UseVisualStyleBackColor = True
        '
        'cmdCoords
        '
        Me.cmdCoords.Location = New System.Drawing.Point(114, 282)
        Me.cmdCoords.Name = "cmdCoords"
        Me.cmdCoords.Size = New System.Drawing.Size(100, 25)
        Me.cmdCoords.TabIndex = 29
        Me.cmdCoords.Text = "Coordinates"
        Me.cmdCoords.UseVisualStyleBackColor = True
        '
        'cmdCDK700Transforms
        '
        Me.cmdCDK700Transforms.Location = New System.Drawing.Point(220, 282)
        Me.cmdCDK700Transforms.Name = "cmdCDK700Transforms"
        Me.cmdCDK700Transforms.Size = New System.Drawing.Size(100, 25)
        Me.cmdCDK700Transforms.TabIndex = 30
        Me.cmdCDK700Transforms.Text = "CDK700"
        Me.cmdCDK700Transforms.UseVisualStyleBackColor = True
        '
        'fPlateMatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 317)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRA)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDec)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtXSize)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtYSize)
        Me.Controls.Add(Me.cmdSolve)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblRA)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblDec)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblScale)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblRotation)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblMethod)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblNumExtracted)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.lblNumMatched)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.cmdShowMatchList)
        Me.Controls.Add(Me.cmdCoords)
        Me.Controls.Add(Me.cmdCDK700Transforms)
        Me.Name = "fPlateMatch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "PlateSolve"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRA As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDec As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtXSize As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtYSize As System.Windows.Forms.TextBox
    Friend WithEvents cmdSolve As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblRA As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblDec As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblScale As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblRotation As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblNumExtracted As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblNumMatched As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents cmdShowMatchList As System.Windows.Forms.Button
    Friend WithEvents cmdCoords As System.Windows.Forms.Button
    Friend WithEvents cmdCDK700Transforms As System.Windows.Forms.Button
End Class
