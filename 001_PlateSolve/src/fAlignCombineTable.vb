Public Class fAlignCombineTable

    Public NumSelected As Integer
    Public KillProcess As Boolean

    Public Sub BuildTable()
    End Sub

    Public Sub AnalyzeImages()
    End Sub

    Public Sub AlignAndCombine(ByVal Mode As Integer)
    End Sub

End Class
