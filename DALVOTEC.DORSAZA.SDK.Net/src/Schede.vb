' Implements the data access for scheda records and the two tables that hang off them, Acconti and
' [Elenco Articoli in schede], by building SQL strings and running them through Database.Wrapper.
' Public lookups by NumeroScheda first resolve the number to an IDScheda through Exists and [Get],
' then query by that ID, and private DataRow overloads turn each returned row into a Strutture
' object, loading the linked contact and user through Classi.Anagrafica and Classi.Sicurezza.
' Writes go through Set, Set_Acconto and set_ArticoloScheda, which first require that the current
' user exists, stamp data_creazione and IDUser, and signal soft failures through the Message event
' together with a False return. New scheda numbers come from Get_Max and Get_Nuova_Scheda, which
' read the highest SC sequence of the current year, and get_Totali sums a scheda's acconti and
' article prices.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.Business.DataBase.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects

Public Class Schede
    Inherits Base

    ''' <summary>
    ''' Both constructors only pass through to Base; the parameterless one leaves connection setup
    ''' to Base.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub
    ''' <summary>
    ''' Raised with a user-facing Italian text just before a write method returns False for a
    ''' precondition: a missing current user in set_ArticoloScheda, Set_Acconto and Set, or IDBanco
    ''' = 0 in set_ArticoloScheda. Set does not raise it when ControllaAnagrafica rejects the
    ''' contact.
    ''' </summary>
    Event Message(ByVal Message As String)

    ''' <summary>
    ''' True when at least one [Elenco Schede] row has this N_scheda. Set uses the answer to choose
    ''' between INSERT and UPDATE, so a number that already exists is always updated in place rather
    ''' than duplicated.
    ''' </summary>
    Public Function Exists_Codice(ByVal Codice As String) As Boolean
        ' Each data-access method in this class follows the same frame: EnterMethod here, the work
        ' inside Try, any exception rethrown wrapped by surroundEX with "Type.Method", and
        ' LeaveMethod in Finally, all keyed on the method name read from the current stack frame.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim Exists As Boolean = False

        Try
            Exists = Database.Wrapper.Exists("SELECT N_scheda FROM [Elenco Schede] WHERE N_scheda = " & Formatter.Convert.String(Codice))
        Catch ex As Exception
            ' The original exception goes to surroundEX together with the class and method name,
            ' so the caller receives the wrapped exception rather than ex itself.
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            ' Being in Finally, this also runs after an early Return inside Try and when an
            ' exception is rethrown, so Enter and Leave entries stay paired in the log.
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try


        Return Exists
    End Function

    ''' <summary>
    ''' Adds an article from the banco to a scheda at the given real price. Returns False without
    ''' touching the database when no current user exists or IDBanco is 0; otherwise returns
    ''' whatever Database.Wrapper.Execute reports for the INSERT.
    ''' </summary>
    Friend Function set_ArticoloScheda(ByVal IDScheda As Integer, ByVal IDBanco As Integer, ByVal PrezzoReale As Double) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim res As Boolean = False

        Try

            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("IDScheda", IDScheda)
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("IDBanco", IDBanco)

            ' The current user's ID is read from Classi.Sicurezza and checked against the stored
            ' users; the same Get_UtenteCorrente is read again below for IDUser, so the row is
            ' credited to the user checked here.
            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            ' IDBanco 0 is treated as "no article chosen" and rejected before the INSERT, so a row
            ' pointing at banco ID 0 is never written by this method.
            If IDBanco = 0 Then
                RaiseEvent Message("Articolo non aggiunto nella scheda personale!")
                Return False
            End If


            ' The banco ID goes into the column named ID; Get_Articolo later reads that same
            ' column back to load ArticoloBanco. PrezzoReale passes through
            ' Formatter.Convert.Number, and data_creazione comes from Formatter.Constants.Date
            ' rather than a value supplied by the caller.
            res = Database.Wrapper.Execute("INSERT INTO [Elenco Articoli in schede] (IDScheda,ID,PrezzoReale,data_creazione,IDUser) VALUES (" & IDScheda & "," & IDBanco & "," & Formatter.Convert.Number(PrezzoReale) & "," & Formatter.Constants.Date & "," & Classi.Sicurezza.Get_UtenteCorrente.ID & ")")

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return res
    End Function
    ''' <summary>
    ''' Records an acconto for nuovoAcconto.IDScheda. Fails with False and a Message when there is
    ''' no current user; otherwise returns the Execute result of one INSERT into Acconti.
    ''' </summary>
    Public Function Set_Acconto(ByVal nuovoAcconto As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Acconto) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim res As Boolean = False

        Try

            If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("nuovoAcconto.ID", nuovoAcconto.ID)

            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            ' nuovoAcconto.ID is only logged above and is not part of the INSERT. Data_acconto
            ' takes the caller's date, while data_creazione and IDUser are filled by the code, so
            ' both stamps describe who recorded the row and when.
            res = Database.Wrapper.Execute("INSERT INTO Acconti (IDScheda,Data_acconto,[Note],Acconto,data_creazione,IDUser) VALUES (" & nuovoAcconto.IDScheda & "," & Formatter.Convert.Date(nuovoAcconto.Data) & "," & Formatter.Convert.String(nuovoAcconto.Note) & "," & Formatter.Convert.Number(nuovoAcconto.Acconto) & "," & Formatter.Constants.Date & "," & Classi.Sicurezza.Get_UtenteCorrente.ID & ")")

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return res
    End Function

#Region "GET"
    ''' <summary>
    ''' Loads one article row by IDArticoloScheda and hands it to the DataRow overload, so when no
    ''' row comes back the result is an unfilled ArticoloScheda rather than Nothing.
    ''' </summary>
    Function Get_Articolo(ByVal id As Integer) As Strutture.ArticoloScheda
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New Strutture.ArticoloScheda

        Try
            toReturn = Get_Articolo(Database.Wrapper.Get_DataRow("select * from [Elenco Articoli in schede] WHERE IDArticoloScheda = " & id))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' Maps an [Elenco Articoli in schede] row. A Nothing row gives back the freshly created
    ''' ArticoloScheda unchanged.
    ''' </summary>
    Private Function Get_Articolo(ByVal dr As DataRow) As Strutture.ArticoloScheda
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New Strutture.ArticoloScheda

        Try
            If Not (dr Is Nothing) Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("ID", toReturn.ID)

                ' Each column is copied only when Formatter.Contains.Data accepts its value; a
                ' rejected column leaves that field at its default, so a partial row yields a
                ' partly filled object instead of an exception from the conversion.
                If Formatter.Contains.Data(dr("IDArticoloScheda")) Then toReturn.ID = Convert.ToInt32(dr("IDArticoloScheda"))
                If Formatter.Contains.Data(dr("PrezzoReale")) Then toReturn.PrezzoReale = dr("PrezzoReale")
                If Formatter.Contains.Data(dr("IDScheda")) Then toReturn.idScheda = dr("IDScheda")
                ' The ID column holds the banco article's ID, and Classi.Banco.Get is called once
                ' per mapped row, as is Get_Utente for iduser below, so mapping a list costs one
                ' extra lookup per row for each filled column.
                If Formatter.Contains.Data(dr("id")) Then toReturn.ArticoloBanco = Classi.Banco.Get(dr("ID"))
                If Formatter.Contains.Data(dr("iduser")) Then toReturn.UtenteAssociato = Classi.Sicurezza.Get_Utente(dr("iduser"))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function

    ''' <summary>
    ''' Returns every scheda, newest Data_apertura first, by passing empty filters down to the
    ''' three-argument overload.
    ''' </summary>
    Public Function Get_Schede() As List(Of Strutture.Scheda)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of Strutture.Scheda)

        Try
            toReturn = Get_Schede(String.Empty, String.Empty)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' The Nothing passed for COM_Results is a literal, so the Collection that the three-argument
    ''' overload builds is discarded here and only the List comes back.
    ''' </summary>
    Public Function Get_Schede(ByVal NumeroScheda As String, ByVal Stato As String) As List(Of Strutture.Scheda)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of Strutture.Scheda)

        Try
            toReturn = Get_Schede(NumeroScheda, Stato, Nothing)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' Returns schede filtered by number and state, and fills COM_Results with the same mapped
    ''' items in the same order for callers that want a Visual Basic Collection, which is 1-based.
    ''' </summary>
    Public Function Get_Schede(ByVal NumeroScheda As String, ByVal Stato As String, ByRef COM_Results As Collection) As List(Of Strutture.Scheda)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of Strutture.Scheda)

        ' COM_Results is always replaced by a new Collection here, before Try, so a collection
        ' passed in by the caller is not appended to; Get_Acconti and Get_Articoli instead reuse
        ' one that is not Nothing.
        COM_Results = New Collection()

        Try

            ' "WHERE 1=1" lets each optional filter be appended as " AND ..." without tracking
            ' whether it is the first condition. For NumeroScheda empty and Stato "Aperta" the
            ' text becomes "... WHERE 1=1 AND Stato = <Stato as formatted> ORDER BY Data_apertura
            ' desc".
            Dim SQL As String = "SELECT * FROM [Elenco Schede] WHERE 1=1"
            If Formatter.Contains.Text(NumeroScheda) Then
                SQL &= " AND N_scheda = " & Formatter.Convert.String(NumeroScheda)
            End If
            If Formatter.Contains.Text(Stato) Then
                SQL &= " AND Stato = " & Formatter.Convert.String(Stato)
            End If
            SQL &= " ORDER BY Data_apertura desc"


            ' Each row goes through the private [Get](DataRow), which also loads the contact and
            ' the user, so one scheda costs one query plus those lookups.
            For Each dr As DataRow In Database.Wrapper.Get_DataRows(SQL)
                Dim sch As Strutture.Scheda = [Get](dr)
                toReturn.Add(sch)

                COM_Results.Add(sch)
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' Same test as Exists_Codice with a different selected column; [Get](NumeroScheda) relies on
    ''' this one before reading IDScheda.
    ''' </summary>
    Public Function Exists(ByVal NumeroScheda As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

        Dim toReturn As Boolean = False

        Try
            toReturn = Database.Wrapper.Exists("SELECT IDScheda FROM [Elenco Schede] WHERE N_scheda = " & Formatter.Convert.String(NumeroScheda))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' Resolves a scheda number in three round trips: existence check, IDScheda lookup, then the
    ''' full load by ID. When the number is absent it returns an unfilled Scheda instead of Nothing,
    ''' and callers such as Get_Acconti still read its ID.
    ''' </summary>
    Public Function [Get](ByVal NumeroScheda As String) As Strutture.Scheda
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New Strutture.Scheda

        Try
            If Me.Exists(NumeroScheda) Then
                ' If several rows shared this N_scheda, Get_SingleData decides which IDScheda is
                ' used; Set keeps numbers unique by updating an existing number instead of
                ' inserting it again.
                toReturn = Me.Get(Convert.ToInt32(Database.Wrapper.Get_SingleData("SELECT IDScheda FROM [Elenco Schede] WHERE N_scheda = " & Formatter.Convert.String(NumeroScheda))))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' Loads one [Elenco Schede] row by primary key and maps it; a missing row gives an unfilled
    ''' Scheda.
    ''' </summary>
    Function [Get](ByVal id As Integer) As Strutture.Scheda
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New Strutture.Scheda

        Try
            toReturn = [Get](Database.Wrapper.Get_DataRow("select * from [Elenco Schede] WHERE IDScheda = " & id))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' Maps an [Elenco Schede] row, skipping each column that Formatter.Contains.Data rejects, so
    ''' an empty Data_chiusura leaves DataChiusura at its default.
    ''' </summary>
    Private Function [Get](ByVal dr As DataRow) As Strutture.Scheda
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New Strutture.Scheda

        Try
            If Not (dr Is Nothing) Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("ID", toReturn.ID)

                If Formatter.Contains.Data(dr("IDScheda")) Then toReturn.ID = Convert.ToInt32(dr("IDScheda"))
                If Formatter.Contains.Data(dr("N_scheda")) Then toReturn.Numero = Convert.ToString(dr("N_scheda"))
                ' Cliente is a full Anagrafica record fetched by IDContatto, not just the stored
                ' ID; Set reverses this by looking the contact up from its RagioneSociale,
                ' PartitaIVA and TipoContatto.
                If Formatter.Contains.Data(dr("IDContatto")) Then toReturn.Cliente = Classi.Anagrafica.Get(Convert.ToInt32(dr("IDContatto")))
                If Formatter.Contains.Data(dr("Data_apertura")) Then toReturn.DataApertura = Convert.ToDateTime(dr("Data_apertura"))
                If Formatter.Contains.Data(dr("Data_chiusura")) Then toReturn.DataChiusura = Convert.ToDateTime(dr("Data_chiusura"))
                If Formatter.Contains.Data(dr("Stato")) Then toReturn.Stato = Convert.ToString(dr("Stato"))
                If Formatter.Contains.Data(dr("iduser")) Then toReturn.UtenteAssociato = Classi.Sicurezza.Get_Utente(dr("iduser"))
            End If

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
#End Region

