' Reads and writes contact records in the Anagrafica table and builds Contatto objects from them.
' The public Exists overloads all funnel into one private Exists that builds a single SELECT.
' Single lookups end in Get(id), which calls Get(DataRow) to map columns into a Contatto.
' Get_Contatti builds a query and passes each returned row through that same Get(DataRow).
' Get(DataRow) and Get(id) share the contatti cache: reads fill it, and an update through Set
' evicts the changed id. ControllaAnagrafica chains Exists and Set, and the Message event reports
' failures that return False instead of throwing. The data-access functions are wrapped in
' enter/leave tracing and rethrow errors through surroundEX with the class and method name.
Imports DALVOTEC.DORSAZA.SDK.Net.Formatter
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

Public Class Anagrafica
    Inherits DALVOTEC.DORSAZA.SDK.Net.Base

    ''' <summary>
    ''' Hands the connection string straight to the base class; this class keeps no connection state
    ''' of its own.
    ''' </summary>
    Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

    ''' <summary>
    ''' Parameterless form; the connection comes from whatever the base constructor sets up.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

#Region "Events"
    ''' <summary>
    ''' Raised in two methods. ControllaAnagrafica raises it when a contact is missing and cannot be
    ''' created. Set raises it when no current user exists or the ID to update is not found. In each
    ''' case the method returns False rather than throwing, so callers that want the reason must
    ''' handle this event.
    ''' </summary>
    Public Event Message(ByVal Message As String)
#End Region

#Region "Functions => Get"
    ''' <summary>
    ''' Checks by primary key only: blank name, type and VAT are passed with the id. The core
    ''' overload tests id &gt; 0 first, so any id of 0 or less builds no query and returns False.
    ''' </summary>
    Public Overloads Function Exists(ByVal id As Integer) As Boolean
        Dim functionReturnValue As Boolean = False
        ' The traced name is the Framework member's name, the class name and the current method's
        ' name, read from stack frame 0, e.g. "Framework.Anagrafica.Exists".
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            functionReturnValue = Exists(String.Empty, String.Empty, String.Empty, id)
        Catch ex As Exception
            ' The original exception is passed to surroundEX with "Class.Method" as context, and
            ' its result is what propagates.
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            ' Placed in Finally so every EnterMethod gets a matching LeaveMethod, even when the
            ' body throws or exits early.
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' The enum is turned into its member name, so Contatti.Cliente is matched as the text
    ''' "Cliente" in the TipoContatto column. No VAT filter is applied.
    ''' </summary>
    Public Overloads Function Exists(ByVal RagioneSociale As String, ByVal TipoContatto As Enums.Contatti) As Boolean
        Dim functionReturnValue As Boolean = False
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            functionReturnValue = Exists(RagioneSociale, TipoContatto.ToString(), String.Empty)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Passes id 0 so the core overload always takes the name/type branch instead of the
    ''' primary-key branch.
    ''' </summary>
    Public Overloads Function Exists(ByVal RagioneSociale As String, ByVal TipoContatto As String, ByVal PartitaIVA As String) As Boolean
        Dim functionReturnValue As Boolean = False
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            functionReturnValue = Exists(RagioneSociale, TipoContatto, PartitaIVA, 0)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function

