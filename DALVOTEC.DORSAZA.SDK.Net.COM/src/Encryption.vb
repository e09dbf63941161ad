Imports System.Runtime.InteropServices

''' <summary>
''' Rappresenta la classe abilitata alla Crittografazione delle stringhe passate Come parametro.
''' </summary>
<ComClass("c53fb635-3611-4591-a3b2-67518f0e2f45", "d49204a0-c261-4d8b-b12b-07b508f69665", "bfc75ff9-c694-4f0d-ae2e-0934fe6a7f4d")> _
Public Class Encryption

#Region "Constants"

    Public Const ClassId As String = "c53fb635-3611-4591-a3b2-67518f0e2f45"
    Public Const InterfaceId As String = "d49204a0-c261-4d8b-b12b-07b508f69665"
    Public Const EventsId As String = "bfc75ff9-c694-4f0d-ae2e-0934fe6a7f4d"

#End Region

#Region "ENUMS"

#End Region

#Region "Events"

    ''' <summary>
    ''' Rappresenta l'evento che viene scaturito quando si verifica un'eccezione.
    ''' </summary>
    ''' <param name="Message"></param>
    ''' <param name="StackTrace"></param>
    ''' <param name="OccuredOn"></param>
    ''' <param name="Source"></param>
    ''' <param name="Class"></param>
    ''' <param name="Routine"></param>
    ''' <param name="AdditionalInformation"></param>
    ''' <param name="ConnectionString"></param>
    ''' <remarks></remarks>
    Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String)

    ''' <summary>
    ''' Rappresenta un'evento scaturito quando l'oggetto desidera notificare un cambiamento di stato.
    ''' </summary>
    ''' <param name="Message"></param>
    ''' <remarks></remarks>
    Public Event Message(ByVal Message As String)

#End Region

#Region "Private Proprieties"

    Private dorsaza_Encryption As DALVOTEC.DORSAZA.SDK.Net.Encryption = New DALVOTEC.DORSAZA.SDK.Net.Encryption

#End Region

#Region "Methods"

    ''' <summary>
    ''' Permette di crittografare una stringa inviata come parametro.
    ''' </summary>
    ''' <param name="DataToEncrypt"></param>
    ''' <param name="passCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Encrypt(ByVal DataToEncrypt As String, ByVal passCode As String) As String
        Encrypt = String.Empty

        Try
            If passCode <> "<COM_PASSCODE>" Then Throw New Exception("Pass code errato")

            Encrypt = dorsaza_Encryption.Encrypt(DataToEncrypt, "PASS_CODE_PLACEHOLDER")

        Catch ex As Exception
            RaiseEvent Exception(ex.Message, ex.StackTrace, Now, ex.Source, Get_ClassName(Me), New StackTrace().GetFrame(0).GetMethod().Name, String.Empty, String.Empty)
        End Try
    End Function

    ''' <summary>
    ''' Permette di decrittografare una stringa inviata come parametro.
    ''' </summary>
    ''' <param name="DataToDecrypt"></param>
    ''' <param name="passCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Decrypt(ByVal DataToDecrypt As String, ByVal passCode As String) As String
        Decrypt = String.Empty

        Try
            If passCode <> "<COM_PASSCODE>" Then Throw New Exception("Pass code errato")

            Decrypt = dorsaza_Encryption.Decrypt(DataToDecrypt, "PASS_CODE_PLACEHOLDER")

        Catch ex As Exception
            RaiseEvent Exception(ex.Message, ex.StackTrace, Now, ex.Source, Get_ClassName(Me), New StackTrace().GetFrame(0).GetMethod().Name, String.Empty, String.Empty)
        End Try
    End Function

#End Region

End Class
