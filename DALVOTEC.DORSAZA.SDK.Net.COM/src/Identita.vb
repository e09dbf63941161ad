Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports System.Runtime.InteropServices

<Microsoft.VisualBasic.ComClass("56402b8c-b71c-4d5e-9da0-57e37354d5f7", "69e12145-b030-4bf7-8ec5-4340d248363e", "8888aa81-7502-4481-ae19-887dbf2175ae")> _
Public Class Identita

#Region "COM GUIDs"
    Public Const ClassId As String = "56402b8c-b71c-4d5e-9da0-57e37354d5f7"
    Public Const InterfaceId As String = "69e12145-b030-4bf7-8ec5-4340d248363e"
    Public Const EventsId As String = "8888aa81-7502-4481-ae19-887dbf2175ae"
#End Region

    ' Declare the event through which the control signals that something has happened.
    Public Event Exception(ByVal Message As String, ByVal StackTrace As String, ByVal OccuredOn As DateTime, ByVal Source As String, ByVal [Class] As String, ByVal Routine As String, ByVal AdditionalInformation As String, ByVal ConnectionString As String, ByVal LastSql As String)

    ''' <summary>
    ''' Every public member that catches a failure calls this and then returns its default. A COM
    ''' client can therefore tell a failure from a genuine False, zero, empty or blank result only
    ''' by handling the Exception event. The ex.Data entries are read by key and give Nothing when
    ''' the thrower did not set them. OccuredOn is the time of reporting, and AdditionalInformation
    ''' is always empty.
    ''' </summary>
    Private Sub sendException2COM(ByVal ex As Exception, ByVal [class] As Object)
        RaiseEvent Exception(ex.Message, ex.StackTrace, Now, ex.Source, Funzioni.Get_ClassName([class]), ex.Data("ex_Routine"), String.Empty, ex.Data("ex_ConnectionString"), ex.Data("ex_LastSql"))
    End Sub

    ''' <summary>
    ''' Starts without a connection string until the ConnectionString setter replaces it. Because
    ''' the field is WithEvents, each assignment moves the Message handler below onto the new
    ''' instance.
    ''' </summary>
    Private WithEvents dorsaza_Identita As New Net.Identita

    Public Property ConnectionString() As String
        Get
            Dim Res As String = String.Empty

            ' Any failure reading the wrapper gives an empty string and raises no Exception event.
            Try
                Res = dorsaza_Identita.Database.Wrapper.ConnectionString()
            Catch ex As Exception

            End Try

            Return Res
        End Get
        Set(ByVal value As String)
            ' Only a value that passes the library's Contains.Text check replaces the instance;
            ' any other value is ignored silently and the old connection stays in use. The new
            ' object does not take the Cache value set on the old one, so set ConnectionString
            ' before Cache.
            If dorsaza_Identita.Formatter.Contains.Text(value) Then dorsaza_Identita = New Net.Identita(value)
        End Set
    End Property

    Public Property Cache() As Boolean
        Get
            Return dorsaza_Identita.Cache
        End Get
        Set(ByVal value As Boolean)
            dorsaza_Identita.Cache = value
        End Set
    End Property

    Public Sub Cache_Clear()
        ' Errors here are swallowed without the Exception event, so a failed clear is invisible to
        ' the caller.
        Try
            dorsaza_Identita.Cache_Clear()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Delete(Codice As String, Optional Seriale_Codice As String = "", Optional ByVal Solo_Prima As Boolean = True)
        Try
            dorsaza_Identita.Delete(Codice, Seriale_Codice, Solo_Prima)
        Catch exApp As Exception
            sendException2COM(exApp, Me)
        End Try
    End Sub

    ' // Gestione Eventi
    Public Event Message(ByVal Message As String)
    Private Sub dorsaza_Identita_Message(ByVal Message As String) Handles dorsaza_Identita.Message
        RaiseEvent Message(Message)
    End Sub

    Public Function [get](Optional ByVal codiceMagazzino As String = "", Optional ByVal codiceSeriale As String = "", Optional ByVal id As Int32 = -1, Optional ByVal Stato As String = "", Optional ByVal Taglia As String = "", Optional ByVal Colore As String = "") As Objects.Strutture.Identita
        ' Returned as is if the lookup throws, so the caller gets a blank Identita, never Nothing.
        Dim Res As New Objects.Strutture.Identita

        Try
            ' A positive id wins and the other filters are ignored. The default -1 and an id of 0
            ' both fall through to the lookup by codes, Stato, Taglia and Colore, and Exit Try
            ' skips that second lookup when id is used.
            If id > 0 Then
                Res = dorsaza_Identita.get(id)
                Exit Try
            End If

            Res = dorsaza_Identita.get(codiceMagazzino, codiceSeriale, Stato, Taglia, Colore)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return Res
    End Function

    Public Sub Delete_ALL()
        Try
            dorsaza_Identita.Delete_ALL()
        Catch exApp As Exception
            sendException2COM(exApp, Me)
        End Try
    End Sub

    Public Sub get_Taglia(ByVal Seriale As String, ByRef Taglia As String, ByRef Colore As String)
        Try
            ' Taglia and Colore are ByRef and passed on as such, so the caller reads the results
            ' from its own variables. After a failure they hold whatever the callee left in them.
            dorsaza_Identita.get_Taglia(Seriale, Taglia, Colore)
        Catch exApp As Exception
            sendException2COM(exApp, Me)
        End Try
    End Sub

    ' // Funzioni
    Public Function duplica(codiceMagazzino As String, codiceSeriale As String, quantitaDaDuplicare As Int32, Optional firstDigitEAN13 As String = "") As Boolean
        Dim Res As Boolean = False

        Try
            ' False after a failure looks the same as a refused duplication unless the Exception
            ' event is handled.
            Res = dorsaza_Identita.Duplica(codiceMagazzino, codiceSeriale, quantitaDaDuplicare, firstDigitEAN13)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return Res
    End Function

    Public Function get_IdentitaPresenti(codiceMagazzino As String) As Boolean
        Dim Res As Boolean = False

        Try
            Res = dorsaza_Identita.Get_IdentitaPresenti(codiceMagazzino)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return Res
    End Function

    Public Function exists(Optional ByVal codiceSeriale As String = "", Optional ByVal id As Int32 = 0) As Boolean
        Dim Res As Boolean = False

        Try
            ' In this single-line If, the colon makes both the serial lookup and Exit Try
            ' conditional. A serial that passes Contains.Text is checked and id is ignored;
            ' otherwise id is checked, with the default 0 used when the caller gives neither.
            If dorsaza_Identita.Formatter.Contains.Text(codiceSeriale) Then Res = dorsaza_Identita.Exists(codiceSeriale) : Exit Try
            Res = CBool(dorsaza_Identita.Exists(id))
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return Res
    End Function

    Public Function get_Quantita_Varianti(Codice As String, Optional Taglia As String = "", Optional Colore As String = "") As Int32
        ' 0 is also the failure result.
        Dim Res As Int32 = 0
        Try
            Res = dorsaza_Identita.Get_Quantita_Varianti(Codice, Taglia, Colore)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try
        Return Res
    End Function

    Public Function [set](IdentitaDaSalvare As Objects.Strutture.Identita) As Boolean
        Dim Res As Boolean = False

        Try
            ' IdentitaDaSalvare goes through unchanged, and False stands both for a refused save
            ' and for a failure.
            Res = dorsaza_Identita.Set(IdentitaDaSalvare)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return Res
    End Function

    Public Function get_HaIdentitaVarianti(Codice As String) As Boolean
        Dim Res As Boolean = False

        Try
            Res = dorsaza_Identita.Get_HaIdentitaVarianti(Codice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return Res
    End Function

    Public Function check_allineamento_Qta_identita(Codice As String) As Boolean
        Dim Res As Boolean = False

        Try
            Res = dorsaza_Identita.Check_allineamento_Qta_identita(Codice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return Res
    End Function

    Public Function get_IdentitaALL(Optional Taglia As String = "", Optional Colore As String = "", Optional CodiceArticoloMagazzino As String = "", Optional CodiceIdentità As String = "", Optional Stato As String = "", Optional CercaIdentita As Boolean = False, Optional Top As Integer = -1, Optional MatchIniziali As Boolean = False, Optional MatchEsatto As Boolean = True) As Collection
        ' The callee fills Res in place, so after a failure the Collection may be empty or only
        ' partly filled. Collection indexes start at 1.
        Dim Res As New Collection

        Try
            dorsaza_Identita.Get_IdentitaALL(Res, Taglia, Colore, CodiceArticoloMagazzino, CodiceIdentità, Stato, CercaIdentita, Top, MatchIniziali, MatchEsatto)
        Catch exApp As Exception
            sendException2COM(exApp, Me)
        End Try

        Return Res
    End Function

    Public Sub set_Scarica_Varianti(CodicePadre As String, ByVal Quantita As Integer, azione As Objects.Enums.AzioneMagazzino, Optional Taglia As String = "", Optional Colore As String = "", Optional Seriale_codice As String = "", Optional ByVal SuppressWarningMessage As Boolean = False)
        Try
            dorsaza_Identita.set_Scarica_Varianti(CodicePadre, Quantita, azione, Taglia, Colore, Seriale_codice, SuppressWarningMessage)
        Catch exApp As Exception
            sendException2COM(exApp, Me)
        End Try
    End Sub

    ''' <summary>
    ''' The default -1 is passed on unchanged to the library.
    ''' </summary>
    Public Function get_Nuovo_EAN13(Optional firstDigitEAN13 As Int32 = -1) As String
        Dim Res As String = String.Empty

        Try
            Res = dorsaza_Identita.Get_Nuovo_EAN13(firstDigitEAN13)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return Res
    End Function

    Public Function is_SerialeDisponibile(Seriale_codice As String) As Boolean
        Dim Res As Boolean = False

        Try
            Res = dorsaza_Identita.is_SerialeDisponibile(Seriale_codice)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return Res
    End Function


    Public Function get_Identita_Taglie(CodiceArticoloMagazzino As String) As Collection
        Dim res As New Collection

        Try
            ' The callee fills res in place, as in get_IdentitaALL. An empty Collection after a
            ' failure cannot be told from no sizes without the Exception event.
            Me.dorsaza_Identita.Get_Identita_Taglie(CodiceArticoloMagazzino, res)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return res
    End Function


    Public Function get_Identita_Colori(CodiceArticoloMagazzino As String) As Collection
        Dim res As New Collection

        Try
            Me.dorsaza_Identita.Get_Identita_Colori(CodiceArticoloMagazzino, res)
        Catch ex As Exception
            sendException2COM(ex, Me)
        End Try

        Return res
    End Function

End Class