#End Region

    ''' <summary>
    ''' Core existence check with a fixed priority. A positive id wins and the text fields are
    ''' ignored. Otherwise a non-empty RagioneSociale selects by name and type, and the VAT number
    ''' narrows the match only when it has text. With id &lt;= 0 and no name, sql stays empty and
    ''' the database is never queried.
    ''' </summary>
    Private Overloads Function Exists(ByVal RagioneSociale As String, ByVal TipoContatto As String, ByVal PartitaIVA As String, ByVal id As Integer) As Boolean
        Dim functionReturnValue As Boolean = False
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            Dim sql As String = String.Empty
            ' Example: id = 5 gives a query on IDcontatto = 5 even if RagioneSociale is also
            ' supplied.
            If id > 0 Then
                sql = "SELECT IDcontatto FROM Anagrafica WHERE [IDcontatto] = " & id
            ElseIf Contains.Text(RagioneSociale) Then
                sql = "SELECT IDcontatto FROM Anagrafica WHERE [RagioneSociale] = " & Convert.String(RagioneSociale) & " AND [TipoContatto] = " & Convert.String(TipoContatto)
                ' The VAT condition is appended only when PartitaIVA has text, so a blank VAT
                ' matches every VAT value for that name and type.
                If Contains.Text(PartitaIVA) Then sql &= " AND [PartitaIVA] = " & Convert.String(PartitaIVA)
            End If
            ' The query runs only when one of the branches produced SQL; otherwise the result
            ' stays False.
            If Contains.Text(sql) Then functionReturnValue = Database.Wrapper.Exists(sql)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function


    ''' <summary>
    ''' Ensures a contact exists, optionally creating it. The default id of -1 sends Exists down the
    ''' name/type branch. If the contact is found it returns True at once. If it is missing and
    ''' auto-creation is on, the result is whatever Set returns. If auto-creation is off, it returns
    ''' False and raises Message.
    ''' </summary>
    Public Function ControllaAnagrafica(ByVal creaAnagraficaAutomaticamente As Boolean, Optional ByVal ShowErrorMessage As Boolean = True, Optional ByVal RagioneSociale As String = "", Optional ByVal TipoContatto As String = "", Optional ByVal PartitaIVA As String = "", Optional ByVal CodiceFiscale As String = "", Optional ByVal id As Integer = -1, Optional ByVal Indirizzo As String = "", Optional ByVal Citta As String = "", Optional ByVal Provincia As String = "", Optional ByVal CAP As String = "") As Boolean
        Dim functionReturnValue As Boolean = False
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            ' Uses the private four-argument Exists so that a caller-supplied positive id takes
            ' precedence over the name.
            If Exists(RagioneSociale, TipoContatto, PartitaIVA, id) Then
                functionReturnValue = True
            Else
                If creaAnagraficaAutomaticamente Then
                    ' Only identity and address fields are copied into the new contact; phone,
                    ' email, discounts and the other Set columns keep the Contatto defaults. No ID
                    ' is assigned here.
                    Dim contatto As New Contatto
                    contatto.RagioneSociale = RagioneSociale
                    contatto.PartitaIVA = PartitaIVA
                    contatto.CodiceFiscale = CodiceFiscale
                    contatto.TipoContatto = TipoContatto
                    contatto.Indirizzo = Indirizzo
                    contatto.Citta = Citta
                    contatto.Provincia = Provincia
                    contatto.CAP = CAP
                    ' Set rejects a blank RagioneSociale or TipoContatto, so auto-creation with
                    ' either one missing returns False without raising Message.
                    functionReturnValue = [Set](contatto)
                Else
                    functionReturnValue = False
                    ' The message puts the contact type and company name into the text so the user
                    ' knows which record to create by hand.
                    RaiseEvent Message("Il " & TipoContatto & " " & RagioneSociale & " non è esistente in anagrafica e non è stato possibile crearlo automaticamente. Crealo manualmente in anagrafica e quindi procedi nuovamente con questa operazione od attiva l'opzione 'Crea anagrafica automaticamente'")
                End If
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function

