<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fAlignCombineTable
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
        Me.lblRef = New System.Windows.Forms.Label()
        Me.lvImages = New System.Windows.Forms.ListView()
        Me.colImage = New System.Windows.Forms.ColumnHeader()
        Me.colStars = New System.Windows.Forms.ColumnHeader()
        Me.colMatched = New System.Windows.Forms.ColumnHeader()
        Me.colDiam = New System.Windows.Forms.ColumnHeader()
        Me.colRelDiam = New System.Windows.Forms.ColumnHeader()
        Me.colElongation = New System.Windows.Forms.ColumnHeader()
        Me.colRelFlux = New System.Windows.Forms.ColumnHeader()
        Me.colUse = New System.Windows.Forms.ColumnHeader()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cmdAlignCombine = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblRef
        '
        Me.lblRef.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRef.Location = New System.Drawing.Point(8, 8)
        Me.lblRef.Name = "lblRef"
        Me.lblRef.Size = New System.Drawing.Size(624, 22)
        Me.lblRef.TabIndex = 0
        Me.lblRef.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvImages
        '
        Me.lvImages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colImage, Me.colStars, Me.colMatched, Me.colDiam, Me.colRelDiam, Me.colElongation, Me.colRelFlux, Me.colUse})
        Me.lvImages.FullRowSelect = True
        Me.lvImages.GridLines = True
        Me.lvImages.HideSelection = False
        Me.lvImages.Location = New System.Drawing.Point(8, 36)
        Me.lvImages.Name = "lvImages"
        Me.lvImages.Size = New System.Drawing.Size(624, 222)
        Me.lvImages.TabIndex = 1
        Me.lvImages.UseCompatibleStateImageBehavior = False
        Me.lvImages.View = System.Windows.Forms.View.Details
        '
        'colImage
        '
        Me.colImage.Text = "Image"
        Me.colImage.Width = 180
        '
        'colStars
        '
        Me.colStars.Text = "Stars"
        Me.colStars.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colStars.Width = 55
        '
        'colMatched
        '
        Me.colMatched.Text = "Matched"
        Me.colMatched.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colMatched.Width = 60
        '
        'colDiam
        '
        Me.colDiam.Text = "Diam (px)"
        Me.colDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colDiam.Width = 65
        '
        'colRelDiam
        '
        Me.colRelDiam.Text = "Rel Diam %"
        Me.colRelDiam.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colRelDiam.Width = 70
        '
        'colElongation
        '
        Me.colElongation.Text = "Elong %"
        Me.colElongation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colElongation.Width = 60
        '
        'colRelFlux
        '
        Me.colRelFlux.Text = "Rel Flux %"
        Me.colRelFlux.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colRelFlux.Width = 70
        '
        'colUse
        '
        Me.colUse.Text = "Use"
        Me.colUse.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colUse.Width = 40
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.ForeColor = System.Drawing.Color.DarkRed
        Me.lblStatus.Location = New System.Drawing.Point(146, 266)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(486, 25)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdAlignCombine
        '
        Me.cmdAlignCombine.Enabled = False
        Me.cmdAlignCombine.Location = New System.Drawing.Point(8, 265)
        Me.cmdAlignCombine.Name = "cmdAlignCombine"
        Me.cmdAlignCombine.Size = New System.Drawing.Size(130, 25)
        Me.cmdAlignCombine.TabIndex = 2
        Me.cmdAlignCombine.Text = "Align and Combine"
        Me.cmdAlignCombine.UseVisualStyleBackColor = True
        '
        'fAlignCombineTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 300)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdAlignCombine)
        Me.Controls.Add(Me.lvImages)
        Me.Controls.Add(Me.lblRef)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fAlignCombineTable"
        Me.Text = "Align and Combine"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblRef As System.Windows.Forms.Label
    Friend WithEvents lvImages As System.Windows.Forms.ListView
    Friend WithEvents colImage As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStars As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMatched As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDiam As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRelDiam As System.Windows.Forms.ColumnHeader
    Friend WithEvents colElongation As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRelFlux As System.Windows.Forms.ColumnHeader
    Friend WithEvents colUse As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdAlignCombine As System.Windows.Forms.Button
End Class
