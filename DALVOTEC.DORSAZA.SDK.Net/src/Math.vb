Option Strict On
Option Explicit On
''' <summary>
''' Adds a percentage to a base amount and removes it from a total; the two functions invert each
''' other for the same percentage.
''' </summary>
Public Class Math
	Friend Function Percentuale_Aggiungi(ByVal Base As Double, ByVal Percentuale As Single) As Double
		Try
			' Example: Base 100 with Percentuale 22 gives 100 + 22 = 122.
			Percentuale_Aggiungi = (Base) + (Base * Percentuale / 100)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Percentuale -100 gives Infinity or NaN, not an exception.
	''' </summary>
	Friend Function Percentuale_Scorpora(ByVal Totale As Double, ByVal Percentuale As Single) As Double
		Try
			' Reverses Percentuale_Aggiungi: Totale 122 with Percentuale 22 gives 12200 / 122 =
			' 100.
			Percentuale_Scorpora = ((100 * Totale) / (100 + Percentuale))
		Catch ex As Exception
			Throw
		End Try
	End Function
End Class
