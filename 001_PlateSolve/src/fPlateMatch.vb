Public Class fPlateMatch

    Public Sub InitForm()
    End Sub

    Public Sub PutStartingValues()
    End Sub

    Public Sub PlateMatchCommand()
    End Sub

End Class