#Region "Functions => Set"
    ''' <summary>
    ''' Inserts or updates one contact. An UPDATE is chosen when nuovoContatto.ID &gt; 0, and an
    ''' INSERT otherwise. Both stamp the current user's ID into IDUser, and the result is the value
    ''' returned by Database.Wrapper.Execute.
    ''' </summary>
    Public Function [Set](ByVal nuovoContatto As Contatto) As Boolean
        Dim functionReturnValue As Boolean = False
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try

            ' Both the company name and the contact type are required. The early Exit Function
            ' still runs the Finally block, so tracing stays balanced.
            If (Not Contains.Text(nuovoContatto.RagioneSociale)) OrElse (Not Contains.Text(nuovoContatto.TipoContatto)) Then
                functionReturnValue = False
                Exit Function
            End If

            If Not Contains.Text(nuovoContatto.TipoContatto) Then nuovoContatto.TipoContatto = "Cliente"
            ' Requires the current user to exist in the security data, because its ID is written
            ' into IDUser in both statements.
            If (Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID)) Then
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            Dim sql As String = String.Empty
            If nuovoContatto.ID > 0 Then
                ' An update is attempted only for an ID that exists; otherwise it returns False
                ' after raising Message.
                If Not Exists(nuovoContatto.ID) Then
                    RaiseEvent Message("Nessun contatto trovato con ID = " & nuovoContatto.ID)
                    Return False
                End If
                ' Each fragment ends with a comma, and the next fragment starts directly with a
                ' column name. The last assignment, IDUser, has no trailing comma, so the SET list
                ' stays well formed.
                sql = "UPDATE Anagrafica SET RagioneSociale = " & Convert.String(nuovoContatto.RagioneSociale) & ", PartitaIVA = " & Convert.String(nuovoContatto.PartitaIVA) & ", CodiceFiscale = " & Convert.String(nuovoContatto.CodiceFiscale) & ","

                sql &= "Indirizzo = " & Convert.String(nuovoContatto.Indirizzo) & ", Città = " & Convert.String(nuovoContatto.Citta) & ", Provincia = " & Convert.String(nuovoContatto.Provincia) & ", CAP = " & Convert.String(nuovoContatto.CAP) & ", Nazione = " & Convert.String(nuovoContatto.Nazione) & ","
                ' The three discount values go through Convert.Number, while the text columns go
                ' through Convert.String.
                sql &= "NumeroTelefono = " & Convert.String(nuovoContatto.Telefono) & ", NumeroFax = " & Convert.String(nuovoContatto.Fax) & ", Nota = " & Convert.String(nuovoContatto.Commenti) & ", Sconto1 = " & Convert.Number(nuovoContatto.Sconto.Sconto1) & ", Sconto2 = " & Convert.Number(nuovoContatto.Sconto.Sconto2) & ", Sconto3 = " & Convert.Number(nuovoContatto.Sconto.Sconto3) & ","
                sql &= "TipoContatto = " & Convert.String(nuovoContatto.TipoContatto) & ", Codice_jolly = " & Convert.String(nuovoContatto.CodiceJolly) & ", IndirizzoPostaElettronica = " & Convert.String(nuovoContatto.Email) & ", IndirizzoWeb = " & Convert.String(nuovoContatto.IndirizzoWEB) & ","
                sql &= "Agente = " & Convert.String(nuovoContatto.Agente) & ", SedeLegale = " & Convert.String(nuovoContatto.SedeLegale) & ", ModalitaPagamento = " & Convert.String(nuovoContatto.ModalitaPagamento) & ","

                sql &= "IDUser = " & Classi.Sicurezza.Get_UtenteCorrente.ID
                ' The ID is an Integer, so it is concatenated without conversion.
                sql &= " WHERE (((IDcontatto)=" & nuovoContatto.ID & "));"
            Else
                ' The VALUES below must keep exactly this column order. There are 23 columns: 21
                ' taken from the contact, then data_creazione and IDUser. IDcontatto is not
                ' supplied, and the ID of nuovoContatto is not updated after the insert.
                sql = "INSERT INTO Anagrafica ( RagioneSociale, PartitaIVA, CodiceFiscale, Indirizzo, Città, Provincia, CAP, Nazione, NumeroTelefono, NumeroFax, Nota, Sconto1, Sconto2, Sconto3, TipoContatto, Codice_jolly, IndirizzoPostaElettronica, IndirizzoWeb, Agente, SedeLegale, ModalitaPagamento , data_creazione ,IDUser)"
                sql &= " VALUES"
                sql &= " ("

                sql &= Convert.String(nuovoContatto.RagioneSociale) & ","
                sql &= Convert.String(nuovoContatto.PartitaIVA) & ","
                sql &= Convert.String(nuovoContatto.CodiceFiscale) & ","
                sql &= Convert.String(nuovoContatto.Indirizzo) & ","
                sql &= Convert.String(nuovoContatto.Citta) & ","
                sql &= Convert.String(nuovoContatto.Provincia) & ","
                sql &= Convert.String(nuovoContatto.CAP) & ","
                sql &= Convert.String(nuovoContatto.Nazione) & ","
                sql &= Convert.String(nuovoContatto.Telefono) & ","
                sql &= Convert.String(nuovoContatto.Fax) & ","
                sql &= Convert.String(nuovoContatto.Commenti) & ","
                sql &= Convert.Number(nuovoContatto.Sconto.Sconto1) & ","
                sql &= Convert.Number(nuovoContatto.Sconto.Sconto2) & ","
                sql &= Convert.Number(nuovoContatto.Sconto.Sconto3) & ","
                sql &= Convert.String(nuovoContatto.TipoContatto) & ","
                sql &= Convert.String(nuovoContatto.CodiceJolly) & ","
                sql &= Convert.String(nuovoContatto.Email) & ","
                sql &= Convert.String(nuovoContatto.IndirizzoWEB) & ","
                sql &= Convert.String(nuovoContatto.Agente) & ","
                sql &= Convert.String(nuovoContatto.SedeLegale) & ","
                sql &= Convert.String(nuovoContatto.ModalitaPagamento) & ","

                ' data_creazione is filled from Formatter.Constants.Date() here, and Get(DataRow)
                ' reads it back into data_creazione.
                sql &= Formatter.Constants.Date() & ","
                ' IDUser closes the value list with no trailing comma, matching its last place in
                ' the column list.
                sql &= Classi.Sicurezza.Get_UtenteCorrente.ID

                sql &= ")"
            End If

            functionReturnValue = Database.Wrapper.Execute(sql)
            ' Eviction applies only to updates. Without it, Get(id) and Get(DataRow) would keep
            ' returning the cached pre-update Contatto. Inserts have no positive ID, so nothing is
            ' evicted.
            If Cache AndAlso nuovoContatto.ID > 0 Then DF_cache.delete([Enum].GetName(GetType(Enums.cacheIDs), Enums.cacheIDs.contatti), nuovoContatto.ID)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function
#End Region

#Region "Functions => Get"

    ''' <summary>
    ''' The enum is passed by name as the third positional argument, TipoContatto; the second,
    ''' PartitaIVA, is blank.
    ''' </summary>
    Public Overloads Function [Get](ByVal RagioneSociale As String, ByVal TipoContatto As Enums.Contatti) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        ' This freshly built Contatto is what the caller receives only if the delegated Get throws
        ' before assigning; otherwise the delegate's result replaces it.
        Dim functionReturnValue As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto
        Try
            functionReturnValue = [Get](RagioneSociale, String.Empty, TipoContatto.ToString())

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Looks up one contact with a fixed priority. A positive id is used directly. Otherwise
    ''' CodiceJolly wins when it has text. Otherwise the lookup uses RagioneSociale and
    ''' TipoContatto, plus PartitaIVA when it has text. When no row matches, the new, unpopulated
    ''' Contatto is returned rather than Nothing.
    ''' </summary>
    Public Overloads Function [Get](Optional ByVal RagioneSociale As String = "", Optional ByVal PartitaIVA As String = "", Optional ByVal TipoContatto As String = "", Optional ByVal CodiceJolly As String = "", Optional ByVal id As Integer = 0) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim functionReturnValue As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto
        Try
            If id > 0 Then
                functionReturnValue = [Get](id)
            Else
                Dim sql As String = String.Empty
                If Contains.Text(CodiceJolly) Then
                    sql = "SELECT IDContatto FROM Anagrafica WHERE Codice_jolly = " & Convert.String(CodiceJolly)
                Else
                    ' Unlike Exists, this branch runs even when RagioneSociale is blank, so the
                    ' query is always issued.
                    sql = "SELECT IDContatto FROM Anagrafica WHERE [RagioneSociale] = " & Convert.String(RagioneSociale) & " AND [TipoContatto] = " & Convert.String(TipoContatto)
                    If Contains.Text(PartitaIVA) Then sql &= " AND [PartitaIVA] = " & Convert.String(PartitaIVA)
                End If
                ' Only a single value is taken from the query. Get_SingleData's Nullable result
                ' signals whether a match was found.
                Dim temp As Nullable(Of Integer) = Database.Wrapper.Get_SingleData(sql)
                ' The found key is routed through Get(id) so the cache is consulted before loading
                ' the full row.
                If temp.HasValue Then functionReturnValue = [Get](System.Convert.ToInt32([temp]))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Returns the cached Contatto when caching is on and the id is present. Otherwise it loads the
    ''' row and maps it through Get(DataRow), which also stores the result in the cache.
    ''' </summary>
    Public Overloads Function [Get](ByVal id As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim functionReturnValue As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto
        Try

            ' The condition amounts to "caching off, or id not yet cached"; only then does the
            ' database get queried.
            If (Not Cache) OrElse (Cache AndAlso (Not DF_cache.exists([Enum].GetName(GetType(Enums.cacheIDs), Enums.cacheIDs.contatti), id))) Then
                functionReturnValue = [Get](Database.Wrapper.Get_DataRow("SELECT * FROM Anagrafica WHERE IDContatto = " & id))
            Else
                functionReturnValue = DF_cache.get([Enum].GetName(GetType(Enums.cacheIDs), Enums.cacheIDs.contatti), id)
            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function

    ''' <summary>
    ''' Maps one Anagrafica row to a Contatto. If caching is on and the row's id is already cached,
    ''' the cached object is returned and the row's own values are ignored. A Nothing row yields an
    ''' empty Contatto.
    ''' </summary>
    Private Overloads Function [Get](ByVal dr As DataRow) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim functionReturnValue As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto
        Try
            If (dr IsNot Nothing) Then

                ' The id is read before the cache check, so the row must carry a convertible
                ' IDContatto. A DBNull there makes Convert.ToInt32 throw, and the error is
                ' rethrown through surroundEX.
                Dim id As Integer = System.Convert.ToInt32(dr.Item("IDContatto"))
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("ID", id)
                If (Not Cache) OrElse (Cache AndAlso (Not DF_cache.exists([Enum].GetName(GetType(Enums.cacheIDs), Enums.cacheIDs.contatti), id))) Then
                    ' Each property is assigned only when Contains.Data accepts the column value;
                    ' otherwise the Contatto keeps its default for that field.
                    If Contains.Data(dr.Item("IDContatto")) Then functionReturnValue.ID = System.Convert.ToInt32(dr.Item("IDContatto"))
                    If Contains.Data(dr.Item("RagioneSociale")) Then functionReturnValue.RagioneSociale = CStr(dr.Item("RagioneSociale"))
                    If Contains.Data(dr.Item("PartitaIVA")) Then functionReturnValue.PartitaIVA = CStr(dr.Item("PartitaIVA"))
                    If Contains.Data(dr.Item("CodiceFiscale")) Then functionReturnValue.CodiceFiscale = CStr(dr.Item("CodiceFiscale"))
                    If Contains.Data(dr.Item("CAP")) Then functionReturnValue.CAP = CStr(dr.Item("CAP"))
                    If Contains.Data(dr.Item("Città")) Then functionReturnValue.Citta = CStr(dr.Item("Città"))
                    If Contains.Data(dr.Item("Codice_Jolly")) Then functionReturnValue.CodiceJolly = CStr(dr.Item("Codice_Jolly"))
                    If Contains.Data(dr.Item("Nota")) Then functionReturnValue.Commenti = CStr(dr.Item("Nota"))
                    If Contains.Data(dr.Item("IndirizzoPostaElettronica")) Then functionReturnValue.Email = CStr(dr.Item("IndirizzoPostaElettronica"))
                    If Contains.Data(dr.Item("NumeroFax")) Then functionReturnValue.Fax = CStr(dr.Item("NumeroFax"))
                    If Contains.Data(dr.Item("Indirizzo")) Then functionReturnValue.Indirizzo = CStr(dr.Item("Indirizzo"))
                    If Contains.Data(dr.Item("IndirizzoWEB")) Then functionReturnValue.IndirizzoWEB = CStr(dr.Item("IndirizzoWEB"))
                    If Contains.Data(dr.Item("Nazione")) Then functionReturnValue.Nazione = CStr(dr.Item("Nazione"))
                    If Contains.Data(dr.Item("Provincia")) Then functionReturnValue.Provincia = CStr(dr.Item("Provincia"))
                    ' Discounts are stored as Single, via CSng, in the Sconto sub-object.
                    If Contains.Data(dr.Item("Sconto1")) Then functionReturnValue.Sconto.Sconto1 = CSng(dr.Item("Sconto1"))
                    If Contains.Data(dr.Item("Sconto2")) Then functionReturnValue.Sconto.Sconto2 = CSng(dr.Item("Sconto2"))
                    If Contains.Data(dr.Item("Sconto3")) Then functionReturnValue.Sconto.Sconto3 = CSng(dr.Item("Sconto3"))
                    If Contains.Data(dr.Item("NumeroTelefono")) Then functionReturnValue.Telefono = CStr(dr.Item("NumeroTelefono"))
                    If Contains.Data(dr.Item("TipoContatto")) Then functionReturnValue.TipoContatto = CStr(dr.Item("TipoContatto"))
                    If Contains.Data(dr.Item("SedeLegale")) Then functionReturnValue.SedeLegale = CStr(dr.Item("SedeLegale"))
                    If Contains.Data(dr.Item("ModalitaPagamento")) Then functionReturnValue.ModalitaPagamento = CStr(dr.Item("ModalitaPagamento"))
                    If Contains.Data(dr.Item("Agente")) Then functionReturnValue.Agente = CStr(dr.Item("Agente"))
                    If Contains.Data(dr.Item("data_creazione")) Then functionReturnValue.data_creazione = CDate(dr.Item("data_creazione"))
                    ' The stored user id is resolved into a full user object through
                    ' Classi.Sicurezza rather than being kept as a number.
                    If Contains.Data(dr.Item("iduser")) Then functionReturnValue.UtenteAssociato = Classi.Sicurezza.Get_Utente(dr.Item("iduser"))

                    ' Computed after all address fields are set, because it concatenates
                    ' Indirizzo, Citta, Provincia and CAP.
                    functionReturnValue.IndirizzoCompleto = assemblaIndirizzoCompleto(functionReturnValue)

                    ' Stores the mapped object under its id, so later calls to Get(id) and list
                    ' loads reuse this instance.
                    If functionReturnValue IsNot Nothing AndAlso Cache Then DF_cache.set([Enum].GetName(GetType(Enums.cacheIDs), Enums.cacheIDs.contatti), id, functionReturnValue)
                Else
                    functionReturnValue = DF_cache.get([Enum].GetName(GetType(Enums.cacheIDs), Enums.cacheIDs.contatti), id)
                End If
                ' Logs the name for both the fresh and the cached path.
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("RagioneSociale", functionReturnValue.RagioneSociale)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function

