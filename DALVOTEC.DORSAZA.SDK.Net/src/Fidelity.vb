#Region "Namespace"

Imports System.Web.HttpContext
Imports System.Math
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports System.Text.RegularExpressions

#End Region

''' <summary>
''' Reads and writes promotions, formulas, extra points, prizes, deliveries and points rows in
''' the shop database. Every method logs entry and exit through SmartInspect when logging is
''' enabled, and rethrows exceptions through surroundEX. Validation refusals do not throw: they
''' return False, often after raising Message.
''' </summary>
Public Class Fidelity
    Inherits DALVOTEC.DORSAZA.SDK.Net.Base

#Region "Eventi "

    ''' <summary>
    ''' Carries the user-facing text when a save or check is refused. For a False result, it is
    ''' the only place the reason is given.
    ''' </summary>
    Public Event Message(ByVal Message As String)

    ''' <summary>
    ''' Builds the object through Base's parameterless constructor. Database, which every method
    ''' below queries, is not declared in this class and comes from Base.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Passes connectionString to Base unchanged. Nothing in this class reads or keeps the
    ''' connection string itself.
    ''' </summary>
    Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

#End Region

#Region "Metodi Delete"
    ''' <summary>
    ''' Empties all six fidelity tables and then DF_cache. No transaction is opened here. An
    ''' exception part-way leaves the tables already emptied as they are, and DF_cache
    ''' untouched.
    ''' </summary>
    Public Sub Delete_ALL()
        ' GetFrame(0) of a new StackTrace is the running method, so the logged name follows
        ' the method without being typed in.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Try
            ' Delete_ALL is the only place that passes a second argument, False, to Execute; the
            ' single-key deletes below use the one-argument form. Each statement has no WHERE
            ' clause, so every row of its table goes, and nothing from Execute is returned to the
            ' caller.
            Me.Database.Wrapper.Execute("DELETE FROM [FidelityPromozioni]", False)
            Me.Database.Wrapper.Execute("DELETE FROM [FidelityPremi]", False)
            Me.Database.Wrapper.Execute("DELETE FROM [FidelityPremiConsegnati]", False)
            Me.Database.Wrapper.Execute("DELETE FROM [FidelityPromozioniFormule]", False)
            Me.Database.Wrapper.Execute("DELETE FROM [FidelityPromozioniPuntiExtra]", False)
            Me.Database.Wrapper.Execute("DELETE FROM [FidelityPunti]", False)
            ' Runs only after every table delete has completed.
            Call DF_cache.deleteALL()
        Catch ex As Exception
            ' The caller receives what surroundEX builds from ex, tagged with this class and
            ' method name.
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            ' Finally runs on success and after the rethrow alike, so each EnterMethod logged at
            ' the top has a matching LeaveMethod. The same pairing is used by every method of this
            ' class apart from the constructors.
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Removes one formula by its key IDPuntiFormule. Execute's result is discarded, so unlike
    ''' DeletePromozione the caller gets no Boolean back, and an ID that matches no row gives no
    ''' sign either.
    ''' </summary>
    Public Sub DeleteFormula(ByVal ID As Integer)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Try
            ' After this delete, Exists_SovrapposizioneIntervalliFormule no longer sees the
            ' removed range, so a new formula may take those values.
            Me.Database.Wrapper.Execute("DELETE FROM [FidelityPromozioniFormule] WHERE IDPuntiFormule = " & ID)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Removes only the prize row. Delivery rows in FidelityPremiConsegnati that hold this IDPremio
    ''' stay, and Get_PremioConsegnato then gets an empty Premio for them from Get_Premio, since
    ''' Get_Premio returns a new object when no row matches.
    ''' </summary>
    Public Sub DeletePremio(ByVal ID As Integer)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Try
            ' The Execute result is discarded here as in DeleteFormula, so success is seen only as
            ' the absence of an exception.
            Me.Database.Wrapper.Execute("DELETE FROM [FidelityPremi] WHERE IDPremio = " & ID)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Removes a delivered prize. When AccreditaPunti is True, it gives the prize's
    ''' PuntiRichiesti back to the customer as a new points row.
    ''' </summary>
    Public Function DeletePremioConsegnato(ByVal id As Integer, ByVal creaAnagraficaAutomaticamente As Boolean, Optional ByVal AccreditaPunti As Boolean = False) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' Stays False when the contact check refuses. Only the path that reaches the delete sets
        ' it True.
        Dim toReturn As Boolean = False
        ' Get_PremioConsegnato never returns Nothing, so toDelete can be read straight away.
        ' Whether its Contatto and Premio are filled depends on the stored row's columns.
        Try
            ' The record is loaded before the delete because the refund needs its Premio and
            ' Contatto after the row is gone.
            Dim toDelete As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PremioConsegnato = Get_PremioConsegnato(id)

            ' Here the contact's own TipoContatto is passed, while Set_Punti and
            ' Set_PremioConsegnato pass Cliente. When this check fails, nothing is deleted.
            If Classi.Anagrafica.ControllaAnagrafica(creaAnagraficaAutomaticamente, True, toDelete.Contatto.RagioneSociale, toDelete.Contatto.TipoContatto, toDelete.Contatto.PartitaIVA, "", -1, "", "", "", "") = True Then
                ' The delete key is the id argument, not toDelete.ID. Execute's result is not
                ' checked, so the method goes on to the refund and to True whenever this statement
                ' completes without throwing.
                Me.Database.Wrapper.Execute("DELETE FROM [FidelityPremiConsegnati] WHERE IDPremioConsegnato = " & id)

                ' The refund runs after the delete, and its Boolean result does not reach the
                ' caller.
                If AccreditaPunti Then
                    ' Nothing sets Punti.ID on this new object, so Set_Punti chooses INSERT unless
                    ' the ID a new Punto carries matches an existing IDPunto row.
                    Dim Punti As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Punto()
                    ' The refund is the prize's PuntiRichiesti as loaded above, so a prize
                    ' requiring 500 points adds a row of +500.
                    Punti.Punti = toDelete.Premio.PuntiRichiesti
                    ' Set_Punti runs ControllaAnagrafica again on this contact with type Cliente
                    ' and writes Contatto.ID as IDContatto. The refund therefore goes to the
                    ' contact stored on the delivery, not to anyone the caller names.
                    Punti.Contatto = toDelete.Contatto
                    ' Provenienza names the returned prize, so the refund row can be traced to
                    ' it.
                    Punti.Provenienza = "Restituzione premio " & toDelete.Premio.Nome
                    ' Data is the refund time, not the original delivery date. Get_Punti orders by
                    ' Data descending, so the refund appears among the newest movements.
                    Punti.Data = Now()

                    ' Set_Punti refuses when there is no current user, and refuses a
                    ' PuntiRichiesti of 0 with the Message "Nessun punto da salvare". In either
                    ' case the delivery row is already gone and no refund row is written.
                    Call Me.Set_Punti(Punti, creaAnagraficaAutomaticamente)
                End If

                ' True means the contact check passed and the delete statement ran without an
                ' exception. It does not say that a row was removed or that points were refunded.
                toReturn = True
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Deletes only the promotion row. Formulas, prizes and extra points that refer to its
    ''' IDPromozione are not deleted by this method.
    ''' </summary>
    Public Function DeletePromozione(ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' Execute's result becomes the return value. A failure arrives as an exception wrapped by
        ' surroundEX, not as False.
        Dim toReturn As Boolean = False
        Try
            ' Returns whatever Execute returns for the delete.
            toReturn = Me.Database.Wrapper.Execute("DELETE FROM [FidelityPromozioni] WHERE IDPromozione = " & id)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Deletes one movement by IDPunto. Get_ContattiPunti sums all rows, so removing a +100 row
    ''' lowers that customer's balance by 100, and removing a -30 row raises it by 30.
    ''' </summary>
    Public Function DeletePunti(ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            ' Returns Execute's result for this single statement, as DeletePromozione and
            ' DeletePuntiExtra do.
            toReturn = Me.Database.Wrapper.Execute("DELETE FROM [FidelityPunti] WHERE IDPunto = " & id)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Removes one extra-points row. After this, Get_PuntiCalcolati finds no extra points for that
    ''' article, variant or service in the promotion unless another row of the same promotion still
    ''' references it.
    ''' </summary>
    Public Function DeletePuntiExtra(ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            ' Only the extra-points row goes; the promotion and the referenced article, variant or
            ' service are untouched.
            toReturn = Me.Database.Wrapper.Execute("DELETE FROM [FidelityPromozioniPuntiExtra] WHERE IDPuntiExtra = " & id)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

#End Region

#Region "Metodi Get"

    ''' <summary>
    ''' Loads one delivery by IDPremioConsegnato. The contact and the prize are stored on the result
    ''' as full objects, not as raw IDs.
    ''' </summary>
    Public Function Get_PremioConsegnato(ByVal id As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PremioConsegnato
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' When no row matches, this empty PremioConsegnato is returned, never Nothing.
        Dim toReturn As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PremioConsegnato
        Try
            ' SELECT * ties the copying below to the column names. A renamed or missing column
            ' makes the DataRow indexer throw, and surroundEX wraps that exception.
            Dim row As System.Data.DataRow = Me.Database.Wrapper.Get_DataRow("SELECT * FROM FidelityPremiConsegnati WHERE IDPremioConsegnato = " & id)
            ' A row of Nothing is the not-found case. The defaults of the new object created above
            ' then stand.
            If Not row Is Nothing Then
                ' Each column is copied only when Formatter.Contains.Data accepts it, so a
                ' null column leaves the property at its default.
                If Formatter.Contains.Data(row("IDPremioConsegnato")) Then toReturn.ID = System.Convert.ToInt32(row("IDPremioConsegnato"))
                ' Loading a delivery also loads its contact and its prize, and the prize loads
                ' its promotion, so each delivery costs several queries.
                If Formatter.Contains.Data(row("IDContatto")) Then toReturn.Contatto = Classi.Anagrafica.Get(System.Convert.ToInt32(row("IDContatto")))
                If Formatter.Contains.Data(row("IDPremio")) Then toReturn.Premio = Me.Get_Premio(System.Convert.ToInt32(row("IDPremio")))
                ' Consegna and data_creazione go through Convert.ToDateTime, so a stored value
                ' that is not a date throws instead of being skipped.
                If Formatter.Contains.Data(row("Consegna")) Then toReturn.Consegna = System.Convert.ToDateTime(row("Consegna"))
                If Formatter.Contains.Data(row("Note")) Then toReturn.Note = System.Convert.ToString(row("Note"))
                If Formatter.Contains.Data(row("data_creazione")) Then toReturn.DataCreazione = System.Convert.ToDateTime(row("data_creazione"))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Loads one points movement by IDPunto, resolving IDContatto through Anagrafica and iduser
    ''' through Sicurezza, so each call may run several queries.
    ''' </summary>
    Public Function Get_Punto(ByVal id As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Punto
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' As in Get_PremioConsegnato, an empty Punto is returned when IDPunto is not found.
        Dim toReturn As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Punto
        Try
            ' The single-key query returns at most the row for this IDPunto. A row of Nothing
            ' leaves every property at the defaults of the new Punto.
            Dim row As System.Data.DataRow = Me.Database.Wrapper.Get_DataRow("SELECT * FROM FidelityPunti WHERE IDPunto = " & id)
            If Not row Is Nothing Then
                If Formatter.Contains.Data(row("IDPunto")) Then toReturn.ID = System.Convert.ToInt32(row("IDPunto"))
                If Formatter.Contains.Data(row("IDContatto")) Then toReturn.Contatto = Classi.Anagrafica.Get(System.Convert.ToInt32(row("IDContatto")))
                ' Set_Punti refuses only 0, so a stored amount may be negative, and it is returned
                ' as stored.
                If Formatter.Contains.Data(row("Punti")) Then toReturn.Punti = System.Convert.ToInt32(row("Punti"))
                If Formatter.Contains.Data(row("Provenienza")) Then toReturn.Provenienza = System.Convert.ToString(row("Provenienza"))
                If Formatter.Contains.Data(row("Note")) Then toReturn.Note = System.Convert.ToString(row("Note"))
                ' Data is the date of the movement itself. data_creazione, read next, is the save
                ' time that Set_Punti fills from Formatter.Constants.Date on insert.
                If Formatter.Contains.Data(row("Data")) Then toReturn.Data = System.Convert.ToDateTime(row("Data"))
                If Formatter.Contains.Data(row("data_creazione")) Then toReturn.DataCreazione = System.Convert.ToDateTime(row("data_creazione"))
                ' The raw iduser column value is passed to Get_Utente.
                If Formatter.Contains.Data(row("iduser")) Then toReturn.UtenteAssociato = Classi.Sicurezza.Get_Utente(row("iduser"))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Loads one promotion by IDPromozione. Get_Formula, Get_Premio, Get_PuntoExtra,
    ''' Get_PromozioneAttiva, Get_Promozioni and the overlap helper all come here for their
    ''' Promozione objects.
    ''' </summary>
    Public Function Get_Promozione(ByVal id As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' An empty Promozione is returned when the ID is not found.
        Dim toReturn As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione
        Try
            ' No filter on Attiva or on dates is applied, so inactive and expired promotions load
            ' like any other.
            Dim row As System.Data.DataRow = Me.Database.Wrapper.Get_DataRow("SELECT * FROM FidelityPromozioni WHERE IDPromozione = " & id)
            If Not row Is Nothing Then
                If Formatter.Contains.Data(row("IDPromozione")) Then toReturn.ID = System.Convert.ToInt32(row("IDPromozione"))
                If Formatter.Contains.Data(row("Nome")) Then toReturn.Nome = System.Convert.ToString(row("Nome"))
                If Formatter.Contains.Data(row("Descrizione")) Then toReturn.Descrizione = System.Convert.ToString(row("Descrizione"))
                ' DataInizio and DataFine are both treated as inclusive by each DateDiff filter in
                ' this class: the overlap helper, Get_PromozioneAttiva and Get_PuntiCalcolati.
                If Formatter.Contains.Data(row("DataInizio")) Then toReturn.DataInizio = System.Convert.ToDateTime(row("DataInizio"))
                If Formatter.Contains.Data(row("DataFine")) Then toReturn.DataFine = System.Convert.ToDateTime(row("DataFine"))
                ' Attiva is the flag that Get_CountOfPromozioniAttive, Get_PromozioneAttiva, the
                ' overlap check and, when SoloPromozioniAttive is True, Get_PuntiCalcolati filter
                ' on.
                If Formatter.Contains.Data(row("Attiva")) Then toReturn.Attiva = System.Convert.ToBoolean(row("Attiva"))
                If Formatter.Contains.Data(row("data_creazione")) Then toReturn.DataCreazione = System.Convert.ToDateTime(row("data_creazione"))
                If Formatter.Contains.Data(row("Note")) Then toReturn.Note = System.Convert.ToString(row("Note"))
                ' UtenteAssociato is filled from iduser. Set_Promozione later reads
                ' UtenteAssociato.ID to work out IDUser, so a promotion loaded here and saved
                ' again passes its own stored user to check_UtenteCorrente.
                If Formatter.Contains.Data(row("iduser")) Then toReturn.UtenteAssociato = Classi.Sicurezza.Get_Utente(row("iduser"))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' The shorter overload of Set_Punti. Its own Try wraps, a second time, any exception that the
    ''' two-argument overload has already passed through surroundEX.
    ''' </summary>
    Public Function Set_Punti(ByVal Punti As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Punto) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            ' Passes True as creaAnagraficaAutomaticamente.
            toReturn = Set_Punti(Punti, True)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Inserts or updates one points row. It returns False when there is no current user, when
    ''' Punti.Punti is 0, or when ControllaAnagrafica refuses the contact. Message is raised in
    ''' the first two cases.
    ''' </summary>
    Public Function Set_Punti(ByVal Punti As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Punto, ByVal creaAnagraficaAutomaticamente As Boolean) As Boolean
        ' Validates the movement and then builds one INSERT or UPDATE statement by string
        ' concatenation. It returns Execute's result, or False from the first check that fails.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogInt("Punti.ID", Punti.ID)
                SmartInspect.Logger.LogInt("Punti.Punti", Punti.Punti)
            End If

            ' The checks run in a fixed order: user, then amount, then contact. The first failing
            ' check ends the method. Get_UtenteCorrente must return an object, because its ID is
            ' read before Exists_Utente is asked.
            If Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) = False Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
                Return False
            ElseIf Punti.Punti = Nothing Then
                ' Reached when Punti.Punti is 0. Comparing an Integer with Nothing compares it
                ' with 0, so +1 and -1 both go on to the contact check.
                RaiseEvent Message("Nessun punto da salvare")
                Return False
            ElseIf Classi.Anagrafica.ControllaAnagrafica(creaAnagraficaAutomaticamente, True, Punti.Contatto.RagioneSociale, "Cliente", Punti.Contatto.PartitaIVA, "", -1, "", "", "", "") = False Then
                ' No Message is raised here for a contact refusal; any report comes from
                ' ControllaAnagrafica itself. The type passed is always Cliente, whatever the
                ' contact's own TipoContatto.
                Return False
            End If

            Dim strSQL As String = String.Empty
            ' An ID that matches no row, such as 0 for a new record, leads to INSERT.
            If Me.Exists_Punti(Punti.ID) = False Then

                ' The INSERT does not list IDPunto, so the database assigns the key. The Punto
                ' passed in is not given that new key, and its ID stays as it was.
                strSQL = "INSERT INTO FidelityPunti "
                strSQL &= "("
                strSQL &= "IDContatto,"
                strSQL &= "Punti,"
                strSQL &= "Provenienza,"
                strSQL &= "Data,"
                strSQL &= "[Note],"
                ' data_creazione is written only on insert. The update branch leaves it as
                ' stored.
                strSQL &= "data_creazione,"
                strSQL &= "IDUser"
                strSQL &= ")"
                strSQL &= " VALUES "
                strSQL &= "("
                ' Contatto.ID is written as it is. The contact check above was given
                ' RagioneSociale and PartitaIVA, not this ID.
                strSQL &= Punti.Contatto.ID & ","
                strSQL &= Punti.Punti & ","
                strSQL &= Formatter.Convert.String(Punti.Provenienza) & ","
                ' Data is written from the object, while data_creazione takes
                ' Formatter.Constants.Date. A back-dated movement therefore still records when it
                ' was saved.
                strSQL &= Formatter.Convert.Date(Punti.Data) & ","
                strSQL &= Formatter.Convert.String(Punti.Note) & ","
                strSQL &= Formatter.Constants.Date() & ","
                ' IDUser is the current user at save time. Punti.UtenteAssociato, which Get_Punto
                ' fills, is not read by this method.
                strSQL &= Classi.Sicurezza.Get_UtenteCorrente.ID
                strSQL &= ")"
            Else

                ' The UPDATE matches by IDPunto and rewrites every stored column except
                ' data_creazione, so each column takes whatever the passed object holds, including
                ' values it was never given.
                strSQL = "UPDATE [FidelityPunti] SET "
                strSQL &= "IDContatto = " & Punti.Contatto.ID & ","
                strSQL &= "Punti = " & Punti.Punti & ","
                strSQL &= "Provenienza = " & Formatter.Convert.String(Punti.Provenienza) & ","
                strSQL &= "[Data] = " & Formatter.Convert.Date(Punti.Data) & ","
                strSQL &= "[Note] = " & Formatter.Convert.String(Punti.Note) & ","
                ' On update, IDUser becomes the current user, replacing the one stored before.
                strSQL &= "IDUser = " & Classi.Sicurezza.Get_UtenteCorrente.ID
                strSQL &= " WHERE IDPunto = " & Punti.ID

            End If
            ' Only one statement runs, so an insert or update either reaches Execute whole or not
            ' at all.
            toReturn = Me.Database.Wrapper.Execute(strSQL)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

#End Region

#Region "Metodi Exists"

    ''' <summary>
    ''' Tells whether an IDPunto row exists. Set_Punti uses it to choose between INSERT and UPDATE,
    ''' and Exists_Punto runs the same query.
    ''' </summary>
    Public Function Exists_Punti(ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            toReturn = Me.Database.Wrapper.Exists("SELECT IDPunto FROM [FidelityPunti] WHERE [IDPunto] = " & id)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Set_PuntiExtra uses this to choose between INSERT and UPDATE. Any ID without a row, such as
    ''' a new object's, gives False.
    ''' </summary>
    Public Function Exists_PuntiExtra(ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            toReturn = Me.Database.Wrapper.Exists("SELECT IDPuntiExtra FROM [FidelityPromozioniPuntiExtra] WHERE IDPuntiExtra = " & id)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Sends the same query as Exists_Punti, so both give the same answer for the same id.
    ''' </summary>
    Public Function Exists_Punto(ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            toReturn = Me.Database.Wrapper.Exists("SELECT IDPunto FROM [FidelityPunti] WHERE [IDPunto] = " & id)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Set_Formula's switch between INSERT and UPDATE. An ID with no stored formula gives False and
    ''' leads to an insert.
    ''' </summary>
    Public Function Exists_Formula(ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            toReturn = Me.Database.Wrapper.Exists("SELECT IDPuntiFormule FROM [FidelityPromozioniFormule] WHERE [IDPuntiFormule] = " & id)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Set_PremioConsegnato's switch between INSERT and UPDATE. When logging is enabled, the answer
    ''' is logged before the method returns.
    ''' </summary>
    Public Function Exists_PremioConsegnato(ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            toReturn = Me.Database.Wrapper.Exists("SELECT IDPremioConsegnato FROM [FidelityPremiConsegnati] WHERE [IDPremioConsegnato] = " & id)

            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogBool("toReturn", toReturn)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Looks up by name alone, for a caller checking for a duplicate name. Set_Promozione does not
    ''' call this overload; it checks by ID.
    ''' </summary>
    Public Function Exists_Promozione(ByVal Nome As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            ' Passes id 0, which the private overload ignores whenever Nome has text.
            toReturn = Exists_Promozione(Nome, 0)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Lookup by ID, used by Set_Promozione to choose its statement and by Get_PuntiCalcolati
    ''' before computing anything.
    ''' </summary>
    Public Function Exists_Promozione(ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            ' Passing an empty name forces the lookup by ID.
            toReturn = Exists_Promozione(String.Empty, id)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Both public overloads come here, and Formatter.Contains.Text decides which WHERE clause
    ''' runs.
    ''' </summary>
    Private Function Exists_Promozione(ByVal Nome As String, ByVal id As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            ' When Nome has text the id is ignored, and only an exact name match counts.
            If Formatter.Contains.Text(Nome) Then
                ' The name passes through Formatter.Convert.String before it is concatenated.
                ' Whether case or trailing spaces matter is left to the database's comparison
                ' rules.
                toReturn = Me.Database.Wrapper.Exists("SELECT IDPromozione FROM [FidelityPromozioni] WHERE [Nome] = " & Formatter.Convert.String(Nome))
            Else
                toReturn = Me.Database.Wrapper.Exists("SELECT IDPromozione FROM [FidelityPromozioni] WHERE IDPromozione = " & id)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' With ID 0 (Nothing), the prize is looked up by Nome within IDPromozione. With any other
    ''' ID it is looked up by ID alone, and Nome and IDPromozione are ignored.
    ''' </summary>
    Public Function Exists_Premio(Optional ByVal Nome As String = "", Optional ByVal IDPromozione As Integer = 0, Optional ByVal ID As Integer = 0) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogInt("ID", ID)
                SmartInspect.Logger.LogInt("IDPromozione", IDPromozione)
                SmartInspect.Logger.LogString("Nome", Nome)
            End If

            ' ID = Nothing is ID = 0 for an Integer. Set_Premio passes only ID, so a new prize
            ' with ID 0 takes this name branch with the default Nome and IDPromozione 0.
            If ID = Nothing Then
                ' Both conditions must hold, so the same name in another promotion does not count
                ' as existing here.
                toReturn = Me.Database.Wrapper.Exists("SELECT IDPremio FROM [FidelityPremi] WHERE [Nome] =  " & Formatter.Convert.String(Nome) & "  AND IDPromozione = " & IDPromozione)
            Else
                ' With a non-zero ID, the name and the promotion play no part, so a renamed or
                ' moved prize still matches its own row.
                toReturn = Me.Database.Wrapper.Exists("SELECT IDPremio FROM [FidelityPremi] WHERE IDPremio = " & ID)
            End If
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogBool("toReturn", toReturn)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Checks whether any integer from ValoreInizio to ValoreFine falls inside a formula range
    ''' of the same promotion. It runs one query per value, so checking 0..1000 may run 1001
    ''' queries before answering False.
    ''' </summary>
    Public Function Exists_SovrapposizioneIntervalliFormule(ByVal ValoreInizio As Integer, ByVal ValoreFine As Integer, ByVal IgnoraPromozione As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione, ByRef FormuleSovrapposte As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula), Optional ByVal IgnoraFormulaID As Integer = 0) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            ' The start must be 0 or more, and the end must be above 0 and not below the
            ' start, so 0..0 and 5..3 are refused. On refusal the event is raised and False is
            ' returned, the same answer as "no overlap". FormuleSovrapposte is then left as
            ' the caller passed it.
            If ValoreInizio < 0 Or ValoreFine <= 0 Or ValoreFine < ValoreInizio Then
                RaiseEvent Message("Intervalli formule fidelity non validi")
                Exit Try
            End If

            ' Only whole numbers are tested. A range of 10..12 asks about 10, 11 and 12, and a
            ' stored formula 11..11 is found at 11.
            Dim Contatore As Integer
            For Contatore = ValoreInizio To ValoreFine
                ' FormuleSovrapposte is reassigned on every value, not accumulated. On True it
                ' holds the formulas covering the first overlapping value only. On False it
                ' holds the empty list from ValoreFine.
                FormuleSovrapposte = Me.Exists_SovrapposizioneIntervalliFormuleSUB(Contatore, IgnoraPromozione, IgnoraFormulaID)
                ' The SUB always starts from a new list, so Count can be read at once. The
                ' assignment replaces the caller's list with that new one on each pass.
                If FormuleSovrapposte.Count > 0 Then
                    toReturn = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' The caller's IgnoraPromozione arrives here as Promozione, and its ID limits the search to
    ''' that promotion's formulas rather than excluding them. A new list is built on each call.
    ''' </summary>
    Public Function Exists_SovrapposizioneIntervalliFormuleSUB(ByVal Valore As Integer, ByVal Promozione As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione, ByVal IgnoraFormulaID As Integer) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula)
        Try
            ' "Valore - [Da] >= 0 AND [A] - Valore >= 0" means [Da] <= Valore <= [A], so
            ' ranges that only touch still overlap: an existing 10..20 formula clashes with a
            ' new 20..30. Only formulas of Promozione are compared, and Promozione must not be
            ' Nothing.
            Dim sqlQuery As String = "SELECT distinct IDPuntiFormule FROM FidelityPromozioniFormule WHERE IDPromozione = " & Promozione.ID & " AND " & Valore & " - [Da] >=0 AND [A]-" & Valore & " >=0"

            ' Passing the formula's own ID while editing it keeps it from clashing with its
            ' stored range. An ID of 0 or less compares against every formula of the
            ' promotion.
            If IgnoraFormulaID > 0 Then
                sqlQuery &= " AND IDPuntiFormule <> " & IgnoraFormulaID
            End If

            ' The query runs as built, without Sql.PerDialetto. It uses plain arithmetic and no
            ' DateDiff, unlike the promotion overlap query.
            For Each row As System.Data.DataRow In Database.Wrapper.Get_DataRows(sqlQuery)
                ' DISTINCT keeps each formula once for this value, so a formula appears at most
                ' once in the returned list.
                If Formatter.Contains.Data(row("IDPuntiFormule")) Then
                    ' Each match loads the full formula, and Get_Formula loads its promotion
                    ' again.
                    toReturn.Add(Me.Get_Formula(System.Convert.ToInt32(row("IDPuntiFormule"))))
                End If
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Loads one formula by IDPuntiFormule, with its promotion loaded through Get_Promozione. A
    ''' missing ID gives the new, empty object created here.
    ''' </summary>
    Public Function Get_Formula(ByVal id As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula
        Try
            ' The row's IDPromozione decides which promotion object is attached, so a formula
            ' whose promotion row was deleted gets an empty Promozione.
            Dim row As System.Data.DataRow = Me.Database.Wrapper.Get_DataRow("SELECT * FROM FidelityPromozioniFormule WHERE IDPuntiFormule = " & id)
            If Not row Is Nothing Then
                If Formatter.Contains.Data(row("IDPuntiFormule")) Then toReturn.ID = System.Convert.ToInt32(row("IDPuntiFormule"))
                If Formatter.Contains.Data(row("IDPromozione")) Then toReturn.Promozione = Get_Promozione(System.Convert.ToInt32(row("IDPromozione")))
                ' Da, A and PuntiPerUnita are read with Convert.ToInt32, the same integer view
                ' that the overlap loop and Get_PuntiCalcolati's bounds rely on.
                If Formatter.Contains.Data(row("Da")) Then toReturn.Da = System.Convert.ToInt32(row("Da"))
                If Formatter.Contains.Data(row("A")) Then toReturn.A = System.Convert.ToInt32(row("A"))
                If Formatter.Contains.Data(row("PuntiPerUnita")) Then toReturn.PuntiPerUnita = System.Convert.ToInt32(row("PuntiPerUnita"))
                If Formatter.Contains.Data(row("data_creazione")) Then toReturn.DataCreazione = System.Convert.ToDateTime(row("data_creazione"))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Checks whether any day from DataInizio to DataFine, both included, lies inside another
    ''' promotion whose Attiva equals StatoPromozione. Unlike the formula check, invalid input
    ''' returns True, so it reads as a clash.
    ''' </summary>
    Public Function Exists_SovrapposizioneIntervalliPromozione(ByVal DataInizio As Date, ByVal DataFine As Date, ByRef IgnoraPromozione As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione, ByRef PromozioniSovrapposte As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione), Optional ByVal StatoPromozione As Boolean = True) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            ' DateDiff(Day, DataFine, DataInizio) is positive when the start is after the end.
            ' A start of 10 March with an end of 9 March gives 1 and is refused. Equal days
            ' give 0 and make a one-day period.
            If Formatter.Is.Date(DataInizio) = False Or Formatter.Is.Date(DataFine) = False Or DateDiff(DateInterval.Day, DataFine, DataInizio) > 0 Then
                RaiseEvent Message("Data di verifica intervallo fidelity non valida")
                toReturn = True
                Exit Try
            End If

            ' The SUB gets IgnoraPromozione and StatoPromozione unchanged for every day, so
            ' excluding the edited promotion and filtering by Attiva hold across the whole range.
            Dim Contatore As Integer
            ' DateDiff counts whole days, so 1 to 3 March loops Contatore over 0, 1 and 2 and
            ' queries each of the three days.
            For Contatore = 0 To DateDiff(DateInterval.Day, DataInizio, DataFine)
                ' PromozioniSovrapposte is appended to and never cleared here, so the caller
                ' must pass an existing list, and items already in it stay. The loop stops at
                ' the first day with a clash, so new items come from that day only.
                If Me.Exists_SovrapposizioneIntervalliPromozioneSUB(DateAdd(DateInterval.Day, Contatore, DataInizio), IgnoraPromozione, PromozioniSovrapposte, StatoPromozione) Then
                    toReturn = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Adds to PromozioniSovrapposte every promotion covering Giorno except IgnoraPromozione.
    ''' It returns True when at least one was added.
    ''' </summary>
    Private Function Exists_SovrapposizioneIntervalliPromozioneSUB(ByVal Giorno As Date, ByVal IgnoraPromozione As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione, ByRef PromozioniSovrapposte As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione), Optional ByVal StatoPromozione As Boolean = True) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            ' Each day built by DateAdd in the caller is tested again, so a direct call with an
            ' invalid day reports a clash, with the same Message as the caller.
            If Formatter.Is.Date(Giorno) = False Then
                RaiseEvent Message("Data di verifica intervallo fidelity non valida")
                toReturn = True
                Exit Try
            End If

            ' DateDiff on both sides makes DataInizio and DataFine inclusive, so a promotion
            ' ending 9 March clashes with one starting 9 March. Only promotions whose Attiva
            ' equals StatoPromozione are compared.
            Dim sqlQuery As String = "SELECT distinct IDPromozione FROM FidelityPromozioni WHERE FidelityPromozioni.Attiva = " & Formatter.Convert.Boolean(StatoPromozione) & " AND DateDiff(" & Formatter.Constants.Day & ",[datainizio]," & Formatter.Convert.Date(Giorno) & ")>=0 AND DateDiff(" & Formatter.Constants.Day & "," & Formatter.Convert.Date(Giorno) & ",[datafine])>=0"

            ' IgnoraPromozione must not be Nothing. An ID of 0, as for a promotion not yet
            ' saved, compares against all promotions.
            If IgnoraPromozione.ID > 0 Then
                sqlQuery &= " AND IDPromozione <> " & IgnoraPromozione.ID
            End If

            ' The query goes through Sql.PerDialetto with Database.SqlSyntax before it runs, as do
            ' the other queries of this class that use DateDiff.
            For Each row As System.Data.DataRow In Database.Wrapper.Get_DataRows(Sql.PerDialetto(sqlQuery, Database.SqlSyntax))
                ' The column value is passed as Object and converted implicitly to the Integer
                ' parameter.
                PromozioniSovrapposte.Add(Me.Get_Promozione(row("IDPromozione")))
                ' Each row adds one promotion. DISTINCT keeps one entry per promotion for this
                ' day, but a promotion already added to the list by an earlier call can appear
                ' again.
                toReturn = True
            Next
        Catch ex As Exception
            ' MyBase.GetType() returns the runtime type, just as Me.GetType() does elsewhere, so
            ' the tag carries the same class name.
            Throw surroundEX(ex, MyBase.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Point balance per customer: the sum of all FidelityPunti rows of each contact of type
    ''' Cliente, ordered by RagioneSociale. The comma join with the WHERE condition is an inner
    ''' join, so contacts without any FidelityPunti row are not listed.
    ''' </summary>
    Public Function Get_ContattiPunti(ByRef COM_Results As Collection, Optional ByVal IDContatto As Integer = 0) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Contatto)
        ' Builds the balance list with one grouped query. Each result row becomes a Contatto
        ' holding the full Anagrafica contact and its summed Punti.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Contatto)
        ' COM_Results is always replaced with a new Collection. Any items the caller passed in
        ' are discarded, and Nothing may be passed.
        COM_Results = New Collection
        Try
            ' SaldoPunti is a plain sum, so rows of +100, +50 and -30 for one contact give
            ' 120.
            Dim sqlQuery As String = "Select Anagrafica.IDContatto, Punti.SaldoPunti from Anagrafica , (SELECT Idcontatto , sum(Punti) as SaldoPunti FROM FidelityPunti GROUP BY idcontatto) as Punti"
            ' TipoContatto is compared with the literal Cliente, so contacts of other types never
            ' appear here, even when they have points rows.
            sqlQuery &= " where Anagrafica.idcontatto = punti.idcontatto AND [TipoContatto] = " & Formatter.Convert.String("Cliente")
            ' The single-contact filter applies only when IDContatto exists in Anagrafica. The
            ' default 0, or any unknown ID, returns the balances of all customers.
            If Classi.Anagrafica.Exists(IDContatto) Then
                sqlQuery &= " AND Anagrafica.idcontatto = " & IDContatto
            End If
            ' Customers come in RagioneSociale order under the database's collation. With the
            ' single-contact filter, GROUP BY leaves at most one row, which is what
            ' Get_ContattoPunti reads with First.
            sqlQuery &= " order by RagioneSociale"

            For Each row As System.Data.DataRow In Database.Wrapper.Get_DataRows(sqlQuery)
                ' A new Contatto is created for each row, so no state carries over from one
                ' customer to the next.
                Dim Contatto As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Contatto
                If Formatter.Contains.Data(row("IDContatto")) Then Contatto.Contatto = Classi.Anagrafica.Get(System.Convert.ToInt32(row("IDContatto")))
                ' Convert.ToInt32 throws OverflowException when a summed balance lies outside the
                ' Integer range. surroundEX then wraps that exception.
                If Formatter.Contains.Data(row("SaldoPunti")) Then Contatto.Punti = System.Convert.ToInt32(row("SaldoPunti"))
                ' Rows whose contact does not pass Anagrafica.Exists are left out of both the
                ' list and COM_Results.
                If Classi.Anagrafica.Exists(Contatto.Contatto.ID) Then
                    toReturn.Add(Contatto)
                    COM_Results.Add(Contatto)
                End If
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Loads one prize by IDPremio. Its promotion is loaded last through Get_Promozione, and a
    ''' missing ID gives the new, empty Premio.
    ''' </summary>
    Public Function Get_Premio(ByVal id As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Premio
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Premio
        Try
            Dim row As System.Data.DataRow = Me.Database.Wrapper.Get_DataRow("SELECT * FROM FidelityPremi WHERE IDPremio = " & id)
            If Not row Is Nothing Then
                If Formatter.Contains.Data(row("IDPremio")) Then toReturn.ID = System.Convert.ToInt32(row("IDPremio"))
                If Formatter.Contains.Data(row("Nome")) Then toReturn.Nome = System.Convert.ToString(row("Nome"))
                If Formatter.Contains.Data(row("Descrizione")) Then toReturn.Descrizione = System.Convert.ToString(row("Descrizione"))
                ' PuntiRichiesti is the amount that DeletePremioConsegnato refunds when
                ' AccreditaPunti is True.
                If Formatter.Contains.Data(row("PuntiRichiesti")) Then toReturn.PuntiRichiesti = System.Convert.ToInt32(row("PuntiRichiesti"))
                If Formatter.Contains.Data(row("Note")) Then toReturn.Note = System.Convert.ToString(row("Note"))
                If Formatter.Contains.Data(row("data_creazione")) Then toReturn.DataCreazione = System.Convert.ToDateTime(row("data_creazione"))
                ' A prize whose promotion row is gone gets an empty Promozione from
                ' Get_Promozione, not Nothing.
                If Formatter.Contains.Data(row("IDPromozione")) Then toReturn.Promozione = Get_Promozione(System.Convert.ToInt32(row("IDPromozione")))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Balance of one customer found by RagioneSociale and PartitaIVA. The lookup always uses
    ''' the type Cliente.
    ''' </summary>
    Public Function Get_ContattoPunti(ByVal RagioneSociale As String, Optional ByVal PartitaIVA As String = "", Optional ByVal TipoContatto As String = "") As Integer
        ' Resolves the customer by name and VAT number and then reuses Get_ContattiPunti's grouped
        ' sum, so the balance matches the one shown in the full list.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' An Integer set to Nothing holds 0. That 0 is returned when the lookup yields an ID that
        ' Anagrafica.Exists rejects.
        Dim toReturn As Integer = Nothing
        Try
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogString("RagioneSociale", RagioneSociale)
                SmartInspect.Logger.LogString("PartitaIVA", PartitaIVA)
                SmartInspect.Logger.LogString("TipoContatto", TipoContatto)
            End If

            ' First throws InvalidOperationException on an empty list, for instance for a
            ' customer with no FidelityPunti rows. That exception reaches the caller wrapped
            ' by surroundEX, not as 0.
            Dim IDContatto As Integer = Classi.Anagrafica.Get(RagioneSociale, PartitaIVA, "Cliente", "", 0).ID
            ' Nothing is accepted as COM_Results because Get_ContattiPunti assigns it a new
            ' Collection at once. TipoContatto is only logged and is not passed to either call.
            If Classi.Anagrafica.Exists(IDContatto) Then toReturn = Me.Get_ContattiPunti(Nothing, IDContatto).First.Punti

            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("toReturn", toReturn)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Counts every promotion row, active or not, and returns the count as an Integer through
    ''' implicit conversion.
    ''' </summary>
    Public Function Get_CountOfPromozioni() As Integer
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Integer = Nothing
        Try
            ' Get_SingleData's result is converted implicitly to Integer.
            toReturn = Database.Wrapper.Get_SingleData("SELECT Count (IDPromozione) AS Tot FROM [FidelityPromozioni]")
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    Public Function Get_CountOfPromozioniAttive() As Integer
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Integer = Nothing
        Try
            ' Counts every promotion flagged Attiva, whatever its dates.
            toReturn = Database.Wrapper.Get_SingleData("SELECT Count (IDPromozione) AS Tot FROM [FidelityPromozioni] WHERE FidelityPromozioni.Attiva = " & Formatter.Convert.Boolean(True))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' The shorter overload. Its own new list is replaced by the one the two-argument overload
    ''' builds.
    ''' </summary>
    Public Function Get_Formule(ByVal IDPromozione As Integer) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula)
        Try
            ' Passing Nothing means no collection is filled.
            toReturn = Get_Formule(IDPromozione, Nothing)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Lists the formulas of one promotion in IDPuntiFormule order, each loaded in full. An
    ''' IDPromozione without formulas gives an empty list.
    ''' </summary>
    Public Function Get_Formule(ByVal IDPromozione As Integer, ByRef COM_Results As Collection) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula)
        Try
            ' One query fetches the IDs, then Get_Formula runs once per ID, and each call also
            ' loads the promotion.
            For Each id As Integer In Me.Database.Wrapper.Get_RowsID("SELECT IDPuntiFormule FROM FidelityPromozioniFormule WHERE IDPromozione = " & IDPromozione & " Order by IDPuntiFormule")
                ' Get_Formula returns an empty object for an ID whose row has gone since the ID
                ' query, and that object is still added.
                Dim Formula As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula = Me.Get_Formula(id)
                toReturn.Add(Formula)
                ' COM_Results is only appended to, never cleared, unlike in Get_ContattiPunti.
                If COM_Results IsNot Nothing Then COM_Results.Add(Formula)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Lists the prizes of one promotion in IDPremio order. As in Get_Formule, COM_Results is
    ''' appended to only when it is not Nothing.
    ''' </summary>
    Public Function Get_Premi(ByVal IDPromozione As Integer, ByRef COM_Results As Collection) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Premio)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Premio)
        Try
            ' A promotion with no prizes gives an empty list and leaves COM_Results as it was
            ' passed.
            For Each id As Integer In Me.Database.Wrapper.Get_RowsID("SELECT IDPremio FROM FidelityPremi WHERE IDPromozione = " & IDPromozione & " Order by IDPremio")
                Dim Premio As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Premio = Me.Get_Premio(id)
                toReturn.Add(Premio)
                If COM_Results IsNot Nothing Then COM_Results.Add(Premio)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    Public Function Get_Premi(ByVal IDPromozione As Integer) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Premio)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Premio)
        Try
            toReturn = Get_Premi(IDPromozione, Nothing)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Lists all deliveries of every customer and promotion, with no filter. Each item costs the
    ''' nested contact, prize and promotion loads of Get_PremioConsegnato.
    ''' </summary>
    Public Function Get_PremiConsegnati(ByRef COM_Results As Collection) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PremioConsegnato)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PremioConsegnato)
        Try
            ' The newest delivery comes first.
            For Each id As Integer In Me.Database.Wrapper.Get_RowsID("SELECT IDPremioConsegnato FROM FidelityPremiConsegnati Order by Consegna desc")
                ' Deliveries with the same Consegna keep whatever relative order the database
                ' returns, since only Consegna is sorted.
                Dim PremioConsegnato As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PremioConsegnato = Me.Get_PremioConsegnato(id)
                toReturn.Add(PremioConsegnato)
                If COM_Results IsNot Nothing Then COM_Results.Add(PremioConsegnato)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    Public Function Get_PremiConsegnati() As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PremioConsegnato)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PremioConsegnato)
        Try
            toReturn = Get_PremiConsegnati(Nothing)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Returns the active promotion whose period, both ends included, covers DataRicerca. When
    ''' several cover it, the query orders them by IDPromozione. The method never returns
    ''' Nothing.
    ''' </summary>
    Public Function Get_PromozioneAttiva(ByVal DataRicerca As Date) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione
        ' Finds at most one promotion. The answer depends on Attiva and on DataInizio and
        ' DataFine, and not on formulas or prizes.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione
        ' Nullable, so a Nothing from Get_SingleData leaves it without a value instead of turning
        ' it into 0.
        Dim id As Integer? = Nothing
        Try
            ' The date test comes before any query. A date that Formatter.Is.Date refuses returns
            ' the empty Promozione without touching the database.
            If Formatter.Is.Date(DataRicerca) Then
                Dim sqlQuery As String = "SELECT IDPromozione FROM FidelityPromozioni WHERE FidelityPromozioni.Attiva = " & Formatter.Convert.Boolean(True) & " AND DateDiff(" & Formatter.Constants.Day & ",[datainizio]," & Formatter.Convert.Date(DataRicerca) & ")>=0 AND DateDiff(" & Formatter.Constants.Day & "," & Formatter.Convert.Date(DataRicerca) & ",[datafine])>=0"
                sqlQuery &= " ORDER BY IDPromozione"

                ' The query goes through Sql.PerDialetto, like the other DateDiff queries. Only
                ' the single value from Get_SingleData is used, so the other covering promotions
                ' are not read.
                id = Me.Database.Wrapper.Get_SingleData(Sql.PerDialetto(sqlQuery, Database.SqlSyntax))
                ' When id has no value, or Formatter.Is.Date refuses the date, the empty
                ' Promozione built above is returned.
                If id.HasValue Then toReturn = Me.Get_Promozione(id)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Lists every promotion in IDPromozione order, active or not, each loaded through
    ''' Get_Promozione.
    ''' </summary>
    Public Function Get_Promozioni(ByRef COM_Results As Collection) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione)
        Try
            For Each id As Integer In Me.Database.Wrapper.Get_RowsID("SELECT IDPromozione FROM FidelityPromozioni Order by IDPromozione")
                Dim Promozione As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione = Me.Get_Promozione(id)
                toReturn.Add(Promozione)
                If COM_Results IsNot Nothing Then COM_Results.Add(Promozione)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    Public Function Get_Promozioni() As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione)
        Try
            toReturn = Get_Promozioni(Nothing)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Lists every movement of every contact. For one customer's total, Get_ContattiPunti sums the
    ''' rows instead of listing them.
    ''' </summary>
    Public Function Get_Punti(ByRef COM_Results As Collection) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Punto)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Punto)
        Try
            ' The newest points row comes first, ordered by Data.
            For Each id As Integer In Me.Database.Wrapper.Get_RowsID("SELECT IDPunto FROM FidelityPunti Order by Data desc")
                ' Each row is loaded again through Get_Punto, which also resolves its contact and
                ' user, so the number of queries grows with the number of rows.
                Dim Punti As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Punto = Me.Get_Punto(id)
                toReturn.Add(Punti)
                If COM_Results IsNot Nothing Then COM_Results.Add(Punti)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    Public Function Get_Punti() As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Punto)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Punto)
        Try
            toReturn = Get_Punti(Nothing)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Points for one purchase under promotion IDPromozione. Formula points are the
    ''' PuntiPerUnita of the formula whose [Da]..[A] range holds Importo, times Importo. Extra
    ''' points are the Punti of the row for the given article, variant or service, also times
    ''' Importo. The result is 0 when the promotion does not exist, and Nothing for Importo
    ''' means 0.
    ''' </summary>
    Public Function Get_PuntiCalcolati(ByVal IDPromozione As Integer, Optional ByVal Importo As Double = Nothing, Optional ByVal DataCalcolo As Date = Nothing, Optional ByVal SoloPromozioniAttive As Boolean = True, Optional ByVal IncludiPuntiPromozioni As Boolean = True, Optional ByVal IncludiPuntiExtra As Boolean = True, Optional ByVal CodiceArticoloMagazzino As String = "", Optional ByVal CodiceSerialeIdentità As String = "", Optional ByVal CodiceServizio As String = "") As Integer
        ' The two parts, formula points and extra points, are worked out independently and added.
        ' The flags and codes choose which parts run, and each part can stay 0 by itself.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Integer = Nothing
        Try
            ' Only the promotion's existence is checked first. Attiva and the dates are checked,
            ' if at all, only inside the formula query below.
            If Me.Exists_Promozione(IDPromozione) Then

                Dim PuntiPromozione As Integer = Nothing
                If IncludiPuntiPromozioni Then
                    ' An Importo of 0 or less skips the formula query and leaves PuntiPromozione
                    ' at 0. The extra-points part has no such guard, so 5 extra points on an
                    ' Importo of -2 give -10.
                    If Importo > 0 Then
                        Dim sqlQuery As String = String.Empty
                        ' Both bounds are inclusive and are compared against the unrounded
                        ' Importo. With formulas 0..100 and 101..200, an Importo of 100
                        ' matches the first. An Importo of 100.5 matches neither and earns no
                        ' formula points.
                        sqlQuery = "SELECT FidelityPromozioniFormule.PuntiPerUnita FROM FidelityPromozioni, FidelityPromozioniFormule WHERE FidelityPromozioni.IDPromozione=[FidelityPromozioniFormule].[IDPromozione] AND FidelityPromozioni.IDPromozione = " & IDPromozione & " AND " & Formatter.Convert.Number(Importo) & " >= [Da] AND " & Formatter.Convert.Number(Importo) & " <= [A]"
                        ' The period filter is added only when Formatter.Is.Date accepts
                        ' DataCalcolo. Otherwise the promotion's DataInizio and DataFine are
                        ' not compared at all.
                        If Formatter.Is.Date(DataCalcolo) Then
                            sqlQuery &= " AND DateDiff(" & Formatter.Constants.Day & ",[datainizio]," & Formatter.Convert.Date(DataCalcolo) & ")>=0 AND DateDiff(" & Formatter.Constants.Day & "," & Formatter.Convert.Date(DataCalcolo) & ",[datafine])>=0"
                        End If
                        ' With SoloPromozioniAttive False, an inactive promotion still yields
                        ' formula points.
                        If SoloPromozioniAttive Then
                            sqlQuery &= " AND FidelityPromozioni.Attiva = " & Formatter.Convert.Boolean(True)
                        End If
                        ' The WHERE clause fixes one IDPromozione, so in effect the rows are
                        ' ordered by IDPuntiFormule. With overlapping formulas 0..100 (ID 3) and
                        ' 50..150 (ID 7), an Importo of 80 takes ID 3.
                        sqlQuery &= " ORDER BY FidelityPromozioni.IDPromozione , FidelityPromozioniFormule.IDPuntiFormule"

                        Dim myDataRows As System.Data.DataRowCollection = Me.Database.Wrapper.Get_DataRows(Sql.PerDialetto(sqlQuery, Database.SqlSyntax))
                        ' With several matching formula rows the first one (least recent
                        ' promotion) counts. With no matching row, PuntiPromozione stays 0.
                        If myDataRows.Count > 0 Then
                            If myDataRows.Count > 1 Then
                                ' The Message does not stop the calculation. It is raised once,
                                ' before the first row is used.
                                RaiseEvent Message("Ambiguità nella scelta dei punti promozione: sarà scelta la promozione meno recente")
                            End If
                                Dim row As System.Data.DataRow = myDataRows.Item(0)
                                ' PuntiPerUnita times Importo is a Double, and assigning it to
                                ' the Integer rounds half to even. At 2 points per unit, 12.25
                                ' gives 24.5 and stores 24, while 12.75 gives 25.5 and stores
                                ' 26. A product beyond the Integer range throws
                                ' OverflowException, which surroundEX wraps.
                                If Formatter.Contains.Data(row("PuntiPerUnita")) Then PuntiPromozione = System.Convert.ToInt32(row("PuntiPerUnita")) * Importo
                        End If
                    End If
                End If

                ' The extra part does not depend on the formula part: IncludiPuntiPromozioni False
                ' and an Importo of 0 or less do not skip it.
                Dim PuntiArticoloServizioVariante As Integer = Nothing
                If IncludiPuntiExtra Then
                    ' OrElse stops at the first code that exists. When none of the three exists,
                    ' no query runs and the extra part stays 0.
                    If Classi.Magazzino.Exists(CodiceArticoloMagazzino) OrElse Classi.Identita.Exists(CodiceSerialeIdentità) OrElse Classi.Servizi.Exists(CodiceServizio) Then
                        Dim sqlQuery As String = String.Empty
                        ' This query has no date or Attiva filter, so SoloPromozioniAttive and
                        ' DataCalcolo do not limit extra points.
                        sqlQuery = "SELECT FidelityPromozioniPuntiExtra.Punti FROM FidelityPromozioni ,FidelityPromozioniPuntiExtra WHERE FidelityPromozioni.IDPromozione = FidelityPromozioniPuntiExtra.IDPromozione AND FidelityPromozioni.IDPromozione = " & IDPromozione
                        ' The codes are tried in this order, and only the first existing one
                        ' filters the query. An existing article code wins over variant and
                        ' service codes passed in the same call.
                        If Classi.Magazzino.Exists(CodiceArticoloMagazzino) Then
                            ' The article's ID comes from Magazzino.Get by code and is matched
                            ' against the IDCodiceMagazzino written by Set_PuntiExtra.
                            sqlQuery &= " AND IDCodiceMagazzino = " & Classi.Magazzino.Get(CodiceArticoloMagazzino, "", "", "").ID
                        ElseIf Classi.Identita.Exists(CodiceSerialeIdentità) Then
                            sqlQuery &= " AND IDidentità = " & Classi.Identita.Get("", CodiceSerialeIdentità, "", "", "").ID
                        ElseIf Classi.Servizi.Exists(CodiceServizio) Then
                            sqlQuery &= " AND IDServizio = " & Classi.Servizi.Get(CodiceServizio).ID
                        Else
                            sqlQuery &= " AND IDServizio = -1" 'In questo modo sono sicuro che non funzioni
                        End If
                        ' As with the formula query, the fixed IDPromozione makes the effective
                        ' order IDPuntiExtra, so the matching row with the lowest ID counts.
                        sqlQuery &= " ORDER BY FidelityPromozioni.IDPromozione, FidelityPromozioniPuntiExtra.IDPuntiExtra"

                        ' The query runs as built, without Sql.PerDialetto, since it uses no
                        ' DateDiff.
                        Dim myDataRows As System.Data.DataRowCollection = Me.Database.Wrapper.Get_DataRows(sqlQuery)
                        ' As with formula points, the first matching row counts.
                        If myDataRows.Count > 0 Then
                            If myDataRows.Count > 1 Then
                                RaiseEvent Message("Ambiguità nella scelta dei punti promozione: sarà scelta la promozione meno recente")
                            End If
                                Dim row As System.Data.DataRow = myDataRows.Item(0)
                                ' Extra points are also multiplied by Importo and rounded like
                                ' formula points. 5 extra points on an Importo of 3 give 15,
                                ' and with the default Importo of 0 they give 0.
                                If Formatter.Contains.Data(row("Punti")) Then PuntiArticoloServizioVariante = System.Convert.ToInt32(row("Punti")) * Importo
                        End If
                    End If
                End If

                ' Each part stays 0 when its Includi flag is False, so the result is the
                ' formula part, the extra part, or their sum.
                toReturn = PuntiPromozione + PuntiArticoloServizioVariante

            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Lists the extra-points rows of one promotion in IDPuntiExtra order, each loaded in full
    ''' through Get_PuntoExtra.
    ''' </summary>
    Public Function Get_PuntiExtra(ByVal IDPromozione As Integer, ByRef COM_Results As Collection) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.ExtraPunto)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.ExtraPunto)
        Try
            For Each id As Integer In Me.Database.Wrapper.Get_RowsID("SELECT IDPuntiExtra FROM FidelityPromozioniPuntiExtra WHERE IDPromozione = " & IDPromozione & " Order by IDPuntiExtra")
                Dim PuntoExtra As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.ExtraPunto = Me.Get_PuntoExtra(id)
                toReturn.Add(PuntoExtra)
                If COM_Results IsNot Nothing Then COM_Results.Add(PuntoExtra)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    Public Function Get_PuntiExtra(ByVal IDPromozione As Integer) As List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.ExtraPunto)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.ExtraPunto)
        Try
            toReturn = Me.Get_PuntiExtra(IDPromozione, Nothing)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Loads one extra-points row, resolving each reference column into its full object from
    ''' Magazzino, Identita or Servizi.
    ''' </summary>
    Public Function Get_PuntoExtra(ByVal id As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.ExtraPunto
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.ExtraPunto
        Try
            Dim row As System.Data.DataRow = Me.Database.Wrapper.Get_DataRow("SELECT * FROM FidelityPromozioniPuntiExtra WHERE IDPuntiExtra = " & id)
            If Not row Is Nothing Then
                If Formatter.Contains.Data(row("IDPuntiExtra")) Then toReturn.ID = System.Convert.ToInt32(row("IDPuntiExtra"))
                If Formatter.Contains.Data(row("IDPromozione")) Then toReturn.Promozione = Me.Get_Promozione(System.Convert.ToInt32(row("IDPromozione")))
                ' Set_PuntiExtra writes only the references whose IDs are above 0. The others stay
                ' null in the row, and their properties here keep their defaults.
                If Formatter.Contains.Data(row("IDCodiceMagazzino")) Then toReturn.ArticoloMagazzino = Classi.Magazzino.Get(System.Convert.ToInt32(row("IDCodiceMagazzino")))
                If Formatter.Contains.Data(row("IDidentità")) Then toReturn.IdentitaVariante = Classi.Identita.Get(System.Convert.ToInt32(row("IDidentità")))
                If Formatter.Contains.Data(row("IDServizio")) Then toReturn.Servizio = Classi.Servizi.Get(System.Convert.ToInt32(row("IDServizio")))
                If Formatter.Contains.Data(row("Punti")) Then toReturn.Punti = System.Convert.ToInt32(row("Punti"))
                If Formatter.Contains.Data(row("data_creazione")) Then toReturn.DataCreazione = System.Convert.ToDateTime(row("data_creazione"))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

#End Region

#Region "Metodi Set"

    ''' <summary>
    ''' Inserts or updates one formula. No range or overlap check happens here; that check is
    ''' Exists_SovrapposizioneIntervalliFormule.
    ''' </summary>
    Public Function Set_Formula(ByVal Formula As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PromozioniFormula) As Boolean
        ' Validates only the current user and then builds one INSERT or UPDATE statement. It
        ' returns Execute's result, or False when there is no current user.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("Formula.ID", Formula.ID)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("Formula.PuntiPerUnita", Formula.PuntiPerUnita)

            ' Only the user is checked. The formula's promotion is not checked for existence, and
            ' Da and A are not compared.
            If Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) = False Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            Dim strSQL As String = String.Empty
            ' INSERT when Formula.ID has no row. The key the database assigns is not copied back
            ' into Formula.
            If Me.Exists_Formula(Formula.ID) = False Then

                strSQL = "INSERT INTO [FidelityPromozioniFormule] "
                strSQL &= "("
                strSQL &= "IDPromozione,"
                strSQL &= "Da,"
                strSQL &= "A,"
                strSQL &= "PuntiPerUnita,"
                strSQL &= "data_creazione"
                strSQL &= ")"
                strSQL &= " VALUES "
                strSQL &= "("
                ' Formula.Promozione must not be Nothing.
                strSQL &= Formula.Promozione.ID & ","
                ' Da and A go through Formatter.Convert.Number, while PuntiPerUnita is
                ' concatenated as an Integer.
                strSQL &= Formatter.Convert.Number(Formula.Da) & ","
                strSQL &= Formatter.Convert.Number(Formula.A) & ","
                strSQL &= Formula.PuntiPerUnita & ","
                ' data_creazione is set only on insert, as in the other Set methods of this class.
                strSQL &= Formatter.Constants.Date
                strSQL &= ")"
            Else

                strSQL = "UPDATE [FidelityPromozioniFormule] SET "
                strSQL &= "IDPromozione = " & Formula.Promozione.ID & ","
                strSQL &= "[Da] = " & Formatter.Convert.Number(Formula.Da) & ","
                strSQL &= "[A] = " & Formatter.Convert.Number(Formula.A) & ","
                strSQL &= "PuntiPerUnita = " & Formula.PuntiPerUnita
                strSQL &= " WHERE IDPuntiFormule = " & Formula.ID

            End If
            toReturn = Me.Database.Wrapper.Execute(strSQL)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Validates only the current user, then inserts or updates the prize using Exists_Premio's ID
    ''' path.
    ''' </summary>
    Public Function Set_Premio(ByVal Premio As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Premio) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            If SmartInspect.LogEnabled Then
                SmartInspect.Logger.LogInt("Premio.ID", Premio.ID)
                SmartInspect.Logger.LogString("Premio.Nome", Premio.Nome)
            End If
            ' A missing current user is the only refusal here. Nome and PuntiRichiesti are stored
            ' as given, with no duplicate or range check.
            If Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) = False Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            Dim strSQL As String = String.Empty
            ' ID is passed by name so that Nome and IDPromozione keep their defaults. For an
            ' ID of 0, Exists_Premio takes its name path.
            If Me.Exists_Premio(ID:=Premio.ID) = False Then

                strSQL = "INSERT INTO [FidelityPremi] "
                strSQL &= "("
                strSQL &= "Nome,"
                strSQL &= "Descrizione,"
                strSQL &= "IDPromozione,"
                strSQL &= "PuntiRichiesti,"
                strSQL &= "[Note],"
                strSQL &= "data_creazione"
                strSQL &= ")"
                strSQL &= " VALUES "
                strSQL &= "("
                strSQL &= Formatter.Convert.String(Premio.Nome) & ","
                strSQL &= Formatter.Convert.String(Premio.Descrizione) & ","
                ' Premio.Promozione must not be Nothing; its ID is written as IDPromozione.
                strSQL &= Premio.Promozione.ID & ","
                ' Nothing here stops a PuntiRichiesti of 0. DeletePremioConsegnato would later try
                ' to refund 0, and Set_Punti would refuse that amount.
                strSQL &= Premio.PuntiRichiesti & ","
                strSQL &= Formatter.Convert.String(Premio.Note) & ","
                strSQL &= Formatter.Constants.Date
                strSQL &= ")"
            Else

                ' The UPDATE rewrites every column except data_creazione, IDPromozione included,
                ' so a prize can be moved to another promotion.
                strSQL = "UPDATE [FidelityPremi] SET "
                strSQL &= "Nome = " & Formatter.Convert.String(Premio.Nome) & ","
                strSQL &= "Descrizione = " & Formatter.Convert.String(Premio.Descrizione) & ","
                strSQL &= "IDPromozione = " & Premio.Promozione.ID & ","
                strSQL &= "PuntiRichiesti = " & Premio.PuntiRichiesti & ","
                strSQL &= "[Note] = " & Formatter.Convert.String(Premio.Note)
                strSQL &= " WHERE IDPremio = " & Premio.ID

            End If
            toReturn = Me.Database.Wrapper.Execute(strSQL)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Passes True as creaAnagraficaAutomaticamente.
    ''' </summary>
    Public Function Set_PremioConsegnato(ByVal PremioConsegnato As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PremioConsegnato) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            toReturn = Set_PremioConsegnato(PremioConsegnato, True)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function
    ''' <summary>
    ''' Saves a delivered prize. It returns False, without raising Message from this class, when
    ''' the prize does not exist or the contact check fails. Only FidelityPremiConsegnati is
    ''' written: no points row is added or deducted here.
    ''' </summary>
    Public Function Set_PremioConsegnato(ByVal PremioConsegnato As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.PremioConsegnato, ByVal creaAnagraficaAutomaticamente As Boolean) As Boolean
        ' The order is prize, then contact, then user, and only after all three checks does a
        ' statement run. A prize delivered here changes no balance by itself.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            ' Premio.Promozione must not be Nothing, even though Exists_Premio, given a
            ' non-zero ID, checks the ID alone.
            If Me.Exists_Premio("", PremioConsegnato.Premio.Promozione.ID, PremioConsegnato.Premio.ID) Then
                If Classi.Anagrafica.ControllaAnagrafica(creaAnagraficaAutomaticamente, True, PremioConsegnato.Contatto.RagioneSociale, "Cliente", PremioConsegnato.Contatto.PartitaIVA, "", -1, "", "", "", "") Then

                    If SmartInspect.LogEnabled Then
                        SmartInspect.Logger.LogInt("PremioConsegnato.ID", PremioConsegnato.ID)
                        SmartInspect.Logger.LogString("PremioConsegnato.Premio.Nome", PremioConsegnato.Premio.Nome)
                    End If

                    ' The user check runs only after the prize and contact checks have passed.
                    If Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) = False Then
                        If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                        RaiseEvent Message("Nessun utente definito")
                        Return False
                    End If

                    Dim strSQL As String = String.Empty
                    ' Exists_PremioConsegnato on the object's own ID decides between INSERT and
                    ' UPDATE.
                    If Me.Exists_PremioConsegnato(PremioConsegnato.ID) = False Then

                        strSQL = "INSERT INTO FidelityPremiConsegnati "
                        strSQL &= "("
                        strSQL &= "IDContatto,"
                        strSQL &= "IDPremio,"
                        strSQL &= "[Note],"
                        strSQL &= "Consegna,"
                        strSQL &= "data_creazione"
                        strSQL &= ")"
                        strSQL &= " VALUES "
                        strSQL &= "("
                        ' Contatto.ID is written directly. ControllaAnagrafica above was given
                        ' RagioneSociale and PartitaIVA, not this ID.
                        strSQL &= PremioConsegnato.Contatto.ID & ","
                        strSQL &= PremioConsegnato.Premio.ID & ","
                        strSQL &= Formatter.Convert.String(PremioConsegnato.Note) & ","
                        ' Consegna is the date that Get_PremiConsegnati orders by, newest first.
                        strSQL &= Formatter.Convert.Date(PremioConsegnato.Consegna) & ","
                        strSQL &= Formatter.Constants.Date
                        strSQL &= ")"
                    Else

                        strSQL = "UPDATE [FidelityPremiConsegnati] SET "
                        strSQL &= "IDContatto = " & PremioConsegnato.Contatto.ID & ","
                        strSQL &= "IDPremio = " & PremioConsegnato.Premio.ID & ","
                        ' data_creazione is kept on update.
                        strSQL &= "Consegna = " & Formatter.Convert.Date(PremioConsegnato.Consegna) & ","
                        strSQL &= "[Note] = " & Formatter.Convert.String(PremioConsegnato.Note)
                        strSQL &= " WHERE IDPremioConsegnato = " & PremioConsegnato.ID

                    End If
                    ' toReturn is set only here, so every refusal above leaves it False.
                    toReturn = Me.Database.Wrapper.Execute(strSQL)
                End If
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Inserts or updates a promotion after checking the current user. Dates and Attiva are
    ''' stored as given: period and overlap checks live in
    ''' Exists_SovrapposizioneIntervalliPromozione.
    ''' </summary>
    Public Function Set_Promozione(ByVal Promozione As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.Promozione) As Boolean
        ' Validates only the current user and then inserts or updates. IDUser comes from
        ' check_UtenteCorrente applied to the promotion's UtenteAssociato.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            If Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) = False Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            ' ID and name are logged only after the user check has passed.
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("Promozione.ID", Promozione.ID)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogString("Promozione.Nome", Promozione.Nome)

            Dim strSQL As String = String.Empty
            ' The choice between INSERT and UPDATE is by ID only. The name is not looked up
            ' here.
            If Me.Exists_Promozione(Promozione.ID) = False Then

                strSQL = "INSERT INTO FidelityPromozioni "
                strSQL &= "("
                strSQL &= "Nome,"
                strSQL &= "Descrizione,"
                strSQL &= "DataInizio,"
                strSQL &= "DataFine,"
                strSQL &= "Attiva,"
                strSQL &= "[Note],"
                strSQL &= "data_creazione,"
                strSQL &= "IDUser"
                strSQL &= ")"
                strSQL &= " VALUES "
                strSQL &= "("
                strSQL &= Formatter.Convert.String(Promozione.Nome) & ","
                strSQL &= Formatter.Convert.String(Promozione.Descrizione) & ","
                ' The two dates are stored without being compared, so a start after the end is
                ' accepted here.
                strSQL &= Formatter.Convert.Date(Promozione.DataInizio) & ","
                strSQL &= Formatter.Convert.Date(Promozione.DataFine) & ","
                strSQL &= Formatter.Convert.Boolean(Promozione.Attiva) & ","
                strSQL &= Formatter.Convert.String(Promozione.Note) & ","
                strSQL &= Formatter.Constants.Date & ","
                ' IDUser is the ID of what check_UtenteCorrente returns for the promotion's
                ' UtenteAssociato, which must not be Nothing.
                strSQL &= Classi.Sicurezza.check_UtenteCorrente(Promozione.UtenteAssociato.ID).ID
                strSQL &= ")"
            Else

                strSQL = "UPDATE [FidelityPromozioni] SET "
                strSQL &= "[Nome] = " & Formatter.Convert.String(Promozione.Nome) & ","
                strSQL &= "[Descrizione] = " & Formatter.Convert.String(Promozione.Descrizione) & ","
                strSQL &= "DataInizio = " & Formatter.Convert.Date(Promozione.DataInizio) & ","
                strSQL &= "DataFine = " & Formatter.Convert.Date(Promozione.DataFine) & ","
                strSQL &= "Attiva = " & Formatter.Convert.Boolean(Promozione.Attiva) & ","
                strSQL &= "[Note] = " & Formatter.Convert.String(Promozione.Note) & ","
                ' On update, IDUser is worked out as on insert, replacing the stored user.
                strSQL &= "IDUser = " & Classi.Sicurezza.check_UtenteCorrente(Promozione.UtenteAssociato.ID).ID
                strSQL &= " WHERE IDPromozione = " & Promozione.ID
            End If
            toReturn = Me.Database.Wrapper.Execute(strSQL)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Inserts or updates an extra-points row for an article, a variant or a service of one
    ''' promotion.
    ''' </summary>
    Public Function Set_PuntiExtra(ByVal PuntiExtra As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Fidelity.ExtraPunto) As Boolean
        ' Builds a column list and a value list whose optional parts follow the same three ID
        ' tests, then runs one statement.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Boolean = False
        Try
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("PuntiExtra.ID", PuntiExtra.ID)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("PuntiExtra.Punti", PuntiExtra.Punti)

            Dim strSQL As String = String.Empty
            ' No current-user check runs here, and no IDUser column is written, unlike the other
            ' Set methods.
            If Me.Exists_PuntiExtra(PuntiExtra.ID) = False Then

                strSQL = "INSERT INTO [FidelityPromozioniPuntiExtra] "
                strSQL &= "("
                strSQL &= "IDPromozione,"
                ' The three optional column names here must stay in step with the three values
                ' below. A column is included only when its ID is above 0, so a row may
                ' reference one, several or none. ArticoloMagazzino, IdentitaVariante and
                ' Servizio must all be non-Nothing.
                If PuntiExtra.ArticoloMagazzino.ID > 0 Then strSQL &= "IDCodiceMagazzino,"
                If PuntiExtra.IdentitaVariante.ID > 0 Then strSQL &= "IDidentità,"
                If PuntiExtra.Servizio.ID > 0 Then strSQL &= "IDServizio,"
                ' Punti is stored as given. Get_PuntiCalcolati later multiplies it by Importo.
                strSQL &= "Punti,"
                strSQL &= "data_creazione"
                strSQL &= ")"
                strSQL &= " VALUES "
                strSQL &= "("
                ' Promozione must not be Nothing; its ID is always the first value.
                strSQL &= PuntiExtra.Promozione.ID & ","
                ' With an article ID of 12 and the other two IDs at 0, the columns are
                ' IDPromozione, IDCodiceMagazzino, Punti and data_creazione, and the values are
                ' the promotion ID, 12, Punti and the date.
                If PuntiExtra.ArticoloMagazzino.ID > 0 Then strSQL &= PuntiExtra.ArticoloMagazzino.ID & ","
                If PuntiExtra.IdentitaVariante.ID > 0 Then strSQL &= PuntiExtra.IdentitaVariante.ID & ","
                If PuntiExtra.Servizio.ID > 0 Then strSQL &= PuntiExtra.Servizio.ID & ","
                strSQL &= PuntiExtra.Punti & ","
                strSQL &= Formatter.Constants.Date
                strSQL &= ")"
            Else

                ' The UPDATE always rewrites IDPromozione and Punti, whatever the three references
                ' hold.
                strSQL = "UPDATE [FidelityPromozioniPuntiExtra] SET "
                strSQL &= "IDPromozione = " & PuntiExtra.Promozione.ID & ","
                ' On update, a column is written only for an ID above 0. Setting a reference's
                ' ID to 0 therefore leaves the stored value in place.
                If PuntiExtra.ArticoloMagazzino.ID > 0 Then strSQL &= "IDCodiceMagazzino = " & PuntiExtra.ArticoloMagazzino.ID & ","
                If PuntiExtra.IdentitaVariante.ID > 0 Then strSQL &= "IDidentità = " & PuntiExtra.IdentitaVariante.ID & ","
                If PuntiExtra.Servizio.ID > 0 Then strSQL &= "IDServizio = " & PuntiExtra.Servizio.ID & ","
                strSQL &= "Punti = " & PuntiExtra.Punti
                strSQL &= " WHERE IDPuntiExtra = " & PuntiExtra.ID

            End If
            toReturn = Me.Database.Wrapper.Execute(strSQL)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.SDK.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return toReturn
    End Function

#End Region

End Class
