Imports System.IO
Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports S = DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports Xunit

''' <summary>022 SDK core jobs on the MariaDB of the run script.</summary>
Public Class SdkCoreTests

    ''' <summary>
    ''' Shared, so the string is read once; every test works on the same database and sees rows left
    ''' by other tests and runs.
    ''' </summary>
    Private Shared ReadOnly cs As String = TestDb.ConnectionString()

    <Fact>
    Public Sub Connection_BuildsTheStringsAndReachesTheDatabase()
        ' The Access string is compared whole, so any change to its keys or their order fails
        ' here; the SQL Server ones are checked by substring only.
        Assert.Equal("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\db.mdb;Jet OLEDB:Database Password=ACCESS_PASSWORD_PLACEHOLDER;",
                     Database.ConnectionString.build_Access("C:\db.mdb"))
        Assert.Contains("User ID=sa;Password=pw", Database.ConnectionString.build_SqlServer("srv", "sa", "pw"))
        Assert.Contains("Integrated Security", Database.ConnectionString.build_SqlServer("srv", "", "pw"))
        Dim db As Database = New Anagrafica(cs).Database
        Assert.Equal(DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax.MySql, db.DatabaseType)
        Dim reason As String = String.Empty
        Assert.True(db.Test_Connection(reason))
        Dim wrong As Database = New Anagrafica(cs).Database
        ' An x after Pwd= makes the password wrong; the check on reason afterwards needs
        ' Test_Connection to fill its ByRef argument with the refusal before throwing.
        wrong.Wrapper.ConnectionString = cs.Replace("Pwd=", "Pwd=x")
        Assert.ThrowsAny(Of Exception)(Sub() wrong.Test_Connection(reason))
        Assert.Contains("denied", reason)
    End Sub

    <Fact>
    Public Sub ParameterlessConstructor_ReadsDorsazaConfig()
        Dim file As String = Path.Combine(Path.GetTempPath(), "dorsaza-test.config")
        ConfigurationFile.Write(cs, file)
        Dim before As String = Environment.GetEnvironmentVariable("DORSAZA_CONFIG")
        Environment.SetEnvironmentVariable("DORSAZA_CONFIG", file)
        Try
            Assert.Equal(file, ConfigurationFile.DORSAZAConfigDefaultPath)
            Assert.Equal(cs, New Servizi().Database.Wrapper.ConnectionString)
        Finally
            ' Restoring the old value, even Nothing, keeps later parameterless constructors from
            ' reading this temporary file.
            Environment.SetEnvironmentVariable("DORSAZA_CONFIG", before)
        End Try
    End Sub

    <Fact>
    Public Sub Station_IsRegisteredOnceAndKeepsItsSettings()
        Dim istanze As New Istanza(cs)
        Dim mac As String = istanze.Get_IstanzaLocale()
        Assert.Equal(12, mac.Length)
        Assert.True(istanze.Exists(mac))
        Dim id As Integer = istanze.Get_IstanzaLocaleID()
        Assert.True(id > 0)
        ' A second Istanza gets the same ID, so asking again does not register the station twice.
        Assert.Equal(id, New Istanza(cs).Get_IstanzaLocaleID())

        Dim settings As New Impostazioni(cs)
        settings.set("IVA", 22)
        settings.Cache_Clear()
        Assert.Equal(22, settings.Get("IVA"))
        settings.Delete(id, "IVA")
        settings.Cache_Clear()
        ' Cache_Clear makes Get read the database; once this station's row is deleted IVA reads
        ' 20, not 22, so Get falls back to a value not tied to this station's row.
        Assert.Equal(20, settings.Get("IVA"))
        Assert.Throws(Of NoNullAllowedException)(Sub() settings.Get(id, "NessunaImpostazione"))
        settings.set(Enums.Impostazioni.AbilitaGeneraCodici, False)
        settings.set(Enums.Impostazioni.ModalitaDebug, True)
        Assert.True(settings.ModalitaDebug)
        settings.set(Enums.Impostazioni.ModalitaDebug, False)

        ' All ten history slots are cleared first; after 7 then 9, slot 1 holds 9 and slot 2 holds
        ' 7, so each search shifts older ones down.
        For i As Integer = 1 To 10 : settings.Delete(id, "ProductHistory_" & i) : Next
        settings.set_UltimoProdottoCercato(7)
        settings.set_UltimoProdottoCercato(9)
        Assert.Equal(9, CInt(settings.Get("ProductHistory_1")))
        Assert.Equal(7, CInt(settings.Get("ProductHistory_2")))

        settings.Delete(id, Enums.Impostazioni.LogServerAddress.ToString)
        settings.Cache_Clear()
        ' With the address row gone and the cache cleared, LogServer reads no IP address; after
        ' set it returns the new one, the port unchecked.
        Assert.Null(Impostazioni.LogServer.Get().IPAddress)
        Impostazioni.LogServer.set("10.0.0.5", 4228)
        Assert.Equal("10.0.0.5", Impostazioni.LogServer.Get().IPAddress.ToString)
    End Sub

    <Fact>
    Public Sub Users_ValidateAndCurrentUser()
        Dim sicurezza As New Sicurezza(cs)
        Dim user As S.Utente = sicurezza.Get_UtenteCorrente()
        Assert.Equal(Environment.UserName, user.User)
        Assert.True(sicurezza.Exists_Utente(user.ID))
        Assert.Equal(user.User, sicurezza.Get_Utente(user.ID).User)
        Assert.Equal(user.ID, sicurezza.check_UtenteCorrente(-5).ID)
        Assert.False(sicurezza.validate_Utente(Environment.UserName, "sbagliata"))
        ' The stored Password, passed back as it is, is accepted, and any other text is refused.
        Assert.True(sicurezza.validate_Utente(Environment.UserName, user.Password))
    End Sub

    <Fact>
    Public Sub Contacts_InsertUpdateFindAndList()
        Dim anagrafica As New Anagrafica(cs)
        Dim name As String = "Cliente " & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim c As New S.Contatto With {.RagioneSociale = name, .TipoContatto = "Cliente", .PartitaIVA = "01234567890", .CodiceJolly = name, .Citta = "Roma", .Provincia = "RM"}
        Assert.True(anagrafica.Set(c))
        Assert.True(anagrafica.Exists(name, "Cliente", "01234567890"))
        Dim stored As S.Contatto = anagrafica.Get(name, Enums.Contatti.Cliente)
        Assert.True(stored.ID > 0)
        Assert.Equal("Roma (RM)", stored.IndirizzoCompleto)
        Assert.Equal(stored.ID, anagrafica.Get(CodiceJolly:=name).ID)

        stored.Citta = "Milano"
        Assert.True(anagrafica.Set(stored))
        ' A second instance with Cache off reads the table, so Milano proves the update reached
        ' the database, not just a cache.
        Assert.Equal("Milano", New Anagrafica(cs) With {.Cache = False}.Get(stored.ID).Citta)
        Assert.Contains(anagrafica.Get_Contatti(Enums.Contatti.Cliente), Function(x) x.ID = stored.ID)
        Assert.DoesNotContain(anagrafica.Get_Contatti(Enums.Contatti.Fornitore), Function(x) x.ID = stored.ID)

        Dim supplier As String = "Fornitore " & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' With False it only reports the supplier missing; with True it inserts it, found next
        ' with an empty VAT number.
        Assert.False(anagrafica.ControllaAnagrafica(False, RagioneSociale:=supplier, TipoContatto:="Fornitore"))
        Assert.True(anagrafica.ControllaAnagrafica(True, RagioneSociale:=supplier, TipoContatto:="Fornitore"))
        Assert.True(anagrafica.Exists(supplier, "Fornitore", ""))
    End Sub

    <Fact>
    Public Sub Services_GetAndExists()
        Dim code As String = "S" & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim servizi As New Servizi(cs)
        ' The row is written by raw SQL with @p0 bound to code, so Servizi is tested only on
        ' reading.
        Query("INSERT INTO Servizi (Codice_Servizio, Descrizione, PubblicosenzaIVA, IVA) VALUES (@p0, 'Riparazione', 12.5, 22)", code)
        Assert.True(servizi.Exists(code))
        Dim s As S.Servizio = servizi.get(code)
        Assert.Equal("Riparazione", s.Descrizione)
        Assert.Equal(12.5D, s.PubblicoNoIVA)
        Assert.Equal("Riparazione", servizi.get(s.ID).Descrizione)
        Assert.False(servizi.Exists("nessuno"))
    End Sub

    <Fact>
    Public Sub WorkedDays_SetListDelete()
        Dim lavorativi As New Lavorativi(cs)
        Dim day As New Date(2001, 2, 3)
        ' Removing the fixed day first keeps a row from an earlier or failed run from making the
        ' first Set return False.
        lavorativi.Delete(day)
        Assert.True(lavorativi.Set(day, "inventario"))
        Assert.False(lavorativi.Set(day))
        Assert.True(lavorativi.Exists(day))
        Assert.Contains(day, lavorativi.Get_Giorni(Nothing))
        Assert.True(lavorativi.Get_PrimoGiorno() <= day)
        lavorativi.Delete(day)
        Assert.False(lavorativi.Exists(day))
    End Sub

    <Fact>
    Public Sub Encryption_NeedsThePassCode()
        Dim e As New Encryption
        Dim secret As String = e.Encrypt("dati riservati", "PASS_CODE_PLACEHOLDER")
        Assert.NotEqual("dati riservati", secret)
        Assert.Equal("dati riservati", e.Decrypt(secret, "PASS_CODE_PLACEHOLDER"))
        ' Assert.Throws wants exactly Exception, so a derived exception type from Decrypt would
        ' fail this line.
        Assert.Throws(Of Exception)(Function() e.Decrypt(secret, "sbagliato"))
    End Sub

    <Fact>
    Public Sub Ean13_GenerateValidateImage()
        Dim ean As New Barcode.EAN13
        ' Check digit: odd places 4+0+3+1+3+9 = 20, even places (0+6+8+3+3+3) × 3 = 69, total 89,
        ' so 10 − 9 = 1.
        Assert.Equal("4006381333931", ean.Validate("400638133393"))
        Dim code As String = ean.Generate(8)
        Assert.Matches("^8\d{12}$", code)
        Assert.Equal(code, ean.Validate(code.Substring(0, 12)))
        Assert.True(ean.GetImage(code).Width > 95)
    End Sub

    ''' <summary>A random part of fewer than nine digits (about one draw in ten) lost the year.</summary>
    <Fact>
    Public Sub Ean13_GenerateWithYear_StartsWithTheYear()
        Dim ean As New Barcode.EAN13
        For i As Integer = 1 To 100
            ' A hundred draws make a fault hitting one draw in ten near certain to show: passing
            ' by chance has odds of 0.9^100, about 3 in 100,000.
            Assert.StartsWith(Now.Year.ToString, ean.Generate(True, -1))
        Next
    End Sub

    <Fact>
    Public Sub Errors_StackListsTheNewestFirst()
        Dim errors As New Errors
        Assert.Equal(String.Empty, errors.Get_Stack())
        errors.Set_CurrentError(New Exception("primo") With {.Source = "A"})
        errors.Set_CurrentError(New Exception("secondo") With {.Source = "B"})
        ' Entries are numbered from 1, newest first, as (n) Source - Message, joined by vbNewLine.
        Assert.Equal("(1) B - secondo" & vbNewLine & "(2) A - primo", errors.Get_Stack())
        Assert.Equal("secondo", errors.Get_LastError().Message)
    End Sub

    <Fact>
    Public Sub SmartInspect_WritesItsLogFile()
        Dim marker As String = "prova di log " & Guid.NewGuid.ToString("N")
        SmartInspect.Logger().LogMessage(marker)
        Dim logFile As String = Path.Combine(SmartInspect.LogFolder, "dorsaza.log.sil")
        ' The marker is unique per run, so an old log cannot pass, and the file must already hold
        ' the message right after the call.
        Assert.Contains(marker, File.ReadAllText(logFile))
    End Sub

End Class
