Public Class fSingleStarFRAnalysis

    Public Sub AnalyzeFocusRun()
    End Sub

End Class