#End Region

#Region "Functions => Get_Contatti"
    ''' <summary>
    ''' Lists every contact ordered by name. ElencoCompleto is True, so the enum value passed here
    ''' is never examined and cannot reach the Case Else throw.
    ''' </summary>
    Public Overloads Function Get_Contatti() As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim functionReturnValue As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto)
        Try
            functionReturnValue = Get_Contatti(CType(99, Enums.Contatti), Nothing, "", True)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Filters by Cliente or Fornitore only. Any other enum value makes the full overload throw
    ''' "Tipo dato non definito", which is wrapped by surroundEX.
    ''' </summary>
    Public Overloads Function Get_Contatti(ByVal TipoContatto As Enums.Contatti) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim functionReturnValue As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto)
        Try
            functionReturnValue = Get_Contatti(TipoContatto, Nothing)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' Builds the list query in two steps. An inner SELECT collects the distinct matching IDs. An
    ''' outer SELECT * fetches those rows ordered by RagioneSociale. COM_Results is replaced with a
    ''' new Collection before anything can throw, so the caller never sees a previous collection's
    ''' contents.
    ''' </summary>
    Public Overloads Function Get_Contatti(ByVal TipoContatto As Enums.Contatti, ByRef COM_Results As Microsoft.VisualBasic.Collection, Optional ByVal TipoContattoNonStandard As String = "", Optional ByVal ElencoCompleto As Boolean = False, Optional ByVal RagioneSociale As String = "", Optional ByVal PartitaIVA As String = "") As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim functionReturnValue As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto)
        COM_Results = New Microsoft.VisualBasic.Collection
        Try

            ' estraggo solamente gli ID filtrati per TipoContatto, Ragione Sociale e P.IVA e dopo andrò ad estrarre tutti i dati dei contatti che ho estratto
            Dim sql As String = String.Empty
            If (Not ElencoCompleto) Then
                ' A non-empty TipoContattoNonStandard overrides the enum, so custom types stored
                ' in the table can be listed.
                If (Not Contains.Text(TipoContattoNonStandard)) Then
                    sql = "SELECT distinct (IDContatto) FROM Anagrafica WHERE [TipoContatto] = "
                    Select Case TipoContatto

                        Case Enums.Contatti.Cliente : sql &= Convert.String("Cliente")
                        Case Enums.Contatti.Fornitore : sql &= Convert.String("Fornitore")

                        Case Else : Throw New Exception("Tipo dato non definito")
                    End Select
                Else
                    sql = "SELECT distinct (IDContatto) FROM Anagrafica WHERE [TipoContatto] = " & Convert.String(TipoContattoNonStandard)
                End If
                ' "1=1" is always true, so it leaves the result unchanged before the optional AND
                ' filters are added.
                sql &= " AND 1=1"
                ' The % wildcards on both sides make this a substring match, e.g. "Ros" matches
                ' "Rossi Srl". The same applies to the VAT filter below.
                If Contains.Text(RagioneSociale) Then sql &= " AND [RagioneSociale] LIKE " & Convert.String("%" & RagioneSociale & "%")
                If Contains.Text(PartitaIVA) Then sql &= " AND [PartitaIVA] LIKE " & Convert.String("%" & PartitaIVA & "%")

                ' Wraps the ID subquery so the ordering below applies to full rows.
                sql = "select * from Anagrafica where  IDContatto IN ( " & sql & " )"
            Else
                ' The full list ignores the type, name and VAT arguments entirely.
                sql = "SELECT * FROM Anagrafica"
            End If

            ' Appended in both branches, always to the outermost SELECT.
            sql &= " order by RagioneSociale"

            functionReturnValue = Get_Contatti_sql(sql, COM_Results)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function


    ''' <summary>
    ''' Runs the query and maps each row through the cache-aware Get(DataRow). The same Contatto
    ''' reference is added to both the typed list and COM_Results, so the two hold identical objects
    ''' in the same order, and changing one object is visible in both.
    ''' </summary>
    Private Function Get_Contatti_sql(ByVal sqlString As String, ByRef COM_Results As Microsoft.VisualBasic.Collection) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim functionReturnValue As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Contatto)
        COM_Results = New Microsoft.VisualBasic.Collection
        Try
            For Each row As DataRow In Database.Wrapper.Get_DataRows(sqlString)
                Dim item As Contatto = [Get](row)
                functionReturnValue.Add(item)
                COM_Results.Add(item)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod([Enum].GetName(GetType(Enums.DORSAZAApplication), Enums.DORSAZAApplication.Framework) & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return functionReturnValue
    End Function

    ''' <summary>
    ''' Joins the address parts with spaces, e.g. "Via Roma 1", "Milano", "MI", "20100" gives "Via
    ''' Roma 1 Milano (MI) 20100". With a blank Provincia the empty "()" is removed, leaving "Via
    ''' Roma 1 Milano  20100"; the inner double space stays, and Trim only cuts the ends. Nothing
    ''' fields concatenate as empty text under VB's &amp; operator.
    ''' </summary>
    Friend Shared Function assemblaIndirizzoCompleto(ByVal contatto As Contatto) As String
        Return (contatto.Indirizzo & " " & contatto.Citta & " (" & contatto.Provincia & ") " & contatto.CAP).Replace("()", String.Empty).Trim()
    End Function

#End Region

End Class
