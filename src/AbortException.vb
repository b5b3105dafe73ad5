''' <summary>
''' Exception type with only a parameterless constructor; it carries no message or data.
''' </summary>
Public Class AbortException
	Inherits Exception

	Public Sub New()
	End Sub

End Class
