Public Class fPlateSolveFolder

End Class
