Imports DALVOTEC
Namespace Utilities

#Region "Classe Registration"

    Public Class Registration

#Region " Registration Properties "

		''' <summary>Shared method to register.</summary>
		''' <param name="Serial">the serial number to be given.</param>
		''' <returns>True if registering is successfully; otherwise, false.</returns>
		Public Shared Function register(ByVal Serial As String) As Boolean
			' registers the serial number given
			DoIt(Serial)
			' returns registration status (reversed)
			Return Not isDemo
		End Function

		''' <summary>Shared method to register.</summary>
		''' <param name="sr">the serial number to be given.</param>
		Private Shared Sub DoIt(ByVal sr As String)
			' registers the serial number given
			_IsDemo = Not DALVOTECKeyGen.register(sr, DoIt2)
		End Sub

		Friend Shared ReadOnly Property hyperCodeActive() As Boolean
			Get
				Return _HyperCode
			End Get
		End Property
		Private Shared _HyperCode As Boolean = False

		' is registering demo?
		Public Shared ReadOnly Property isDemo() As Boolean
			Get
				Return _IsDemo
			End Get
		End Property

		' is registering demo?
		Private Shared _IsDemo As Boolean = True
		Private Shared Function DoIt2() As String
			Return "DF_MiniOffice"
		End Function
#End Region

		Public Shared Function version() As String
			Return DalvotecKeyGen.version()
		End Function

		Public Shared Sub HyperCode(ByVal Value As String)
			If Value.Trim = "HYPER_CODE_PLACEHOLDER" Then
				_HyperCode = True
			Else
				_HyperCode = False
			End If
		End Sub

	End Class

#End Region

End Namespace
