Imports System.Runtime.InteropServices
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.Enumerations
Imports DALVOTEC.Formatter

''' <summary>
''' Rappresenta la classe che permette di gestire le Etichettatrici.
''' </summary>
<ComClass("eda0d606-1e1d-4e6f-afe3-7cef970edfb4", "a5a015f9-aa0a-4652-8138-27779c5fa881", "04b6a2cd-f296-4acd-8113-598bf30d0828")> _
Public Class Etichettatrici_Brother

#Region "Costants"

    Public Const ClassId As String = "eda0d606-1e1d-4e6f-afe3-7cef970edfb4"
    Public Const InterfaceId As String = "a5a015f9-aa0a-4652-8138-27779c5fa881"
    Public Const EventsId As String = "04b6a2cd-f296-4acd-8113-598bf30d0828"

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
    ''' <param name="LastSql"></param>
    ''' <remarks></remarks>
    Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As Date, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)

    ''' <summary>
    ''' Rappresenta un'evento scaturito quando l'oggetto desidera notificare un cambiamento di stato.
    ''' </summary>
    ''' <param name="Message"></param>
    ''' <remarks></remarks>
    Public Event Message(ByVal Message As String)

#End Region

#Region "Methods"

    ''' <summary>
    ''' Invia a COM l'errore verificatosi nella classe.
    ''' </summary>
    ''' <param name="ex"></param>
    ''' <param name="class"></param>
    ''' <remarks></remarks>
    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        RaiseEvent Exception(ex.Message, ex.StackTrace, Now, ex.Source, Get_ClassName([class]), ex.Data("ex_Routine"), String.Empty, ex.Data("ex_ConnectionString"), ex.Data("ex_LastSql"))
    End Sub

    ''' <summary>
    ''' Stampa l'etichetta (definita Tramite Una file label)
    ''' </summary>
    ''' <param name="lblFile"></param>
    ''' <param name="idEtichetta"></param>
    ''' <remarks></remarks>
    Public Sub Stampa(ByVal lblFile As String, ByVal idEtichetta As Integer)
        Try
            Dim Etich As New Etichettatrici.Brother
            Etich.Stampa(lblFile, idEtichetta)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Sub

    Public Function Count() As Integer
        Count = 0

        Try
            Dim Etich As New Etichettatrici.Brother
            Count = Etich.Count
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Function

    Public Function Stampanti() As Collection
        Stampanti = New Collection

        Try
            Dim Etich As New Etichettatrici.Brother
            For Each Stamp As String In Etich.Stampanti
                Stampanti.Add(Stamp)
            Next
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
    End Function

#End Region

#Region ".NET Methods"


#End Region

End Class
