<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMakeFITSCube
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMakeFITSCube))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.lblFolder = New System.Windows.Forms.Label()
        Me.lblSummary = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbBayerRGGB = New System.Windows.Forms.RadioButton()
        Me.rbMono = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(340, 350)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(184, 23)
        Me.cmdBrowse.TabIndex = 0
        Me.cmdBrowse.Text = "Select Folder and Create Cubes"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Menu
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RichTextBox1.Location = New System.Drawing.Point(14, 8)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(510, 256)
        Me.RichTextBox1.TabIndex = 1
        Me.RichTextBox1.Text = resources.GetString("RichTextBox1.Text")
        '
        'lblFileName
        '
        Me.lblFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblFileName.Location = New System.Drawing.Point(12, 323)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(510, 23)
        Me.lblFileName.TabIndex = 3
        Me.lblFileName.Text = "FileName"
        Me.lblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFolder
        '
        Me.lblFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFolder.ForeColor = System.Drawing.Color.Maroon
        Me.lblFolder.Location = New System.Drawing.Point(12, 297)
        Me.lblFolder.Name = "lblFolder"
        Me.lblFolder.Size = New System.Drawing.Size(510, 23)
        Me.lblFolder.TabIndex = 4
        Me.lblFolder.Text = "Folder"
        Me.lblFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSummary
        '
        Me.lblSummary.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSummary.ForeColor = System.Drawing.Color.Black
        Me.lblSummary.Location = New System.Drawing.Point(12, 349)
        Me.lblSummary.Name = "lblSummary"
        Me.lblSummary.Size = New System.Drawing.Size(307, 23)
        Me.lblSummary.TabIndex = 5
        Me.lblSummary.Text = "Summary"
        Me.lblSummary.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbBayerRGGB)
        Me.GroupBox1.Controls.Add(Me.rbMono)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(14, 255)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(255, 38)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Format"
        '
        'rbBayerRGGB
        '
        Me.rbBayerRGGB.AutoSize = True
        Me.rbBayerRGGB.ForeColor = System.Drawing.Color.Black
        Me.rbBayerRGGB.Location = New System.Drawing.Point(148, 14)
        Me.rbBayerRGGB.Name = "rbBayerRGGB"
        Me.rbBayerRGGB.Size = New System.Drawing.Size(86, 17)
        Me.rbBayerRGGB.TabIndex = 9
        Me.rbBayerRGGB.Text = "Bayer RGGB"
        Me.rbBayerRGGB.UseVisualStyleBackColor = True
        '
        'rbMono
        '
        Me.rbMono.AutoSize = True
        Me.rbMono.Checked = True
        Me.rbMono.ForeColor = System.Drawing.Color.Black
        Me.rbMono.Location = New System.Drawing.Point(55, 14)
        Me.rbMono.Name = "rbMono"
        Me.rbMono.Size = New System.Drawing.Size(87, 17)
        Me.rbMono.TabIndex = 8
        Me.rbMono.TabStop = True
        Me.rbMono.Text = "Monochrome"
        Me.rbMono.UseVisualStyleBackColor = True
        '
        'fMakeFITSCube
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 381)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblSummary)
        Me.Controls.Add(Me.lblFolder)
        Me.Controls.Add(Me.lblFileName)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Name = "fMakeFITSCube"
        Me.Text = "Make FITS Cube(s) from FITS Files"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblFolder As System.Windows.Forms.Label
    Friend WithEvents lblSummary As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbBayerRGGB As System.Windows.Forms.RadioButton
    Friend WithEvents rbMono As System.Windows.Forms.RadioButton
End Class
