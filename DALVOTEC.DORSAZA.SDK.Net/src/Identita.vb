' Reads and writes rows of the Identita table, where each row is one serial-coded variant (size,
' colour, state) of a warehouse article code, and keeps an optional per-row object cache in step
' with those writes. Identita objects are mapped from rows only by the private row overload of
' get, which looks in DF_cache under the row ID before mapping a DataRow and stores what it
' builds. For that reason the methods that change rows drop the affected cache entries. State
' changes go through Set_Stato_Seriale, and set_Scarica_Varianti calls it once per serial to flip
' rows between "Disponibile" and "Non disponibile" when stock is loaded or unloaded. Set and
' Set_Stato_Seriale return False and raise Message when the current user from Classi.Sicurezza
' does not exist. Most methods log entry and exit through SmartInspect when it is enabled, and
' rethrow failures wrapped by surroundEX with the class and method name.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports Barcode
Public Class Identita
    Inherits Base

    ''' <summary>
    ''' Carries user-facing Italian notices: a missing current user, no available variants, or fewer
    ''' variants than requested.
    ''' </summary>
    Public Event Message(ByVal Message As String)

    ''' <summary>
    ''' Passes the connection string to Base; every query below runs through
    ''' MyBase.Database.Wrapper.
    ''' </summary>
    Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub
    ''' <summary>
    ''' Leaves database setup to the parameterless Base constructor.
    ''' </summary>
    Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' Deletes rows by article code, optionally narrowed to one serial. With Solo_Prima left True
    ''' only one matching row goes; otherwise every match goes. The IDs are collected first and each
    ''' is removed through Delete(ID), so its cache entry is dropped as well. Example: with three
    ''' rows on Codice 'A', Solo_Prima True removes one of them and False removes all three.
    ''' </summary>
    Public Sub Delete(ByVal Codice As String, Optional ByVal Seriale_codice As String = "", Optional ByVal Solo_Prima As Boolean = True)
        ' Logged names come from the runtime type name and the current stack frame, so they follow
        ' the method without hand-written strings.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            Dim _query As String = String.Empty
            ' The serial is added only when Formatter.Contains.Text accepts it, so the default
            ' empty serial leaves the filter on Codice alone.
            Dim filter As String = " WHERE [codice] = " & Formatter.Convert.String(Codice)
            If Formatter.Contains.Text(Seriale_codice) Then filter &= " AND [Seriale_codice] = " & Formatter.Convert.String(Seriale_codice)

            If Solo_Prima = False Then
                _query = "SELECT IDidentità FROM Identita " & filter
            Else
                ' The inner TOP 1 caps the ID list at one row. No ORDER BY is given, so the
                ' database decides which of several matches is removed.
                _query = "SELECT IDidentità FROM Identita where IDidentità IN ( SELECT TOP 1 IDidentità FROM Identita " & filter & ")"
            End If

            ' Get_Rows results are iterated as Integer IDs, matching the single IDidentità column
            ' selected above.
            For Each id As Integer In MyBase.Database.Wrapper.Get_Rows(Sql.PerDialetto(_query, Database.SqlSyntax))
                Delete(id)
            Next

        Catch ex As Exception
            ' This rethrows without surroundEX. Because the leave log sits after the Try, it is
            ' written only when no exception escapes.
            Throw ex
        End Try
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
    End Sub
    ''' <summary>
    ''' Removes one row by primary key together with its cache entry. Returns True once Execute
    ''' completes; any failure surfaces as an exception rather than as False.
    ''' </summary>
    Public Function Delete(ByVal ID As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Delete = False
        Try
            MyBase.Database.Wrapper.Execute("DELETE FROM [Identita] WHERE IDidentità = " & ID)
            ' Without this, a later get(ID) could still return the deleted row from the cache.
            If MyBase.cache Then DF_cache.delete(cacheIDs.Identita.ToString, ID)
            Return True
        Catch ex As Exception
            ' surroundEX receives the exception plus the runtime type name and the method name
            ' from the current stack frame. The Finally writes the leave log on both paths.
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' True when at least one row carries this serial, in any state. Set uses it to choose between
    ''' insert and update, and Get_Nuovo_EAN13 uses it to reject codes already taken.
    ''' </summary>
    Public Function Exists(ByVal codiceSeriale As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Exists = False
        Try
            Return MyBase.Database.Wrapper.Exists("SELECT IDidentità FROM Identita WHERE [Seriale_codice] = " & Formatter.Convert.String(codiceSeriale))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function
    ''' <summary>
    ''' Checks a row by primary key and returns an Integer, which starts at 0 from the False
    ''' assignment. Overload resolution picks this version only for Integer arguments, so a numeric
    ''' serial passed as a String still reaches the serial check.
    ''' </summary>
    Public Function Exists(ByVal id As Integer) As Integer
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Exists = False
        Try
            Return MyBase.Database.Wrapper.Exists("SELECT IDidentità FROM Identita WHERE [IDidentità] = " & id.ToString)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Writes a new Stato and the current user's ID on up to Quantita rows that share
    ''' Seriale_codice, after dropping their cache entries. It returns False without touching the
    ''' database when the current user does not exist, when Quantita is zero or negative, or when
    ''' Formatter.Contains.Text rejects the serial or the state. Otherwise it returns what Execute
    ''' returns.
    ''' </summary>
    Public Function Set_Stato_Seriale(ByVal Seriale_codice As String, ByVal StatoIdentitaGaranzia As String, ByVal IgnoraArticoliConStatoSimile As Boolean, ByVal Quantita As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Set_Stato_Seriale = False
        Try
            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                ' Callers still receive only False; the event is the only hint of the reason.
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If
            If Quantita <= 0 Then
                Return False
            End If
            If Not Formatter.Contains.Text(Seriale_codice) OrElse Not Formatter.Contains.Text(StatoIdentitaGaranzia) Then
                Return False
            End If

            Dim _query As String
            ' IDUser takes the numeric ID of the current user, so each state change also stamps
            ' the user who made it.
            _query = "UPDATE [Identita] SET Stato = " & Formatter.Convert.String(StatoIdentitaGaranzia) & " , IDUser = " & Classi.Sicurezza.Get_UtenteCorrente.ID & " WHERE IDidentità IN ("

            ' TOP limits how many rows change even when more share the serial. Example: with five
            ' rows on serial X and Quantita 2, two rows are updated.
            Dim strSELECTquery As String = "select top " & Quantita.ToString & " IDidentità from identita WHERE Seriale_codice = " & Formatter.Convert.String(Seriale_codice)
            ' Excluding rows already in the target state makes TOP count only rows that will
            ' change. Example: serial X has one 'Disponibile' row and one 'Non disponibile' row,
            ' the target is 'Disponibile' and Quantita is 1. With this flag the 'Non disponibile'
            ' row is picked; without it, TOP 1 may pick the row that is already 'Disponibile'.
            If IgnoraArticoliConStatoSimile Then
                strSELECTquery &= " AND Stato <> " & Formatter.Convert.String(StatoIdentitaGaranzia)
            End If

            ' The same SELECT serves as the IN subquery and, below, as the source of the cache
            ' entries to drop: read before the update, which takes the rows out of it.
            _query &= strSELECTquery & " )"

            'aggiorno anche la cache:
            For Each id_da_aggiornare As Integer In MyBase.Database.Wrapper.Get_Rows(Sql.PerDialetto(strSELECTquery, Database.SqlSyntax))
                ' The SELECT runs whether or not caching is on; only the delete depends on it, and
                ' non-positive IDs are skipped.
                If MyBase.cache Then
                    If id_da_aggiornare > 0 Then DF_cache.delete(cacheIDs.Identita.ToString, id_da_aggiornare)
                End If
            Next

            ' The update reuses the same SELECT as its IN subquery, so it targets the rows whose
            ' cache entries were just dropped. Execute's result becomes the Boolean return value.
            Set_Stato_Seriale = MyBase.Database.Wrapper.Execute(Sql.PerDialetto(_query, Database.SqlSyntax))

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function
    ''' <summary>
    ''' Maps one DataRow to an Identita. When caching is on and an entry exists under the row's ID,
    ''' it returns that cached instance instead and ignores the row's other columns. A Nothing row
    ''' yields a blank new Identita. Every column is read by name, so the row must come from a query
    ''' that includes them all, as SELECT * does; DataRow.Item throws ArgumentException for an
    ''' absent column.
    ''' </summary>
    Private Overloads Function [get](ByVal dr As DataRow) As Objects.Strutture.Identita
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        [get] = New Objects.Strutture.Identita
        Try
            If Not dr Is Nothing Then
                ' ID is read first because it is the cache key. If IDidentità holds no data, the
                ' key stays at the blank instance's default ID.
                If Formatter.Contains.Data(dr.Item("IDidentità")) Then [get].ID = Convert.ToInt32(dr.Item("IDidentità"))
                Dim id As Integer = [get].ID
                If Not MyBase.cache OrElse (MyBase.cache AndAlso (Not DF_cache.exists(cacheIDs.Identita.ToString, id))) Then
                    If Formatter.Contains.Data(dr.Item("Codice")) Then
                        [get].CodiceMagazzino = Convert.ToString(dr.Item("Codice"))
                        ' Each uncached row with a Codice costs a further article lookup through
                        ' Classi.Magazzino.Get, so large result sets multiply the queries.
                        [get].ArticoloPresunto = Classi.Magazzino.Get(False, Convert.ToString(dr.Item("codice")))
                    End If
                    If Formatter.Contains.Data(dr.Item("Seriale_codice")) Then [get].CodiceSeriale = Convert.ToString(dr.Item("Seriale_codice"))
                    If Formatter.Contains.Data(dr.Item("Note")) Then [get].Note = Convert.ToString(dr.Item("Note"))
                    If Formatter.Contains.Data(dr.Item("Stato")) Then [get].Stato = Convert.ToString(dr.Item("Stato"))
                    If Formatter.Contains.Data(dr.Item("Taglia")) Then [get].Taglia.Taglia = Convert.ToString(dr.Item("Taglia"))
                    If Formatter.Contains.Data(dr.Item("DescrizioneTaglia")) Then [get].Taglia.Descrizione = Convert.ToString(dr.Item("DescrizioneTaglia"))
                    If Formatter.Contains.Data(dr.Item("Colore")) Then [get].Colore.Colore = Convert.ToString(dr.Item("Colore"))
                    If Formatter.Contains.Data(dr.Item("olecolor")) Then [get].Colore.OLEcolor = Convert.ToInt32(dr.Item("olecolor"))
                    If Formatter.Contains.Data(dr.Item("IsIdentita")) Then [get].IsIdentita = Convert.ToBoolean(dr.Item("IsIdentita"))
                    ' The user is resolved through Classi.Sicurezza.Get_Utente from the raw iduser
                    ' value, which costs one more lookup per uncached row.
                    If Formatter.Contains.Data(dr.Item("iduser")) Then [get].UtenteAssociato = Classi.Sicurezza.Get_Utente(dr.Item("iduser"))


                    If Not [get] Is Nothing AndAlso MyBase.cache Then
                        ' The instance is stored only after mapping, so later lookups by this ID
                        ' skip the row mapping and the article and user lookups. Writers in this
                        ' class drop the entry to force a re-read.
                        DF_cache.set(cacheIDs.Identita.ToString, id, [get])
                    End If
                Else
                    ' The fresh row is discarded here, so an entry left in place after an outside
                    ' write keeps serving the old values.
                    [get] = DF_cache.get(cacheIDs.Identita.ToString, id)
                End If


            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function
    ''' <summary>
    ''' Returns the first row that matches the article code and/or serial, further narrowed by any
    ''' non-empty state, size or colour. With neither code nor serial it exits early and returns the
    ''' blank instance assigned before the Try. Example: get(, 'X') gives the row with serial X;
    ''' get('A', , 'Disponibile') gives an available row of article A.
    ''' </summary>
    Public Overloads Function [get](Optional ByVal codiceMagazzino As String = "", Optional ByVal codiceSeriale As String = "", Optional ByVal Stato As String = "", Optional ByVal Taglia As String = "", Optional ByVal Colore As String = "") As Objects.Strutture.Identita
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        [get] = New Objects.Strutture.Identita
        Try
            If Not Formatter.Contains.Text(codiceMagazzino) AndAlso Not Formatter.Contains.Text(codiceSeriale) Then Exit Function

            ' WHERE 1=1 lets each optional filter be appended with AND without tracking whether a
            ' WHERE exists. TOP 1 without ORDER BY leaves the choice among several matches to the
            ' database.
            Dim query As String = "SELECT TOP 1 * FROM Identita WHERE 1=1 "
            If Formatter.Contains.Text(codiceSeriale) Then query &= "AND [Seriale_codice] = " & Formatter.Convert.String(codiceSeriale)
            If Formatter.Contains.Text(codiceMagazzino) Then query &= "AND [Codice] = " & Formatter.Convert.String(codiceMagazzino)
            If Formatter.Contains.Text(Stato) Then query &= " AND Stato = " & Formatter.Convert.String(Stato)
            If Formatter.Contains.Text(Taglia) Then query &= " AND Taglia = " & Formatter.Convert.String(Taglia)
            If Formatter.Contains.Text(Colore) Then query &= " AND Colore = " & Formatter.Convert.String(Colore)

            ' When Get_DataRow gives Nothing, the row overload returns a blank instance rather
            ' than failing.
            Return [get](MyBase.Database.Wrapper.Get_DataRow(Sql.PerDialetto(query, Database.SqlSyntax)))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function
    ''' <summary>
    ''' Looks up by primary key. It answers from the cache when caching is on and the ID is stored;
    ''' otherwise it reads the row and lets the row overload map and cache it.
    ''' </summary>
    Public Overloads Function [get](ByVal id As Integer) As Objects.Strutture.Identita
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        [get] = New Objects.Strutture.Identita
        Try
            If Not MyBase.cache OrElse (MyBase.cache AndAlso (Not DF_cache.exists(cacheIDs.Identita.ToString, id))) Then
                Return [get](MyBase.Database.Wrapper.Get_DataRow("SELECT * FROM Identita WHERE IDidentità = " & id))
            Else
                Return DF_cache.get(cacheIDs.Identita.ToString, id)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function

    ''' <summary>
    ''' Loads or unloads stock at serial level for article CodicePadre: it picks up to Quantita
    ''' serials in the opposite state and flips each one through Set_Stato_Seriale. Carico turns
    ''' 'Non disponibile' into 'Disponibile', Scarico does the reverse, and any other
    ''' AzioneMagazzino throws. Example: a Scarico of 5 with only 3 available serials raises the
    ''' shortage message and marks those 3 'Non disponibile'.
    ''' </summary>
    Public Sub set_Scarica_Varianti(ByVal CodicePadre As String, ByVal Quantita As Integer, ByVal azione As AzioneMagazzino, Optional ByVal Taglia As String = "", Optional ByVal Colore As String = "", Optional ByVal Seriale_codice As String = "", Optional ByVal SuppressWarningMessage As Boolean = False)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            ' Unlike Set, this check does not return. The method goes on, but each
            ' Set_Stato_Seriale call below repeats the check and returns False, so no row changes.
            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
            End If
            Dim _query As String = String.Empty

            ' Only Seriale_codice is selected because the updates below find rows by serial. A
            ' serial found on several picked rows is listed once per row.
            _query = "SELECT TOP " & Quantita & " Seriale_codice FROM Identita WHERE [Codice] = " & Formatter.Convert.String(CodicePadre)
            If Not Seriale_codice = "" Then _query &= " AND Seriale_codice = " & Formatter.Convert.String(Seriale_codice)
            Select Case azione
                Case AzioneMagazzino.Carico
                    _query &= " AND Stato = " & Formatter.Convert.String("Non disponibile")
                Case AzioneMagazzino.Scarico
                    _query &= " AND Stato = " & Formatter.Convert.String("Disponibile")
                Case Else
                    ' Thrown inside the Try, so callers receive it wrapped by surroundEX.
                    Throw New Exception("Tipo dato non definito")
            End Select

            If Formatter.Contains.Text(Taglia) Then _query &= " AND Taglia = " & Formatter.Convert.String(Taglia)
            If Formatter.Contains.Text(Colore) Then _query &= " AND Colore = " & Formatter.Convert.String(Colore)
            Dim tmp As Collections.ArrayList = MyBase.Database.Wrapper.Get_Rows(Sql.PerDialetto(_query, Database.SqlSyntax))
            ' With no rows the method ends either way; SuppressWarningMessage only silences the
            ' event.
            If tmp.Count = 0 Then
                If Not SuppressWarningMessage Then
                    RaiseEvent Message("Attenzione: non ci sono varianti disponibili!")
                    Exit Sub
                End If
            Else
                ' A shortfall is reported but not fatal: every serial that was found is still
                ' processed.
                If tmp.Count < Quantita Then RaiseEvent Message("Attenzione: non ci sono varianti in quantità sufficiente!")
                For Each SerialeCodice As String In tmp
                    If Formatter.Contains.Text(SerialeCodice) Then
                        Select Case azione
                            Case AzioneMagazzino.Carico
                                ' Quantity 1 with the ignore flag changes at most one row of this
                                ' serial that is not yet in the target state. A serial listed
                                ' twice therefore changes two of its rows.
                                Set_Stato_Seriale(SerialeCodice, "Disponibile", True, 1)
                            Case AzioneMagazzino.Scarico
                                Set_Stato_Seriale(SerialeCodice, "Non disponibile", True, 1)
                            Case Else
                                Throw New Exception("Tipo dato non definito")
                        End Select
                    End If


                Next

            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Sub
    ''' <summary>
    ''' Empties the Identita table, then calls DF_cache.deleteALL without checking MyBase.cache.
    ''' </summary>
    Public Overloads Sub Delete_ALL()
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            MyBase.Database.Wrapper.Execute("DELETE FROM Identita", False)
            DF_cache.deleteALL()
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Returns size and colour through ByRef for the first row with this serial. With no match,
    ''' they come from the blank instance that get returns.
    ''' </summary>
    Public Sub get_Taglia(ByVal Seriale As String, ByRef Taglia As String, ByRef Colore As String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Try
            ' The empty first argument skips the article code, so the lookup is by serial alone.
            Dim Identità As Objects.Strutture.Identita = [get](, Seriale)
            Taglia = Identità.Taglia.Taglia
            Colore = Identità.Colore.Colore
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Creates further variants of an existing row. It reads the row by article code and serial,
    ''' then passes its code, colour, size, note and serial to Classi.Magazzino.Set_Variante with
    ''' the requested quantity and EAN-13 first digit, and returns that call's result.
    ''' </summary>
    Public Function Duplica(ByVal codiceMagazzino As String, ByVal codiceSeriale As String, ByVal quantitaDaDuplicare As Integer, Optional ByVal firstDigitEAN13 As String = "") As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Duplica = False
        Try
            Dim Identità As Objects.Strutture.Identita = [get](codiceMagazzino, codiceSeriale)
            Identità.Stato = "Disponibile"
            Identità.UtenteAssociato = Classi.Sicurezza.Get_UtenteCorrente
            Duplica = Classi.Magazzino.Set_Variante(Identità.CodiceMagazzino, Identità.Colore, Identità.Taglia, Identità.Note, quantitaDaDuplicare, True, Identità.CodiceSeriale, firstDigitEAN13)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function

    ''' <summary>
    ''' True when any row exists for the article code, in any state. Get_HaIdentitaVarianti differs
    ''' by counting only 'Disponibile' rows.
    ''' </summary>
    Public Function Get_IdentitaPresenti(ByVal codiceMagazzino As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Get_IdentitaPresenti = False
        Try
            Return MyBase.Database.Wrapper.Exists("SELECT IDidentità As Tot FROM Identita WHERE [Codice] = " & Formatter.Convert.String(codiceMagazzino))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Counts 'Disponibile' rows for the code, optionally narrowed by size and colour; the value
    ''' from Get_SingleData is converted to Integer on return. Example: rows A/M/Disponibile,
    ''' A/M/Non disponibile and A/L/Disponibile give 2 for code A, and 1 with Taglia 'M'.
    ''' </summary>
    Public Function Get_Quantita_Varianti(ByVal Codice As String, Optional ByVal Taglia As String = "", Optional ByVal Colore As String = "") As Integer
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Get_Quantita_Varianti = 0
        Try
            Dim _Query As String = "SELECT count(Codice) as NRecord FROM Identita WHERE [Codice] = " & Formatter.Convert.String(Codice) & " AND Stato = " & Formatter.Convert.String("Disponibile")
            'eventuali parametri
            If Formatter.Contains.Text(Taglia) Then _Query &= " AND Taglia = " & Formatter.Convert.String(Taglia)
            If Formatter.Contains.Text(Colore) Then _Query &= " AND Colore = " & Formatter.Convert.String(Colore)

            Return MyBase.Database.Wrapper.Get_SingleData(_Query)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function

    ''' <summary>
    ''' Inserts the variant when its serial is not yet in the table; otherwise it updates the row
    ''' holding that serial, whose serial stays unchanged. Afterwards it fills IdentitaDaSalvare.ID
    ''' if it was 0 and drops the cache entry, so the next get rereads the row. Returns False
    ''' without writing when the current user does not exist.
    ''' </summary>
    Public Function [Set](ByVal IdentitaDaSalvare As Objects.Strutture.Identita) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        [Set] = False
        Try
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("IdentitaDaSalvare.ID", IdentitaDaSalvare.ID)

            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If


            Dim strQuery As String = String.Empty
            ' The choice rests on the serial alone, not on IdentitaDaSalvare.ID, so an object with
            ' an ID but a new serial is inserted as a new row.
            If Not Exists(IdentitaDaSalvare.CodiceSeriale) Then

                ' IDidentità is not listed; when the caller's ID is 0, the new row's ID is read
                ' back below through get.
                strQuery = "INSERT INTO [Identita] (" & _
                            " Codice," & _
                            " Seriale_codice," & _
                            " [Note]," & _
                            " Stato," & _
                            " Taglia," & _
                            " DescrizioneTaglia," & _
                            " Colore," & _
                            " olecolor," & _
                            " IsIdentita," & _
                            "data_creazione,IDUser)"
                strQuery &= " VALUES "
                strQuery &= "("
                strQuery &= "" & Formatter.Convert.String(IdentitaDaSalvare.CodiceMagazzino) & ","
                strQuery &= "" & Formatter.Convert.String(IdentitaDaSalvare.CodiceSeriale) & ","
                strQuery &= "" & Formatter.Convert.String(IdentitaDaSalvare.Note) & ","
                strQuery &= "" & Formatter.Convert.String(IdentitaDaSalvare.Stato) & ","
                strQuery &= "" & Formatter.Convert.String(IdentitaDaSalvare.Taglia.Taglia) & ","
                strQuery &= "" & Formatter.Convert.String(IdentitaDaSalvare.Taglia.Descrizione) & ","
                strQuery &= "" & Formatter.Convert.String(IdentitaDaSalvare.Colore.Colore) & ","
                strQuery &= "" & IdentitaDaSalvare.Colore.OLEcolor & ","
                strQuery &= "" & Formatter.Convert.Boolean(IdentitaDaSalvare.IsIdentita) & ","
                ' data_creazione is set only here, so updates leave the creation value as first
                ' written.
                strQuery &= "" & Formatter.Constants.Date & ","
                strQuery &= "" & Classi.Sicurezza.Get_UtenteCorrente.ID

                strQuery &= ")"
            Else
                strQuery = "UPDATE Identita SET Codice = " & Formatter.Convert.String(IdentitaDaSalvare.CodiceMagazzino) & ", " & _
                            "[Note] = " & Formatter.Convert.String(IdentitaDaSalvare.Note) & ", " & _
                            "Stato = " & Formatter.Convert.String(IdentitaDaSalvare.Stato) & ","
                strQuery &= "Taglia = " & Formatter.Convert.String(IdentitaDaSalvare.Taglia.Taglia) & ", " & _
                            "DescrizioneTaglia = " & Formatter.Convert.String(IdentitaDaSalvare.Taglia.Descrizione) & ", " & _
                            "Colore = " & Formatter.Convert.String(IdentitaDaSalvare.Colore.Colore) & ", " & _
                            "olecolor = " & IdentitaDaSalvare.Colore.OLEcolor & ", " & _
                            "IsIdentita = " & Formatter.Convert.Boolean(IdentitaDaSalvare.IsIdentita) & ","
                ' IDUser is overwritten on every save and ends up holding the user of the latest
                ' change.
                strQuery &= "IDUser = " & Classi.Sicurezza.Get_UtenteCorrente.ID

                ' The row to update is located by the serial alone, as the insert/update choice
                ' above, so a new Codice is written to the row that still has the old one.
                strQuery &= " WHERE IDidentità = " & [get]("", IdentitaDaSalvare.CodiceSeriale).ID
            End If

            ' The ID and cache steps below run whatever Execute returns, as long as it does not
            ' throw.
            [Set] = MyBase.Database.Wrapper.Execute(strQuery)
            ' The ID is read back by code and serial through get, which may answer from the cache.
            ' Only the ID is used, and a miss leaves the blank instance's ID.
            If IdentitaDaSalvare.ID = 0 Then IdentitaDaSalvare.ID = [get](IdentitaDaSalvare.CodiceMagazzino, IdentitaDaSalvare.CodiceSeriale).ID
            ' This runs after the ID is known, so fresh inserts and updates both drop their entry;
            ' a non-positive ID skips the delete.
            If MyBase.cache Then If IdentitaDaSalvare.ID > 0 Then DF_cache.delete(cacheIDs.Identita.ToString, IdentitaDaSalvare.ID)


        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function
    ''' <summary>
    ''' True only for a code that passes Formatter.Contains.Text and has at least one 'Disponibile'
    ''' row. Any other code returns False without querying.
    ''' </summary>
    Public Function Get_HaIdentitaVarianti(ByVal Codice As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Get_HaIdentitaVarianti = False
        Try
            If Formatter.Contains.Text(Codice) Then
                If Get_Quantita_Varianti(Codice) > 0 Then Return True
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function
    ''' <summary>
    ''' Reports a mismatch between the article's warehouse quantity and its count of available
    ''' variants. It does so only when both are non-zero and the
    ''' 'VisualizzaDisallineamentoQuantitaVarianti' setting is on. Example: warehouse 10, available
    ''' 7 and the setting on gives True; warehouse 0 or available 0 gives False.
    ''' </summary>
    Public Function Check_allineamento_Qta_identita(ByVal Codice As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Check_allineamento_Qta_identita = False
        Try
            If Formatter.Contains.Text(Codice) Then
                Dim Qta_MAGAZZINO As Integer = Classi.Magazzino.Get(Codice).Quantita
                Dim QTA_identita As Integer = Get_Quantita_Varianti(Codice)
                ' And does not short-circuit, so the setting is read even when a quantity is zero.
                ' The result is False whenever any part fails.
                If Not (Qta_MAGAZZINO = 0) And Not (QTA_identita = 0) And Not (Qta_MAGAZZINO = QTA_identita) And Classi.Impostazioni.Get("VisualizzaDisallineamentoQuantitaVarianti") Then Return True
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function

    ''' <summary>
    ''' Lists variants that match the given criteria. It returns them both as a typed list and,
    ''' through ByRef COM_Results, as a new COM Collection holding the same objects. Only rows whose
    ''' IsIdentita equals CercaIdentita come back, so the default False excludes identity rows. A
    ''' Top above 0 caps the count; the default -1 adds no TOP.
    ''' </summary>
    Public Function Get_IdentitaALL(ByRef COM_Results As Collection, Optional ByVal Taglia As String = "", Optional ByVal Colore As String = "", Optional ByVal CodiceArticoloMagazzino As String = "", Optional ByVal CodiceIdentità As String = "", Optional ByVal Stato As String = "", Optional ByVal CercaIdentita As Boolean = False, _
                        Optional ByVal Top As Integer = -1, Optional ByVal MatchIniziali As Boolean = False, Optional ByVal MatchEsatto As Boolean = True) As List(Of Objects.Strutture.Identita)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Get_IdentitaALL = New List(Of Objects.Strutture.Identita)
        ' Replaced before the Try, so whatever the caller passed in is discarded.
        COM_Results = New Collection
        Try
            Dim AlreadyWhere As Boolean = False
            Dim _Query As String = String.Empty


            _Query = "SELECT "

            If Top > 0 Then
                _Query &= " TOP " & Top
            End If

            _Query &= " * FROM Identita"

            ' The IsIdentita clause is always added first and opens the WHERE, so every later
            ' filter takes its AND branch.
            If CercaIdentita Then
                If Not AlreadyWhere Then
                    _Query = _Query & " WHERE IsIdentita = " & Formatter.Convert.Boolean(True)
                    AlreadyWhere = True
                Else
                    _Query = _Query & " AND IsIdentita = " & Formatter.Convert.Boolean(True)
                End If

            Else
                If Not AlreadyWhere Then
                    _Query = _Query & " WHERE IsIdentita = " & Formatter.Convert.Boolean(False)
                    AlreadyWhere = True
                Else
                    _Query = _Query & " AND IsIdentita = " & Formatter.Convert.Boolean(False)
                End If
            End If

            'Identificativo CODICE articolo
            If Formatter.Contains.Text(CodiceArticoloMagazzino) Then
                ' MatchEsatto wins over MatchIniziali. With exact match off, MatchIniziali selects
                ' a prefix match, and leaving it off selects a contains match. Example: 'AB' gives
                ' Codice = 'AB', like 'AB%' or like '%AB%'.
                If Not AlreadyWhere Then
                    If MatchEsatto Then 'Match esatto
                        _Query = _Query & " WHERE Codice = " & Formatter.Convert.String(CodiceArticoloMagazzino)
                    ElseIf Not MatchIniziali Then 'Match contenuto
                        _Query = _Query & " WHERE Codice like " & Formatter.Convert.String("%" & CodiceArticoloMagazzino & "%")
                    Else 'Match iniziale
                        _Query = _Query & " WHERE Codice like " & Formatter.Convert.String(CodiceArticoloMagazzino & "%")
                    End If
                    AlreadyWhere = True
                Else
                    If MatchEsatto Then 'Match esatto
                        _Query = _Query & " AND Codice = " & Formatter.Convert.String(CodiceArticoloMagazzino)
                    ElseIf Not MatchIniziali Then 'Match contenuto
                        _Query = _Query & " AND Codice like " & Formatter.Convert.String("%" & CodiceArticoloMagazzino & "%")
                    Else 'Match iniziale
                        _Query = _Query & " AND Codice like " & Formatter.Convert.String(CodiceArticoloMagazzino & "%")
                    End If
                End If

            End If

            'Identificativo CODICE SERIALE
            If Formatter.Contains.Text(CodiceIdentità) Then
                ' The same three matching modes are applied to the serial column.
                If MatchEsatto Then 'Match esatto
                    If Not AlreadyWhere Then
                        _Query = _Query & " WHERE Seriale_Codice = " & Formatter.Convert.String(CodiceIdentità)
                        AlreadyWhere = True
                    Else
                        _Query = _Query & " AND Seriale_Codice = " & Formatter.Convert.String(CodiceIdentità)
                    End If
                Else 'Match contenuto
                    If Not MatchIniziali Then
                        If Not AlreadyWhere Then
                            _Query = _Query & " WHERE Seriale_Codice like " & Formatter.Convert.String("%" & CodiceIdentità & "%")
                            AlreadyWhere = True
                        Else
                            _Query = _Query & " AND Seriale_Codice like " & Formatter.Convert.String("%" & CodiceIdentità & "%")
                        End If

                    Else 'Match iniziale
                        If Not AlreadyWhere Then
                            _Query = _Query & " WHERE Seriale_Codice like " & Formatter.Convert.String(CodiceIdentità & "%")
                            AlreadyWhere = True
                        Else
                            _Query = _Query & " AND Seriale_Codice like " & Formatter.Convert.String(CodiceIdentità & "%")
                        End If
                    End If
                End If
            End If

            'Eventuale stato
            If Formatter.Contains.Text(Stato) Then
                ' State is always matched exactly, whatever MatchEsatto says.
                If Not AlreadyWhere Then
                    _Query = _Query & " WHERE Stato = " & Formatter.Convert.String(Stato)
                    AlreadyWhere = True
                Else
                    _Query = _Query & " AND Stato = " & Formatter.Convert.String(Stato)
                End If
            End If


            'eventuali parametri



            If Formatter.Contains.Text(Taglia) Then
                If Not AlreadyWhere Then
                    _Query = _Query & " WHERE Taglia =  " & Formatter.Convert.String(Taglia)
                    AlreadyWhere = True
                Else
                    _Query = _Query & " AND Taglia = " & Formatter.Convert.String(Taglia)
                End If
            End If
            If Formatter.Contains.Text(Colore) Then
                If Not AlreadyWhere Then
                    _Query = _Query & " WHERE Colore = " & Formatter.Convert.String(Colore)
                    AlreadyWhere = True
                Else
                    _Query = _Query & " AND Colore =" & Formatter.Convert.String(Colore)
                End If
            End If
            ' Sorting by Codice, Colore and Taglia keeps each article's variants together in both
            ' outputs.
            _Query = _Query & " order by Codice, Colore, Taglia "

            ' Each row goes through the row overload, so cached objects replace row values, and
            ' the same instance is added to both outputs.
            For Each dr As DataRow In MyBase.Database.Wrapper.Get_DataRows(Sql.PerDialetto(_Query, Database.SqlSyntax))
                Dim Identità As Objects.Strutture.Identita = [get](dr)
                Get_IdentitaALL.Add(Identità)
                COM_Results.Add(Identità)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try


    End Function


    ''' <summary>
    ''' Generates EAN-13 candidates through Barcode.EAN13 until one is not already used as a serial
    ''' in Identita. Each attempt costs one query, and the loop ends only when a free code turns up.
    ''' </summary>
    Public Function Get_Nuovo_EAN13(Optional ByVal firstDigitEAN13 As Integer = -1) As String
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Get_Nuovo_EAN13 = String.Empty
        Try
            ' A first digit rejected by Funzioni.check_firstDigitEAN13 is replaced with -1 before
            ' it reaches Generate.
            If Not Funzioni.check_firstDigitEAN13(firstDigitEAN13) Then firstDigitEAN13 = -1
            Dim genEAN13 As New Barcode.EAN13
            Dim ean As String = genEAN13.Generate(firstDigitEAN13)
            ' The String argument selects the serial overload of Exists.
            While Exists(ean)
                ean = genEAN13.Generate(firstDigitEAN13)
            End While
            Return ean
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' True only when the first row with this serial has Stato equal to 'Disponibile'; any other
    ''' value, or a blank instance from a missed lookup that lacks it, gives False.
    ''' </summary>
    Public Function is_SerialeDisponibile(ByVal Seriale_codice As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        is_SerialeDisponibile = False
        Try
            If [get](, Seriale_codice).Stato = "Disponibile" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Function
    ''' <summary>
    ''' Collects the distinct sizes among non-identity rows of an article. It returns them as a list
    ''' and, through ByRef COM_Results, as a new Collection.
    ''' </summary>
    Function Get_Identita_Taglie(ByVal CodiceArticoloMagazzino As String, ByRef COM_Results As Collection) As List(Of String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Get_Identita_Taglie = New List(Of String)
        COM_Results = New Collection

        Try
            Dim _temp As New List(Of String)
            ' The Collection built by that call is discarded. The defaults mean an exact code
            ' match, no TOP and CercaIdentita False.
            For Each Identita As Objects.Strutture.Identita In Get_IdentitaALL(Nothing, , , CodiceArticoloMagazzino, , , , , , )
                _temp.Add(Identita.Taglia.Taglia)
            Next
            ' Distinct uses default string equality, so sizes that differ only in case stay
            ' separate.
            For Each _DistinctTaglia As String In _temp.Distinct
                Get_Identita_Taglie.Add(_DistinctTaglia)
                COM_Results.Add(_DistinctTaglia)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Works like Get_Identita_Taglie but collects the distinct colour names instead, from the same
    ''' non-identity rows.
    ''' </summary>
    Function Get_Identita_Colori(ByVal CodiceArticoloMagazzino As String, ByRef COM_Results As Collection) As List(Of String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Get_Identita_Colori = New List(Of String)
        COM_Results = New Collection

        Try
            Dim _temp As New List(Of String)
            For Each Identita As Objects.Strutture.Identita In Get_IdentitaALL(Nothing, , , CodiceArticoloMagazzino, , , , , , )
                _temp.Add(Identita.Colore.Colore)
            Next
            For Each _DistinctColore As String In _temp.Distinct
                Get_Identita_Colori.Add(_DistinctColore)
                COM_Results.Add(_DistinctColore)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DALVOTEC & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function


End Class
