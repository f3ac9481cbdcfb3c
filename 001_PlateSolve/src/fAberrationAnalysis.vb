Public Class fAberrationAnalysis

    Public Sub SelectImage(ByVal ICen As Double, ByVal JCen As Double)
    End Sub

End Class
