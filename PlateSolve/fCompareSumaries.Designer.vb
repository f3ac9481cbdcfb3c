<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCompareSumaries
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
        Me.cmdSaveResults = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblOutputFileName = New System.Windows.Forms.Label()
        Me.lblCommonStars = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cmdTestFit = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdTestFit)
        Me.Panel1.Controls.Add(Me.cmdSaveResults)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.lblCommonStars)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cmdAdd)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1394, 313)
        Me.Panel1.TabIndex = 0
        '
        'cmdSaveResults
        '
        Me.cmdSaveResults.Location = New System.Drawing.Point(901, 244)
        Me.cmdSaveResults.Name = "cmdSaveResults"
        Me.cmdSaveResults.Size = New System.Drawing.Size(462, 47)
        Me.cmdSaveResults.TabIndex = 4
        Me.cmdSaveResults.Text = "Process Observations and Save Results"
        Me.cmdSaveResults.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblOutputFileName)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(21, 103)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1342, 118)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Output FileName"
        '
        'lblOutputFileName
        '
        Me.lblOutputFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOutputFileName.ForeColor = System.Drawing.Color.Maroon
        Me.lblOutputFileName.Location = New System.Drawing.Point(20, 43)
        Me.lblOutputFileName.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblOutputFileName.Name = "lblOutputFileName"
        Me.lblOutputFileName.Size = New System.Drawing.Size(1294, 38)
        Me.lblOutputFileName.TabIndex = 52
        Me.lblOutputFileName.Text = "<Browse>"
        Me.lblOutputFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCommonStars
        '
        Me.lblCommonStars.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCommonStars.Location = New System.Drawing.Point(594, 36)
        Me.lblCommonStars.Name = "lblCommonStars"
        Me.lblCommonStars.Size = New System.Drawing.Size(76, 41)
        Me.lblCommonStars.TabIndex = 2
        Me.lblCommonStars.Text = "N/A"
        Me.lblCommonStars.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(421, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(167, 25)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Number of Stars"
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(21, 33)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(349, 47)
        Me.cmdAdd.TabIndex = 0
        Me.cmdAdd.Text = "Add a Summary CSV File"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 25
        Me.ListBox1.Location = New System.Drawing.Point(0, 313)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(1394, 370)
        Me.ListBox1.TabIndex = 1
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'SaveFileDialog1
        '
        '
        'cmdTestFit
        '
        Me.cmdTestFit.Location = New System.Drawing.Point(21, 244)
        Me.cmdTestFit.Name = "cmdTestFit"
        Me.cmdTestFit.Size = New System.Drawing.Size(141, 47)
        Me.cmdTestFit.TabIndex = 5
        Me.cmdTestFit.Text = "Test Fit"
        Me.cmdTestFit.UseVisualStyleBackColor = True
        '
        'fCompareSumaries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1394, 683)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "fCompareSumaries"
        Me.Text = "Compare Astrometry Observation Summaries"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblCommonStars As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSaveResults As System.Windows.Forms.Button
    Friend WithEvents lblOutputFileName As System.Windows.Forms.Label
    Friend WithEvents cmdTestFit As System.Windows.Forms.Button
End Class
