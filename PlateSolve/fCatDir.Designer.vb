<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fCatDir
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fCatDir))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkDontShowAgain = New System.Windows.Forms.CheckBox()
        Me.gbGaiaUDcat = New System.Windows.Forms.GroupBox()
        Me.lblUDcatStatus = New System.Windows.Forms.Label()
        Me.lblUDDir = New System.Windows.Forms.Label()
        Me.cmdBrowseUDCat = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblDir = New System.Windows.Forms.Label()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.DlCatalogInstaller_Link = New System.Windows.Forms.LinkLabel()
        Me.gbGaiaUDcat.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkDontShowAgain
        '
        Me.chkDontShowAgain.AutoSize = True
        Me.chkDontShowAgain.Location = New System.Drawing.Point(13, 216)
        Me.chkDontShowAgain.Name = "chkDontShowAgain"
        Me.chkDontShowAgain.Size = New System.Drawing.Size(127, 17)
        Me.chkDontShowAgain.TabIndex = 2
        Me.chkDontShowAgain.Text = "Don't show this again"
        Me.chkDontShowAgain.UseVisualStyleBackColor = True
        '
        'gbGaiaUDcat
        '
        Me.gbGaiaUDcat.Controls.Add(Me.lblUDcatStatus)
        Me.gbGaiaUDcat.Controls.Add(Me.lblUDDir)
        Me.gbGaiaUDcat.Controls.Add(Me.cmdBrowseUDCat)
        Me.gbGaiaUDcat.ForeColor = System.Drawing.Color.Blue
        Me.gbGaiaUDcat.Location = New System.Drawing.Point(13, 106)
        Me.gbGaiaUDcat.Name = "gbGaiaUDcat"
        Me.gbGaiaUDcat.Size = New System.Drawing.Size(512, 74)
        Me.gbGaiaUDcat.TabIndex = 7
        Me.gbGaiaUDcat.TabStop = False
        Me.gbGaiaUDcat.Text = "GaiaDr2 Uniform Density Platesolve Catalog for local solutions"
        '
        'lblUDcatStatus
        '
        Me.lblUDcatStatus.AutoSize = True
        Me.lblUDcatStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblUDcatStatus.Location = New System.Drawing.Point(11, 52)
        Me.lblUDcatStatus.Name = "lblUDcatStatus"
        Me.lblUDcatStatus.Size = New System.Drawing.Size(93, 13)
        Me.lblUDcatStatus.TabIndex = 11
        Me.lblUDcatStatus.Text = "Status: Not Found"
        '
        'lblUDDir
        '
        Me.lblUDDir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUDDir.ForeColor = System.Drawing.Color.Black
        Me.lblUDDir.Location = New System.Drawing.Point(15, 21)
        Me.lblUDDir.Name = "lblUDDir"
        Me.lblUDDir.Size = New System.Drawing.Size(423, 23)
        Me.lblUDDir.TabIndex = 10
        Me.lblUDDir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowseUDCat
        '
        Me.cmdBrowseUDCat.ForeColor = System.Drawing.Color.Black
        Me.cmdBrowseUDCat.Location = New System.Drawing.Point(444, 21)
        Me.cmdBrowseUDCat.Name = "cmdBrowseUDCat"
        Me.cmdBrowseUDCat.Size = New System.Drawing.Size(62, 23)
        Me.cmdBrowseUDCat.TabIndex = 1
        Me.cmdBrowseUDCat.Text = "Browse..."
        Me.cmdBrowseUDCat.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblStatus)
        Me.GroupBox1.Controls.Add(Me.lblDir)
        Me.GroupBox1.Controls.Add(Me.cmdBrowse)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(13, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(512, 81)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "UCAC4 Platesolve Catalog for full sky solutions"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.ForeColor = System.Drawing.Color.Black
        Me.lblStatus.Location = New System.Drawing.Point(15, 55)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(93, 13)
        Me.lblStatus.TabIndex = 9
        Me.lblStatus.Text = "Status: Not Found"
        '
        'lblDir
        '
        Me.lblDir.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDir.ForeColor = System.Drawing.Color.Black
        Me.lblDir.Location = New System.Drawing.Point(15, 25)
        Me.lblDir.Name = "lblDir"
        Me.lblDir.Size = New System.Drawing.Size(423, 23)
        Me.lblDir.TabIndex = 8
        Me.lblDir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdBrowse
        '
        Me.cmdBrowse.ForeColor = System.Drawing.Color.Black
        Me.cmdBrowse.Location = New System.Drawing.Point(444, 25)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(62, 23)
        Me.cmdBrowse.TabIndex = 0
        Me.cmdBrowse.Text = "Browse..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(450, 212)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 3
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'DlCatalogInstaller_Link
        '
        Me.DlCatalogInstaller_Link.AutoSize = True
        Me.DlCatalogInstaller_Link.Location = New System.Drawing.Point(11, 190)
        Me.DlCatalogInstaller_Link.Name = "DlCatalogInstaller_Link"
        Me.DlCatalogInstaller_Link.Size = New System.Drawing.Size(131, 13)
        Me.DlCatalogInstaller_Link.TabIndex = 9
        Me.DlCatalogInstaller_Link.TabStop = True
        Me.DlCatalogInstaller_Link.Text = "Download catalog installer"
        '
        'fCatDir
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 245)
        Me.Controls.Add(Me.DlCatalogInstaller_Link)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbGaiaUDcat)
        Me.Controls.Add(Me.chkDontShowAgain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fCatDir"
        Me.Text = "Catalog Locations"
        Me.TopMost = True
        Me.gbGaiaUDcat.ResumeLayout(False)
        Me.gbGaiaUDcat.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkDontShowAgain As System.Windows.Forms.CheckBox
    Friend WithEvents gbGaiaUDcat As System.Windows.Forms.GroupBox
    Friend WithEvents lblUDcatStatus As System.Windows.Forms.Label
    Friend WithEvents lblUDDir As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseUDCat As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblDir As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents DlCatalogInstaller_Link As System.Windows.Forms.LinkLabel
End Class
