''' <summary>
''' An empty class body that adds no fields, methods or handlers.
''' </summary>
Public Class fProcessImage

End Class
