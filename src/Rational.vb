''' <summary>
''' Plain holder of an integer numerator and denominator, with no checks.
''' </summary>
Public Class Rational

	Public Numerator As Integer
	Public Denominator As Integer

End Class
