Public Class fPhotometry

    Public Sub AutoDetect()
    End Sub

End Class
