Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A value type: assignment copies all four fields, so changing a copy leaves the original
    ''' unchanged, and a new instance starts with every field at zero.
    ''' </summary>
    Public Structure LuckyType
        Dim MaxVal As Single
        Dim SeqNum As Integer
        Dim imax As Integer
        Dim jmax As Integer
    End Structure

    Public Sub LuckyImaging()
    End Sub

End Class
