''' <summary>
''' Holds paired X and Y value arrays; both start as empty arrays rather than Nothing.
''' </summary>
Public Class Curve

	Public Property XArray As Double()

	Public Property YArray As Double()


    Public Sub New()
        ReDim XArray(-1)
        ReDim YArray(-1)
    End Sub
End Class
