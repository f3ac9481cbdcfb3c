Public Class fAtacama

End Class
