''' <summary>
''' Declares nothing in its body, so it adds no state or behaviour.
''' </summary>
Public Class fReduceObservation

End Class
