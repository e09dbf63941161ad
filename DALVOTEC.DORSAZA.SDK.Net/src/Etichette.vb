' Keeps the [Stampa Interna] table as an ordered print queue of labels, where the Etichetta column
' holds each row's place in the queue. Reads turn rows into Strutture.Etichetta objects, and
' writes go through Set, which inserts one row per copy and then calls set_OrdinaCoda to renumber
' the rows 1..n by stored position and creation time. Bulk changes, such as inserting blank labels
' or moving one label, load the whole queue with Get_Etichette and rebuild the order in memory.
' They then check that the current user exists, empty the table with Delete_ALL, insert every
' label again and renumber once more. Because rows are deleted and inserted again on that path,
' IDs read before such a call may not match the rows afterwards.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.Databases.SQLServer

Public Class Etichette
    Inherits Base

    ''' <summary>
    ''' Raised by Set, set_CodaEtichettaVuota and Set_PosizioneEtichetta when the current user does
    ''' not exist. In that case nothing is inserted and the queue is left as it was.
    ''' </summary>
    Public Event Message(Message As String)

#Region "COSTRUTTORI"
    ''' <summary>
    ''' Both constructors hand all setup to Base; the connection-string form and the parameterless
    ''' form differ only in what Base receives.
    ''' </summary>
    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region "GENERAL"
    Public Sub Delete(ByVal id As Integer)
        ' Every method here uses the same pattern: the log name comes from stack frame 0, so it
        ' names the running method. The Finally block logs the exit even after an exception or an
        ' early Return. Any exception is rethrown through surroundEX, tagged with the class and
        ' method name.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Try
            ' The id is concatenated as an Integer, so only numeric text reaches the statement.
            Database.Wrapper.Execute("Delete from [Stampa Interna] where IDEtichetta = " & id)
            ' Renumbering closes the gap left by the deleted row. For example, deleting the row at
            ' position 2 of 1,2,3,4 leaves 1,3,4, and set_OrdinaCoda turns that into 1,2,3.
            Me.set_OrdinaCoda()
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub
    Public Sub Delete_ALL()
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Try
            ' Removes every row with no renumbering, because the callers that use it insert the
            ' whole queue again straight afterwards. Those callers run it only after
            ' UtenteDefinito has passed, so a missing user never leaves the table emptied.
            Database.Wrapper.Execute("DELETE FROM [Stampa Interna]", False)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub

