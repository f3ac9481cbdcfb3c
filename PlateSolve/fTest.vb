''' <summary>
''' Put appends each given string as one new ListBox1 item, in call order.
''' </summary>
Public Class fTest

    Public Sub Put(ByVal S As String)
        ListBox1.Items.Add(S)
    End Sub

End Class