#Region "DELETE"
    ''' <summary>
    ''' Removes every row of Acconti regardless of scheda.
    ''' </summary>
    Sub Delete_Acconti()
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Try

            Database.Wrapper.Execute("DELETE FROM [Acconti]", False)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Removes one acconto by IDAcconto; an ID that matches nothing is passed to Execute just the
    ''' same and no rows change.
    ''' </summary>
    Sub Delete_Acconto(ByVal id As Integer)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Try

            Database.Wrapper.Execute("DELETE FROM Acconti WHERE IDAcconto = " & id)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the three tables. The child tables that carry IDScheda are cleared before [Elenco
    ''' Schede], so rows that point at a scheda are gone before the scheda rows themselves.
    ''' </summary>
    Sub Delete_ALL()
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Try

            Database.Wrapper.Execute("DELETE FROM [Acconti]", False)
            Database.Wrapper.Execute("DELETE FROM [Elenco Articoli in schede]", False)
            Database.Wrapper.Execute("DELETE FROM [Elenco Schede]", False)
            Delete_Acconti()
            Delete_Articoli()

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Removes every article row from every scheda.
    ''' </summary>
    Sub Delete_Articoli()
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Try

            Database.Wrapper.Execute("DELETE FROM [Elenco Articoli in schede]")

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Removes a single article row by IDArticoloScheda; the scheda and its other articles stay.
    ''' </summary>
    Sub Delete_ArticoloScheda(ByVal IDArticoloScheda As Integer)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Try
            Database.Wrapper.Execute("DELETE FROM [Elenco Articoli in schede] WHERE IDArticoloScheda = " & IDArticoloScheda)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes only the [Elenco Schede] row; rows in Acconti and [Elenco Articoli in schede]
    ''' carrying the same IDScheda are not touched here.
    ''' </summary>
    Sub Delete(ByVal id As Integer)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Try

            Database.Wrapper.Execute("DELETE FROM [Elenco Schede] WHERE IDScheda = " & id)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Passes a literal Nothing for COM_Results, so only the List is returned to the caller.
    ''' </summary>
    Public Function Get_Acconti(ByVal NumeroScheda As String) As List(Of Acconto)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of Acconto)

        Try

            toReturn = Get_Acconti(NumeroScheda, Nothing)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' Lists the acconti of the scheda with this number, appending each to COM_Results as well.
    ''' </summary>
    Public Function Get_Acconti(ByVal NumeroScheda As String, ByRef COM_Results As Collection) As List(Of Acconto)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of Acconto)

        ' Unlike Get_Schede, an existing collection is kept and appended to, so items from earlier
        ' calls stay in it.
        If COM_Results Is Nothing Then COM_Results = New Collection()

        Try

            ' The scheda number is resolved to IDScheda through [Get], which costs three queries
            ' before this one; for an unknown number the ID of the unfilled Scheda is used.
            For Each dr As DataRow In Database.Wrapper.Get_DataRows("select * from [acconti] WHERE IDScheda = " & [Get](NumeroScheda).ID)
                Dim acc As Acconto = Get_Acconto(dr)
                toReturn.Add(acc)

                COM_Results.Add(acc)
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' Loads one acconto by IDAcconto and maps it; a missing row yields an unfilled Acconto.
    ''' </summary>
    Public Function Get_Acconto(ByVal id As Integer) As Acconto
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New Acconto

        Try
            toReturn = Get_Acconto(Database.Wrapper.Get_DataRow("select * from [acconti] WHERE IDAcconto = " & id))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' Maps a payment row. The amount is read as Decimal.
    ''' </summary>
    Private Function Get_Acconto(ByVal dr As DataRow) As Acconto
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New Acconto

        Try
            If Not (dr Is Nothing) Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("ID", toReturn.ID)

                If Formatter.Contains.Data(dr("IDAcconto")) Then toReturn.ID = Convert.ToInt32(dr("IDAcconto"))
                If Formatter.Contains.Data(dr("IDScheda")) Then toReturn.IDScheda = Convert.ToInt32(dr("IDScheda"))
                If Formatter.Contains.Data(dr("Data_acconto")) Then toReturn.Data = Convert.ToDateTime(dr("Data_acconto"))
                If Formatter.Contains.Data(dr("Acconto")) Then toReturn.Acconto = Convert.ToDecimal(dr("Acconto"))
                If Formatter.Contains.Data(dr("Note")) Then toReturn.Note = Convert.ToString(dr("Note"))
                ' iduser is the user who recorded the row, the same IDUser that Set_Acconto
                ' writes.
                If Formatter.Contains.Data(dr("iduser")) Then toReturn.UtenteAssociato = Classi.Sicurezza.Get_Utente(dr("iduser"))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function

    ''' <summary>
    ''' Passes a literal Nothing for COM_Results, so only the List reaches the caller.
    ''' </summary>
    Public Function Get_Articoli(ByVal NumeroScheda As String) As List(Of Strutture.ArticoloScheda)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of Strutture.ArticoloScheda)

        Try

            toReturn = Get_Articoli(NumeroScheda, Nothing)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function
    ''' <summary>
    ''' Lists the article rows of the scheda with this number, appending each to COM_Results, which
    ''' is created only when Nothing.
    ''' </summary>
    Public Function Get_Articoli(ByVal NumeroScheda As String, ByRef COM_Results As Collection) As List(Of Strutture.ArticoloScheda)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As New List(Of Strutture.ArticoloScheda)

        If COM_Results Is Nothing Then COM_Results = New Collection()

        Try

            ' Each row is mapped through Get_Articolo(DataRow), so ArticoloBanco and
            ' UtenteAssociato are loaded for every article.
            For Each dr As DataRow In Database.Wrapper.Get_DataRows("select * from [Elenco Articoli in schede] WHERE IDScheda = " & [Get](NumeroScheda).ID)
                Dim art As Strutture.ArticoloScheda = Get_Articolo(dr)
                toReturn.Add(art)

                COM_Results.Add(art)
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function

    ''' <summary>
    ''' Returns the highest card sequence number used in the current year, or 0 if that year has no
    ''' SC cards yet. For "SC0042/yyyy" it reads characters 3 to 6 ("0042", so 42) as the sequence
    ''' and the last four characters as the year. Only Access, SQL Server and MySql syntax is built
    ''' here; any other database throws.
    ''' </summary>
    Private Function Get_Max() As Integer
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim toReturn As Integer = 0

        Try
            Dim SQL As String = String.Empty

            ' The provider reported by Database.Wrapper selects the string functions used to cut
            ' N_scheda: Val/Mid for MS_Access, convert/SubString for MS_SQL and CAST/SubString for
            ' MySql. All three keep the same filter and aliases so the loop below reads any of
            ' them alike.
            Select Case Database.Wrapper.Database
                Case SqlSyntax.MS_Access
                    SQL = "SELECT Max(Val(Mid(N_scheda,3,4))) AS Ultimo, Val(Right(N_scheda,4)) AS anno"
                    SQL &= " FROM [Elenco schede]"
                    ' The current year comes from the local clock as four digits, so numbers
                    ' stored with another year never count toward the maximum.
                    SQL &= " WHERE Left(N_scheda,2)='SC' AND Val(Right(N_scheda,4)) = " & DateTime.Now.ToString("yyyy")
                    SQL &= " GROUP BY Val(Right(N_scheda,4))"
                Case SqlSyntax.MS_SQL
                    SQL = "SELECT Max(convert(int ,SubString(N_scheda,3,4))) AS Ultimo, convert(int ,Right(N_scheda,4)) AS anno"
                    SQL &= " FROM [Elenco schede]"
                    SQL &= " WHERE Left(N_scheda,2)='SC' AND convert(int ,Right(N_scheda,4)) = " & DateTime.Now.ToString("yyyy")
                    SQL &= " GROUP BY convert(int ,Right(N_scheda,4))"
                Case SqlSyntax.MySql
                    SQL = "SELECT Max(CAST(SubString(N_scheda,3,4) AS INT)) AS Ultimo, CAST(Right(N_scheda,4) AS INT) AS anno"
                    SQL &= " FROM [Elenco Schede]"
                    SQL &= " WHERE Left(N_scheda,2)='SC' AND CAST(Right(N_scheda,4) AS INT) = " & DateTime.Now.ToString("yyyy")
                    SQL &= " GROUP BY CAST(Right(N_scheda,4) AS INT)"
                ' Any other SqlSyntax value stops here, and the exception is wrapped by surroundEX
                ' like any other failure.
                Case Else
                    Throw New Exception("Database non consentito")
            End Select

            ' The WHERE and GROUP BY restrict the result to the current year, and the loop keeps
            ' the largest Ultimo it sees while re-checking the year in code. With SC0007 and
            ' SC0012 in the current year, Ultimo is 12 and the method returns 12.
            For Each dr As DataRow In Database.Wrapper.Get_DataRows(SQL)
                If Formatter.Contains.Text(dr("Anno")) Then
                    ' Rows whose Ultimo is empty are skipped, so toReturn only ever grows from 0
                    ' and the result is never negative.
                    If Convert.ToInt16(dr("Anno")) = DateTime.Now.ToString("yyyy") AndAlso Formatter.Contains.Text(dr("Ultimo")) AndAlso Convert.ToInt16(dr("Ultimo")) > toReturn Then
                        toReturn = Convert.ToInt16(dr("Ultimo"))
                    End If
                End If
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return toReturn
    End Function

    ''' <summary>
    ''' Proposes the next scheda number as "SC", a four-digit sequence, "/" and the current year.
    ''' Nothing is stored here: the number becomes taken only once Set inserts a scheda with it, so
    ''' repeated calls keep returning the same value until then.
    ''' </summary>
    Public Function Get_Nuova_Scheda() As String
        Dim toReturn As String = String.Empty
        ' Get_Max never returns less than 0, so nextId is at least 1 and the first padding case
        ' covers 1 to 9.
        Dim nextId As Integer = Get_Max() + 1

        ' Zero padding to four digits: 7 becomes "0007", 42 becomes "0042", 512 becomes "0512",
        ' and 1000 to 9999 stay as they are.
        If nextId >= 0 And nextId <= 9 Then toReturn = "000"
        If nextId >= 10 And nextId <= 99 Then toReturn = "00"
        If nextId >= 100 And nextId <= 999 Then toReturn = "0"
        ' From 10000 upward none of these ranges matches, toReturn stays empty and the number is
        ' written with all its digits.
        If nextId >= 1000 And nextId <= 9999 Then toReturn = ""
        ' With Get_Max returning 41, nextId is 42 and the result is "SC0042/" followed by the
        ' current year.
        toReturn = toReturn & nextId & "/" & DateTime.Now.ToString("yyyy")
        toReturn = "SC" & toReturn
        Return toReturn
    End Function

    ''' <summary>
    ''' Computes a scheda's totals through ByRef arguments: the sum of its acconti, the sum of its
    ''' article PrezzoReale and their difference. Each sum comes from one grouped query, with the
    ''' SUM as the first selected column.
    ''' </summary>
    Sub get_Totali(ByVal IDScheda As Integer, ByRef Totale_Acconti As Decimal, ByRef Totale_Reale As Double, ByRef Diff As Decimal)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Try
            ' The INNER JOIN grouped by IDScheda and N_scheda with HAVING on the ID yields at most
            ' one row, for this scheda only.
            Totale_Acconti = Convert.ToDecimal(Database.Wrapper.Get_SingleData("SELECT Sum(Acconti.Acconto) AS Totale_Acconti, [Elenco Schede].IDScheda, [Elenco Schede].N_scheda FROM [Elenco Schede] INNER JOIN Acconti ON [Elenco Schede].IDScheda = Acconti.IDScheda GROUP BY [Elenco Schede].IDScheda, [Elenco Schede].N_scheda HAVING ((([Elenco Schede].IDScheda)=" & IDScheda & "))"))
            ' Same grouped join over the article rows; the sum is converted through Decimal before
            ' being stored in the Double argument.
            Totale_Reale = Convert.ToDecimal(Database.Wrapper.Get_SingleData("SELECT Sum([Elenco Articoli in schede].PrezzoReale) AS Totale_reale, [Elenco Schede].IDScheda, [Elenco Schede].N_scheda FROM [Elenco Schede] INNER JOIN [Elenco Articoli in schede] ON [Elenco Schede].IDScheda = [Elenco Articoli in schede].IDScheda GROUP BY [Elenco Schede].IDScheda, [Elenco Schede].N_scheda HAVING ((([Elenco Schede].IDScheda)=" & IDScheda & "))"))

            ' Diff is article value minus paid acconti: prices totalling 200 with acconti of 100
            ' and 50 give 200 - 150 = 50, so a positive Diff means the acconti do not yet cover
            ' the articles.
            Diff = Totale_Reale - Totale_Acconti
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or updates a scheda keyed on its Numero. Returns False when there is no current user
    ''' or when ControllaAnagrafica rejects the contact, and otherwise the Execute result for the
    ''' single statement built below.
    ''' </summary>
    Public Function [Set](ByVal nuovaScheda As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Scheda, ByVal creaAnagraficaAutomaticamente As Boolean) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Dim res As Boolean = False

        Try

            If Not Classi.Sicurezza.Exists_Utente(Classi.Sicurezza.Get_UtenteCorrente.ID) Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger.LogWarning("Nessun utente definito")
                RaiseEvent Message("Nessun utente definito")
                Return False
            End If

            ' ControllaAnagrafica is given creaAnagraficaAutomaticamente and the contact's
            ' RagioneSociale, TipoContatto and PartitaIVA; only a True answer lets the scheda be
            ' written, and a False one ends the method without raising Message.
            If Classi.Anagrafica.ControllaAnagrafica(creaAnagraficaAutomaticamente, True, nuovaScheda.Cliente.RagioneSociale, nuovaScheda.Cliente.TipoContatto, nuovaScheda.Cliente.PartitaIVA, "", -1, "", "", "", "") Then
                ' The contact ID is read back by the same RagioneSociale, PartitaIVA and
                ' TipoContatto after the check, so IDContatto refers to the Anagrafica record as
                ' stored, not to nuovaScheda.Cliente.ID.
                Dim ID_Contatto As Integer = Classi.Anagrafica.Get(nuovaScheda.Cliente.RagioneSociale, nuovaScheda.Cliente.PartitaIVA, nuovaScheda.Cliente.TipoContatto, "", 0).ID
                ' An empty Stato is written as "Aperta"; this assignment is made on the
                ' nuovaScheda argument before the SQL is built.
                If Not Formatter.Contains.Text(nuovaScheda.Stato) Then nuovaScheda.Stato = "Aperta"

                Dim SQL As String = String.Empty
                ' The existence test is by number, not by nuovaScheda.ID, so saving a scheda whose
                ' number already exists overwrites that row instead of adding a second one.
                If Not (Exists_Codice(nuovaScheda.Numero)) Then
                    SQL = "INSERT INTO [Elenco Schede] (N_scheda,IDContatto,Data_apertura,Data_chiusura,Stato,data_creazione, IDUser ) VALUES (" & _
                    Formatter.Convert.String(nuovaScheda.Numero) & "," & _
                    ID_Contatto & "," & _
                    Formatter.Convert.Date(nuovaScheda.DataApertura) & "," & _
                    Formatter.Convert.Date(nuovaScheda.DataChiusura) & "," & _
                    Formatter.Convert.String(nuovaScheda.Stato) & "," & _
                    Formatter.Constants.Date & "," & _
                    Classi.Sicurezza.Get_UtenteCorrente.ID & ")"
                Else
                    ' The UPDATE rewrites every field except data_creazione, so the creation stamp
                    ' from the first INSERT is kept while IDUser moves to the current user.
                    ' N_scheda is set to the same value it is matched on.
                    SQL = "UPDATE [Elenco Schede] SET N_scheda = " & Formatter.Convert.String(nuovaScheda.Numero) & _
                    ", IDContatto = " & ID_Contatto & _
                    " , Data_apertura = " & Formatter.Convert.Date(nuovaScheda.DataApertura) & _
                    " , Data_chiusura = " & Formatter.Convert.Date(nuovaScheda.DataChiusura) & _
                    " , Stato = " & Formatter.Convert.String(nuovaScheda.Stato) & _
                    ", IDUser = " & Classi.Sicurezza.Get_UtenteCorrente.ID & _
                    " WHERE n_scheda = " & Formatter.Convert.String(nuovaScheda.Numero)
                End If

                ' One statement runs, either the INSERT or the UPDATE, and its Execute result
                ' becomes the method's return value.
                res = Database.Wrapper.Execute(SQL)
            End If


        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DALVOTEC_DORSAZA.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return res
    End Function

End Class
