Public Class fPlateSolveDirectory

End Class
