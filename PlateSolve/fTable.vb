' Builds a table at run time out of Label controls, with an optional header row and one
' highlighted row. Calls must come in order: InitColumns sets the column count and widths,
' InitTable creates the labels and colours for that many columns, and DrawTable places them. The
' Load handler runs this sequence with sample contents. Clicking a cell turns its Top position
' back into a row index, and SelectRow moves the highlight there.
Partial Public Class fTable
    Public TableTop, TableLeft, TableWidth, TableHeight As Integer
    Public NumRows, NumColumns As Integer
    Public ElementWidth() As Integer
    Public ElementHeight As Integer
    Public TableColor, HeaderColor, SelectedColor As Color
    Public HasHeaderRow As Boolean
    Public SelectedRow As Integer
    Public lblTable(,) As Label
    Public lblHeader() As Label
    Public HeaderHeight As Integer
    ''' <summary>
    ''' The row comes only from the clicked label's Top, after removing the header height and
    ''' TableTop. With TableTop 4, header 40 and ElementHeight 22, row 2 sits at 88, and (88 - 40 -
    ''' 4) / 22 gives 2.
    ''' </summary>
    Private Sub lblTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim lbl As Label = sender
        Dim x, y, row As Integer
        x = lbl.Left
        y = lbl.Top
        If HasHeaderRow = True Then y = y - HeaderHeight
        row = (y - TableTop) / ElementHeight
        SelectRow(row)

    End Sub
    Private Sub UpdateLabel(ByRef lbl As Label, ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, ByVal Height As Integer, ByVal Color As Color)

        lbl.AutoSize = False
        lbl.Width = Width
        lbl.Height = Height
        lbl.TextAlign = ContentAlignment.MiddleCenter
        lbl.Left = X
        lbl.Top = Y
        lbl.BorderStyle = BorderStyle.Fixed3D
        lbl.BackColor = Color
        lbl.Visible = True

    End Sub
    ''' <summary>
    ''' Each column first restores the old row's colour and then colours the new row. Because the
    ''' new colour is set second, selecting the row that is already selected leaves it highlighted.
    ''' </summary>
    Private Sub SelectRow(ByVal Row As Integer)
        Dim c As Integer
        For c = 0 To NumColumns - 1
            lblTable(c, SelectedRow).BackColor = TableColor
            lblTable(c, Row).BackColor = SelectedColor
        Next
        SelectedRow = Row
    End Sub

    ''' <summary>
    ''' InitColumns has to run before InitTable, because InitTable sizes its label arrays from
    ''' NumColumns.
    ''' </summary>
    Private Sub fTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim c, r As Integer
        InitColumns(4, 50)
        InitTable(5, 22, True, 40)

        lblHeader(0).Text = "Image" & vbNewLine & "Line2"
        lblHeader(1).Text = "Focus"
        lblHeader(2).Text = "Stars"
        lblHeader(3).Text = "Diam"

        For c = 0 To NumColumns - 1
            For r = 0 To NumRows - 1
                lblTable(c, r).Text = "18976"
            Next
        Next
        ' The selection is set before DrawTable because DrawTable also colours each row from
        ' SelectedRow.
        SelectRow(1)


        DrawTable(4, 4)
    End Sub
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub



    ''' <summary>
    ''' Every column starts at Width0, and Width1 to Width8 override a column only when the value is
    ''' positive and the column exists. InitColumns(3, 50, 80) gives widths 50, 80 and 50. Columns
    ''' beyond index 8 always keep Width0.
    ''' </summary>
    Public Sub InitColumns(ByVal Columns As Integer, ByVal Width0 As Integer, Optional ByVal Width1 As Integer = 0, Optional ByVal Width2 As Integer = 0, Optional ByVal Width3 As Integer = 0, Optional ByVal Width4 As Integer = 0, Optional ByVal Width5 As Integer = 0, Optional ByVal Width6 As Integer = 0, Optional ByVal Width7 As Integer = 0, Optional ByVal Width8 As Integer = 0)
        Dim c As Integer
        NumColumns = Columns
        ReDim ElementWidth(NumColumns)
        For c = 0 To NumColumns - 1
            ElementWidth(c) = Width0
        Next
        If NumColumns > 1 And Width1 > 0 Then ElementWidth(1) = Width1
        If NumColumns > 2 And Width2 > 0 Then ElementWidth(2) = Width2
        If NumColumns > 3 And Width3 > 0 Then ElementWidth(3) = Width3
        If NumColumns > 4 And Width4 > 0 Then ElementWidth(4) = Width4
        If NumColumns > 5 And Width5 > 0 Then ElementWidth(5) = Width5
        If NumColumns > 6 And Width6 > 0 Then ElementWidth(6) = Width6
        If NumColumns > 7 And Width7 > 0 Then ElementWidth(7) = Width7
        If NumColumns > 8 And Width8 > 0 Then ElementWidth(8) = Width8

    End Sub
    ''' <summary>
    ''' Places the header row (when there is one) and the cells, row r at TableTop + HeaderHeight +
    ''' r * ElementHeight. TableWidth and TableHeight are left at the table's right and bottom edges.
    ''' </summary>
    Public Sub DrawTable(ByVal Left As Integer, ByVal Top As Integer)
        Dim c, r, X, Y As Integer
        TableLeft = Left
        TableTop = Top
        Y = TableTop
        X = TableLeft
        For c = 0 To NumColumns - 1
            ' Header labels are placed only when there is a header row. Otherwise they stay
            ' hidden, as InitTable left them.
            If HasHeaderRow Then UpdateLabel(lblHeader(c), X, Y, ElementWidth(c), HeaderHeight, HeaderColor)
            X += ElementWidth(c)
        Next
        If HasHeaderRow Then Y += HeaderHeight
        For r = 0 To NumRows - 1
            X = TableLeft
            For c = 0 To NumColumns - 1
                UpdateLabel(lblTable(c, r), X, Y + r * ElementHeight, ElementWidth(c), ElementHeight, If(r = SelectedRow, SelectedColor, TableColor))
                X += ElementWidth(c)
            Next
        Next
        ' For the Load layout, the right edge is 4 + 4 * 50 = 204 and the bottom edge is 4 + 40 +
        ' 5 * 22 = 154.
        TableWidth = X
        TableHeight = Y + NumRows * ElementHeight
    End Sub
    ''' <summary>
    ''' Sets the row count, the sizes and the fixed colours, then creates one hidden header label
    ''' per column and one label per cell, adding each to the form. Cells stay unplaced until
    ''' DrawTable runs.
    ''' </summary>
    Public Sub InitTable(ByVal Rows As Integer, Optional ByVal ElHeight As Integer = 22, Optional ByVal HasHeader As Boolean = False, Optional ByVal HHeight As Integer = 22)
        Dim c, r As Integer
        NumRows = Rows
        ReDim lblTable(NumColumns, NumRows)
        ReDim lblHeader(NumColumns)
        TableColor = Color.FromArgb(250, 250, 250)
        HeaderColor = Color.FromArgb(225, 225, 245)
        SelectedColor = Color.FromArgb(195, 220, 255)

        ElementHeight = ElHeight
        HeaderHeight = HHeight
        HasHeaderRow = HasHeader

        For c = 0 To NumColumns - 1

            lblHeader(c) = New Label()
            Me.Controls.Add(lblHeader(c))
            lblHeader(c).Visible = False
            For r = 0 To NumRows - 1

                lblTable(c, r) = New Label()
                Me.Controls.Add(lblTable(c, r))

                ' Only cells get the click handler, so clicking a header never changes the
                ' selection.
                AddHandler lblTable(c, r).Click, AddressOf lblTable_Click

            Next
        Next

    End Sub



End Class
