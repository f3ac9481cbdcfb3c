''' <summary>
''' Empty form class with no members defined here.
''' </summary>
Public Class fSpeckleFocusRun

End Class
