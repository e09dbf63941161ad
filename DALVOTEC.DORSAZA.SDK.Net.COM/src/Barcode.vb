Option Explicit On
Option Strict On
Imports DALVOTEC.DORSAZA.SDK.Net
''' <summary>
''' Same error pattern as Banco: failures raise Exception and return an empty string. Unlike
''' Banco, this class has no Message event.
''' </summary>
<ComClass(Barcode.ClassId, Barcode.InterfaceId, Barcode.EventsId)> _
Public Class Barcode

    ' These GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "de62d0cc-e0bb-436b-9559-f916e9223188"
    Public Const InterfaceId As String = "243c84ef-b855-4c9d-92ff-50daa8997dff"
    Public Const EventsId As String = "1b54a542-32b0-4d43-934c-d6c79fd1bc2d"
    ' A creatable COM class must have a Public Sub New() 
    ' with no parameters, otherwise, the class will not be 
    ' registered in the COM registry and cannot be created 
    ' via CreateObject. 
    Public Sub New()
        MyBase.New()
    End Sub

    Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)

    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        RaiseEvent Exception(ex.Message, ex.StackTrace, Now(), ex.Source, Funzioni.Get_ClassName([class]), CType(ex.Data("ex_Routine"), String), String.Empty, CType(ex.Data("ex_ConnectionString"), String), CType(ex.Data("ex_LastSql"), String))
    End Sub

    ''' <summary>
    ''' One EAN13 instance is created with the wrapper and reused for every call.
    ''' </summary>
    Private dorsaza_Barcode As New DALVOTEC.DORSAZA.SDK.Net.Barcode.EAN13

#Region "EAN13"
    Public Function EAN13_generate(ByVal UseYear As Boolean, ByVal FirstDigit As Integer) As String
        Dim feedBack As String = String.Empty
        Try
            feedBack = Me.dorsaza_Barcode.Generate(UseYear, FirstDigit)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function
    ''' <summary>
    ''' The string from Validate is returned as is; an empty result can come from a failed call
    ''' as well as from Validate itself.
    ''' </summary>
    Public Function EAN13_validate(ByVal EAN13_toValidate As String) As String
        Dim feedBack As String = String.Empty
        Try
            feedBack = Me.dorsaza_Barcode.Validate(EAN13_toValidate)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function
    Public Function get_BlankEAN13() As String
        Dim feedBack As String = String.Empty
        Try
            ' Thirteen zeros, the length of an EAN-13 code; this assignment cannot throw, so
            ' the Exception event is never raised here.
            feedBack = "0000000000000"
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return feedBack
    End Function

#End Region
End Class
