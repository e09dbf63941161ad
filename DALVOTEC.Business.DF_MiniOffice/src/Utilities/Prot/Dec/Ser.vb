#Region "Imports directives"
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
#End Region

Namespace Utilities.Prot.Dec

#Region " Ser "

	Friend Class Ser
		Inherits Object
		'''/ <summary>Deserializes the given file.</summary>
		'''----------------------------------------------------------------------------------------------------
		'''/ <param name="fileName">The file name to deserialize.</param>
		'''/ <returns>Returns the serializable object..</returns>
		'''----------------------------------------------------------------------------------------------------
		Friend Shared Function DeSer(ByVal fileName As String) As Object
			Try
				' if the file not exists, returns null
				If Not File.Exists(fileName) Then Return Nothing
				' create a new file stream
				Using fs As Stream = File.Open(fileName, FileMode.Open)
					' create a BinaryFormatter object
					Dim formatter As IFormatter = New BinaryFormatter()
					' deserializes the file
					Return formatter.Deserialize(fs)
				End Using
			Catch ex As Exception
				Throw ex
			End Try
		End Function

		Friend Shared Function DeSer(ByVal FileStream As Stream) As Object
			Try
				' create a BinaryFormatter object
				Dim binFormatter As BinaryFormatter = New BinaryFormatter()
				binFormatter.AssemblyFormat = Formatters.FormatterAssemblyStyle.Simple
				Dim formatter As IFormatter = binFormatter
				' deserializes the file
				Return formatter.Deserialize(FileStream)
			Catch ex As Exception
				Throw ex
			End Try
		End Function

	End Class

#End Region

End Namespace
