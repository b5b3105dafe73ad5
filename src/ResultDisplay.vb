''' <summary>
''' Window for showing measurement results as text.
''' </summary>
Public Class ResultDisplay

End Class