#Region "FACTORY"

    ''' <summary>
    ''' Fills Quantita consecutive array slots starting at Indice with one blank label, whose Codice
    ''' is a tab character. The array passed ByRef must already hold at least Indice + Quantita
    ''' elements, or the loop raises IndexOutOfRangeException. A Quantita of zero or less writes
    ''' nothing.
    ''' </summary>
    Private Sub AccodaEtichetteVuote(ByVal Indice As Integer, ByVal Quantita As Integer, ByRef etichetteTrovate() As Strutture.Etichetta)
        Dim etichettaVuota As New Strutture.Etichetta
        etichettaVuota.Codice = vbTab
        etichettaVuota.EAN13 = "0000000000000"

        For i As Integer = 0 To Quantita - 1
            etichetteTrovate(Indice + i) = etichettaVuota
        Next

    End Sub

    ''' <summary>
    ''' Builds a blank label from the warehouse's blank article, copying its Codice and EAN13. It
    ''' stamps the label with the current time and the current user. It returns the label without
    ''' writing to the database; callers insert it through Set.
    ''' </summary>
    Private Function Get_EtichettaVuota() As Strutture.Etichetta
        Dim daClonare As Strutture.Articolo = Classi.Magazzino.Get_ArticoloVuoto
        Dim item As New Strutture.Etichetta
        item.Codice = daClonare.Codice
        item.EAN13 = daClonare.EAN13
        item.Articolo = daClonare
        item.DataCreazione = Now
        item.UtenteAssociato = Classi.Sicurezza.Get_UtenteCorrente
        SmartInspect.LogObjects.Etichetta(item)
        Return item
    End Function

    ''' <summary>
    ''' Returns the highest IDEtichetta in the table, or -1 when the query returns no data. Set
    ''' calls it right after each INSERT and takes the result as the id of the row just added.
    ''' </summary>
    Private Function Get_UltimaID() As Integer
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Dim toReturn As Integer = -1
        Try
            Dim sql As String = "SELECT max(idetichetta) as ultimo FROM [Stampa Interna]"
            ' The same query runs twice: once to test for data and once to convert the value.
            If (Formatter.Contains.Data(Database.Wrapper.Get_SingleData(sql))) Then
                toReturn = Convert.ToInt32(Database.Wrapper.Get_SingleData(sql))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Returns the position one past the current maximum, or 1 when the table is empty, so that a
    ''' new label goes to the end of the queue. For example, with positions 1..3 stored it returns
    ''' 4.
    ''' </summary>
    Private Function Get_UltimaPosizioneEtichetta() As Double
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Dim toReturn As Integer = 1
        Try
            Dim sql As String = "SELECT Max(Etichetta) + 1 AS NextAvailable FROM [Stampa Interna]"
            If (Formatter.Contains.Data(Database.Wrapper.Get_SingleData(sql))) Then
                ' The conversion goes through Int16, so the maximum position plus one must fit in
                ' 32767, otherwise an OverflowException is raised and wrapped by surroundEX.
                toReturn = Convert.ToInt16(Database.Wrapper.Get_SingleData(sql))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Inserts Quantita blank labels into the queue. When Posizione is zero or less they go at the
    ''' end; otherwise they go just before the first existing label whose position is Posizione or
    ''' more. The new order is built in memory from Get_Etichette, which is sorted by position. The
    ''' table is then emptied, refilled in that order and renumbered.
    ''' </summary>
    Public Sub set_CodaEtichettaVuota(ByVal Quantita As Integer, Optional Posizione As Integer = 0)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Try
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("Quantita", Quantita)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("Posizione", Posizione)
            ' A Quantita of zero or less leaves the queue untouched.
            If Quantita > 0 Then
                Dim etichette As List(Of Strutture.Etichetta) = Get_Etichette()
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("etichette.count", etichette.Count)

                Dim etichetteNew As New List(Of Strutture.Etichetta)
                ' The append case copies the existing labels in their current order and adds the
                ' blanks after them.
                If Posizione <= 0 Then
                    'Aggiungo tutte le etichette già presenti 
                    For Each item As Strutture.Etichetta In etichette
                        etichetteNew.Add(item)
                    Next

                    'Aggiungo le etichette vuote in coda ad tutte
                    For i As Integer = 1 To Quantita
                        Dim item As Strutture.Etichetta = Me.Get_EtichettaVuota
                        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("Inserimento in coda di una etichetta vuota [i0]")
                        etichetteNew.Add(item)
                    Next
                Else
                    ' Labels before Posizione are copied as they are. The blanks are added once,
                    ' just before the first label at or past Posizione, and then that label and
                    ' the ones after it follow. For example, with labels A,B,C at 1,2,3, Quantita
                    ' 2 and Posizione 2, the list becomes A, blank, blank, B, C.
                    Dim vuoteAccodate As Boolean = False
                    For Each itemPresente As Strutture.Etichetta In etichette
                        If itemPresente.Posizione < Posizione Then
                            etichetteNew.Add(itemPresente)
                        Else
                            If Not vuoteAccodate Then
                                vuoteAccodate = True
                                For i As Integer = 1 To Quantita
                                    Dim item As Strutture.Etichetta = Me.Get_EtichettaVuota
                                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("Inserimento in coda di una etichetta vuota [i1]")
                                    SmartInspect.LogObjects.Etichetta(item)
                                    etichetteNew.Add(item)
                                Next
                            End If
                            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("Inserimento in coda delle etichetta presistente")
                            SmartInspect.LogObjects.Etichetta(itemPresente)
                            etichetteNew.Add(itemPresente)
                        End If
                    Next
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogBool("vuoteAccodate", vuoteAccodate)
                    ' When no existing label reaches Posizione, for example Posizione 9 with only
                    ' three labels, the blanks are appended at the end.
                    If Not vuoteAccodate Then
                        For i As Integer = 1 To Quantita
                            Dim itemVuoto As Strutture.Etichetta = Me.Get_EtichettaVuota
                            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("Inserimento in coda di una etichetta vuota [i2]")
                            SmartInspect.LogObjects.Etichetta(itemVuoto)
                            etichetteNew.Add(Me.Get_EtichettaVuota)
                        Next
                    End If
                End If

                ' The user check comes after the new list is built but before Delete_ALL, so a
                ' missing user raises Message and leaves the table exactly as it was. The Finally
                ' block still logs the exit.
                If Not UtenteDefinito() Then Exit Sub

                'Svuoto tutte le etichette
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("Svuotamento delle etichette dalla tabella")
                ' From here the table is empty until the loop below has inserted every label
                ' again; an exception in between leaves only the labels written so far.
                Delete_ALL()

                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("Inserimento delle nuove etichette")
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("Quantità etichette in inserimento", etichetteNew.Count)
                'Rimemorizzo tutte le etichette secondo il nuovo ordine
                For Each item As Strutture.Etichetta In etichetteNew
                    ' Set is called with its defaults, so each label gets the next free position
                    ' and the queue is renumbered after each insert. Insertion order therefore
                    ' becomes queue order.
                    [Set](item)
                Next

                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogMessage("Ordinamento della coda etichette")
                'Riordino la coda in base alla posizione 
                set_OrdinaCoda()
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' True when the current user exists; otherwise Message is raised and the caller leaves the
    ''' queue as it is.
    ''' </summary>
    Private Function UtenteDefinito() As Boolean
        If Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then Return True
        RaiseEvent Message("Nessun utente definito")
        Return False
    End Function

    ''' <summary>
    ''' Inserts QuantitaDaStampare copies of the label and returns the id of the last row inserted,
    ''' or 0 when no user is defined or the loop does not run. Without ForcePosition, each copy
    ''' takes the next free position and the queue is renumbered at the end. With ForcePosition,
    ''' every copy gets that exact value and no renumbering happens, so the caller must call
    ''' set_OrdinaCoda itself, as Set_PosizioneEtichetta does.
    ''' </summary>
    Public Function [Set](ByVal newEtichetta As Strutture.Etichetta, Optional ByVal QuantitaDaStampare As Integer = 1, Optional ByVal ForcePosition As Integer = -1) As Integer
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("QuantitaDaStampare", QuantitaDaStampare)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("ForcePosition", ForcePosition)
        SmartInspect.LogObjects.Etichetta(newEtichetta)
        Dim Id As Integer = 0
        Try
            ' A missing current user ends the call before any INSERT, with Message raised by
            ' UtenteDefinito.
            If Not UtenteDefinito() Then Return Id

            Dim pos As Integer = 0
            Dim sql As String = String.Empty
            For x As Integer = 1 To QuantitaDaStampare
                ' The position is read again for each copy, so with positions 1..3 stored, two
                ' copies land at 4 and 5.
                If ForcePosition <> -1 Then
                    pos = ForcePosition
                Else
                    pos = CInt(Me.Get_UltimaPosizioneEtichetta)
                End If
                ' A label with no code is stored with a tab character as its code. That is the
                ' value Get_Etichette filters on when blank labels are excluded.
                If Not Formatter.Contains.Text(newEtichetta.Codice) Then
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("newEtichetta.Codice forzata a Objects.Costanti.Defaults.articoloVuotoCodice")
                    newEtichetta.Codice = vbTab
                End If
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("Position", pos)
                sql = "INSERT INTO [Stampa Interna] (Codice,EAN13,Barcode2D,Colore,Taglia,Etichetta,data_creazione,IDUser)"
                sql = sql & " VALUES ("
                ' The tab code is written as a quoted literal, while any other code goes through
                ' Formatter.Convert.String.
                If newEtichetta.Codice <> vbTab Then
                    sql = sql & Formatter.Convert.String(newEtichetta.Codice) & ","
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("newEtichetta.Codice format", "Formatter.Convert.String")
                Else
                    sql = sql & "'" & newEtichetta.Codice & "',"
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("newEtichetta.Codice format", "Manual")
                End If
                ' The values follow the column list of the INSERT: colour and size come from the
                ' nested Colore and Taglia members, the creation date comes from
                ' Formatter.Constants.Date, and the user is the current user's ID.
                sql = sql & Formatter.Convert.String(newEtichetta.EAN13) & "," &
                            Formatter.Convert.String(newEtichetta.Barcode2D) & "," &
                            Formatter.Convert.String(newEtichetta.Colore.Colore) & "," &
                            Formatter.Convert.String(newEtichetta.Taglia.Taglia) & "," &
                            pos.ToString & " ," &
                            Formatter.Constants.Date & "," &
                            Classi.Sicurezza.Get_UtenteCorrente.ID.ToString & ")"
                Database.Wrapper.Execute(sql)
                ' The id is read back after every copy, so only the last copy's id survives the
                ' loop.
                Id = Get_UltimaID()
            Next
            ' Forced positions may duplicate or skip numbers, so they are left for the caller to
            ' renumber once after all its inserts.
            If ForcePosition = -1 Then
                set_OrdinaCoda()
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("toReturn", Id)
        Return Id
    End Function

    ''' <summary>
    ''' Renumbers every row to 1..n in the order given by its stored position, with ties broken by
    ''' creation date. For example, stored positions 2, 2 and 5, where the second 2 is newer, become
    ''' 1, 2 and 3, in that order. Any gaps, duplicates or values out of range left by deletes or
    ''' forced inserts are smoothed out this way.
    ''' </summary>
    Public Sub set_OrdinaCoda()
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Try
            Dim toReturn As New List(Of Strutture.Etichetta)
            ' Only the ids are needed here; the Etichetta objects below just pair each id with its
            ' new position.
            Dim etichette As DataRowCollection = Database.Wrapper.Get_DataRows("SELECT IDEtichetta FROM [Stampa Interna] order by Etichetta, data_creazione")
            If etichette.Count > 0 Then
                Dim counter As Integer = 0
                For Each item As DataRow In etichette
                    Dim etichetta As New Strutture.Etichetta
                    etichetta.ID = CInt(item("IDEtichetta"))
                    counter += 1
                    etichetta.Posizione = counter
                    toReturn.Add(etichetta)
                Next
            End If
            If toReturn.Count > 0 Then
                For Each item As Strutture.Etichetta In toReturn
                    ' One UPDATE runs per row, so the cost grows with the length of the queue.
                    Database.Wrapper.Execute("UPDATE [Stampa Interna] SET Etichetta = " & item.Posizione & " WHERE IDEtichetta = " & item.ID)
                Next
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Loads one row by id and maps it through the private overload. When the lookup yields
    ''' Nothing, that overload returns a default Etichetta rather than failing.
    ''' </summary>
    Public Function [Get](ByVal id As Integer) As Strutture.Etichetta
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Dim toReturn As New Strutture.Etichetta
        Try
            toReturn = [Get](Database.Wrapper.Get_DataRow("SELECT * FROM [Stampa Interna] WHERE IDEtichetta = " & id.ToString))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Maps a table row onto a new Etichetta. Each field is copied only when
    ''' Formatter.Contains.Data, or Formatter.Contains.Date for the creation date, accepts the
    ''' column value; otherwise the field keeps its default.
    ''' </summary>
    Private Function [Get](ByVal dr As DataRow) As Strutture.Etichetta

        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Dim toReturn As New Strutture.Etichetta
        Try
            If dr IsNot Nothing Then
                If (Formatter.Contains.Data(dr("IDEtichetta"))) Then
                    toReturn.ID = Convert.ToInt32(dr("IDEtichetta"))
                End If
                If (Formatter.Contains.Data(dr("Etichetta"))) Then
                    toReturn.Posizione = Convert.ToInt32(dr("Etichetta"))
                End If
                If (Formatter.Contains.Data(dr("Codice"))) Then toReturn.Codice = Convert.ToString(dr("Codice"))
                If (Formatter.Contains.Data(dr("EAN13"))) Then toReturn.EAN13 = Convert.ToString(dr("EAN13"))
                If (Formatter.Contains.Data(dr("Barcode2D"))) Then toReturn.Barcode2D = Convert.ToString(dr("Barcode2D"))
                If (Formatter.Contains.Data(dr("Colore"))) Then toReturn.Colore.Colore = Convert.ToString(dr("Colore"))
                If (Formatter.Contains.Data(dr("Taglia"))) Then toReturn.Taglia.Taglia = Convert.ToString(dr("Taglia"))
                ' The user is looked up through the security layer from the stored iduser, so the
                ' label carries a full user object rather than the bare id.
                If (Formatter.Contains.Data(dr("iduser"))) Then toReturn.UtenteAssociato = Classi.Sicurezza.Get_Utente(dr("iduser"))
                If (Formatter.Contains.Date(dr("data_creazione"))) Then
                    toReturn.DataCreazione = CDate(dr("data_creazione"))
                End If
                ' The article is looked up by Codice even for blank labels, whose code is the tab
                ' character.
                toReturn.Articolo = Classi.Magazzino.Get(toReturn.Codice)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        SmartInspect.LogObjects.Etichetta(toReturn)
        Return toReturn
    End Function

    ''' <summary>
    ''' Returns the whole queue, sorted by position and then by code, and also fills COM_Results
    ''' with the same objects. COM_Results is replaced with a new Collection on every call, so
    ''' whatever the caller passed in is discarded.
    ''' </summary>
    Public Function [Get_Etichette](ByRef COM_Results As Collection, Optional ByVal EscludiEtichetteSenzaCodice As Boolean = False) As List(Of Strutture.Etichetta)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Dim toReturn As New List(Of Strutture.Etichetta)
        COM_Results = New Collection
        Dim sql As String
        Try
            'Query string is build to get or not the etichetteVuote
            sql = String.Empty
            ' With EscludiEtichetteSenzaCodice set, rows whose code is the tab character, meaning
            ' blank labels, are left out.
            If (Not EscludiEtichetteSenzaCodice) Then
                sql = "select * from [Stampa Interna] order by etichetta, codice"
            Else
                sql = "select * from [Stampa Interna] where codice <> " & _
                        "'" & vbTab & "'" & _
                      " order by etichetta, codice"
            End If
            Dim righe As DataRowCollection = Database.Wrapper.Get_DataRows(sql)
            For Each item As DataRow In righe
                Dim etichetta As Strutture.Etichetta = [Get](item)
                toReturn.Add(etichetta)
                COM_Results.Add(etichetta)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Returns every label, blank ones included, in queue order. It is the list that
    ''' set_CodaEtichettaVuota and Set_PosizioneEtichetta rebuild from.
    ''' </summary>
    Public Function Get_Etichette() As List(Of Strutture.Etichetta)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Dim toReturn As New List(Of Strutture.Etichetta)
        Try
            ' Nothing is passed for the collection, so the collection built inside is thrown away
            ' and only the list is kept.
            toReturn = Get_Etichette(Nothing, False)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Swaps the label at AttualePosizione with its neighbour, one place later for Avanti or one
    ''' place earlier for Indietro. It returns the id of the moved label's new row, or 0 when
    ''' nothing is moved. It assumes the stored positions run 1..n, which set_OrdinaCoda keeps,
    ''' because the bounds are checked against the label count.
    ''' </summary>
    Public Function Set_PosizioneEtichetta(ByVal AttualePosizione As Integer, ByVal Posizione As PosizioneEtichetta) As Integer
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("AttualePosizione", AttualePosizione)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("Posizione", Posizione.ToString)

        ' The guard returns 0 without touching the table in these cases: moving the first label
        ' backward, moving the last label forward, a position outside 0..count, or an empty queue.
        Dim toReturn As Integer = 0
        Try
            'Trovo il numero di etichette complessive
            Dim etichette As List(Of Strutture.Etichetta) = Get_Etichette()

            'Controlli vari
            If (AttualePosizione <= 1 And Posizione = PosizioneEtichetta.Indietro) Or
                (AttualePosizione >= etichette.Count And Posizione = PosizioneEtichetta.Avanti) Or
                (AttualePosizione < 0 Or AttualePosizione > etichette.Count) Or
                etichette.Count = 0 Then Return toReturn

            'Inizializzo la lista delle etichette riordinate
            Dim NewSetEtichette As New List(Of Strutture.Etichetta)
            'Riorganizzo l'ordine delle etichette
            Select Case Posizione
                ' The label at AttualePosizione goes up by one and its next neighbour comes down
                ' by one. Labels further on also go up by one, which keeps their relative order.
                ' For example, with 1..4 and AttualePosizione 2, the new positions are 1, 3, 2 and
                ' 5, which renumber to a queue where the second and third labels have swapped.
                Case PosizioneEtichetta.Avanti
                    For Each item As Strutture.Etichetta In etichette
                        If item.Posizione < AttualePosizione Then
                            NewSetEtichette.Add(item)
                        ElseIf item.Posizione = AttualePosizione Then
                            item.Posizione = item.Posizione + 1
                            NewSetEtichette.Add(item)
                        ElseIf item.Posizione > AttualePosizione Then
                            ' A difference of exactly 1 picks out the neighbour that trades places
                            ' with the moving label.
                            If (item.Posizione - AttualePosizione) = 1 Then
                                item.Posizione = item.Posizione - 1
                                NewSetEtichette.Add(item)
                            Else
                                item.Posizione = item.Posizione + 1
                                NewSetEtichette.Add(item)
                            End If
                        End If
                    Next
                ' The mirror case: the label at AttualePosizione goes down by one and its previous
                ' neighbour goes up by one. Labels earlier still go down by one. For example, with
                ' 1..4 and AttualePosizione 3, the new positions are 0, 3, 2 and 4, and
                ' set_OrdinaCoda then turns them into 1..4 with the second and third labels
                ' swapped.
                Case PosizioneEtichetta.Indietro
                    For Each item As Strutture.Etichetta In etichette
                        If item.Posizione > AttualePosizione Then
                            NewSetEtichette.Add(item)
                        ElseIf item.Posizione = AttualePosizione Then
                            item.Posizione = item.Posizione - 1
                            NewSetEtichette.Add(item)
                        ElseIf item.Posizione < AttualePosizione Then
                            If (AttualePosizione - item.Posizione) = 1 Then
                                item.Posizione = item.Posizione + 1
                                NewSetEtichette.Add(item)
                            Else
                                item.Posizione = item.Posizione - 1
                                NewSetEtichette.Add(item)
                            End If
                        End If
                    Next
            End Select

            ' As in set_CodaEtichettaVuota, the user check comes before Delete_ALL, so a missing
            ' user leaves the stored queue unchanged and 0 is returned.
            If Not UtenteDefinito() Then Return toReturn

            'Cancello tutte le etichette
            Delete_ALL()
            'Le ricarico tutte nella giusta posizione
            For Each item As Strutture.Etichetta In NewSetEtichette
                ' A label without a code is stored with the tab code, matching the rule in Set.
                If Not Formatter.Contains.Text(item.Codice) Then
                    If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("newEtichetta.Codice forzata a Objects.Costanti.Defaults.articoloVuotoCodice")
                    item.Codice = vbTab
                End If
                ' The computed position is forced so that Set inserts without renumbering. The
                ' values 0 and n+1 produced above stay in place until the single set_OrdinaCoda
                ' call after the loop.
                Dim res As Integer = [Set](item, 1, item.Posizione)
                ' The moved label is recognised by its new position, AttualePosizione + 1 for
                ' Avanti or AttualePosizione - 1 for Indietro, and its freshly inserted id becomes
                ' the result.
                Select Case Posizione
                    Case PosizioneEtichetta.Avanti
                        If item.Posizione = AttualePosizione + 1 Then
                            toReturn = res
                        End If
                    Case PosizioneEtichetta.Indietro
                        If item.Posizione = AttualePosizione - 1 Then
                            toReturn = res
                        End If
                End Select
            Next
            'Oridino la coda etichetta
            set_OrdinaCoda()
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.C100.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("toReturn", toReturn)
        ' The returned id refers to the row inserted during this call, since the old rows were
        ' deleted.
        Return toReturn
    End Function

#End Region

End Class
