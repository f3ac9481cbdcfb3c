Public Class fBackgroundNorm

End Class
