Imports System.IO
Imports DALVOTEC.Business.DataBase.Objects.Enums
Imports DALVOTEC.Business.DataBase.OleDB
Imports DALVOTEC.Business.DataBase.Utilities
Imports DALVOTEC.Business.Utilities.Security
Imports DALVOTEC.Web.Caching
Imports Xunit

''' <summary>005 Formatter: SQL literals per dialect, the Contains/Is checks, number parsing.</summary>
Public Class FormatterTests

    <Fact>
    Public Sub Literals_FollowTheDialect()
        Dim d As New Date(2024, 3, 5, 14, 7, 9)
        ' The dialect comes from the test database's connection string through Helper.Database;
        ' the literals below are that dialect's.
        Dim my As New Formatter.Convert(Helper.Database(TestDb.ConnectionString()))
        ' The date has one-digit month, day, hour, minute and second, so each dialect's padding
        ' shows: this one pads every field, Access pads none ("#3/5/2024 14:7:9#"), and SQL Server
        ' writes "20240305 14:07:09.000".
        Assert.Equal("'2024-03-05 14:07:09'", my.Date(d))
        Assert.Equal("1", my.Boolean(True))
        ' A decimal is quoted with a point, while an integer is written bare; Access quotes a
        ' decimal with a comma ('12,5').
        Assert.Equal("'12.5'", my.Number(12.5D))
        Assert.Equal("1234", my.Number(1234))
        ' The single quote inside the text is doubled, so the literal stays one string.
        Assert.Equal("'it''s'", my.String("it's"))
        Assert.Equal("CURDATE()", New Formatter.Constants(SqlSyntax.MySql).Date())
        ' With True, MySql's null date is 1 January 1000.
        Assert.Equal(New Date(1000, 1, 1), Formatter.Constants.NullDate(SqlSyntax.MySql, True))

        Dim access As New Formatter.Convert(Helper.Database("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=x.mdb"))
        Assert.Equal("#3/5/2024 14:7:9#", access.Date(d))
        Assert.Equal("False", access.Boolean(False))
        Assert.Equal("'12,5'", access.Number(12.5D))
        Dim sql As New Formatter.Convert(SqlSyntax.SqlServer)
        Assert.Equal("'20240305 14:07:09.000'", sql.Date(d))
        Assert.Equal("getdate()", New Formatter.Constants(SqlSyntax.SQL2000).Date())
        ' DBNull gives back the default that was passed, "NULL", unchanged.
        Assert.Equal("NULL", New Formatter.Nothing(SqlSyntax.MySql).Integer(DBNull.Value, "NULL"))
    End Sub

    <Fact>
    Public Sub ContainsAndIs_TellDataFromNothing()
        Dim c As New Formatter.Contains
        ' Text made only of spaces counts as no text, zero counts as data, and DBNull counts as no
        ' data.
        Assert.False(c.Text("   "))
        Assert.True(c.Data(0))
        Assert.False(c.Data(DBNull.Value))
        Assert.True(Formatter.Contains.AnyText(" x "))
        Assert.False(Formatter.Contains.AnyData(Nothing))
        Assert.True(New Shortcuts().Contains.Text("a"))
        Dim [is] As New Formatter.Is
        ' 1753-01-01 is the smallest SQL Server datetime and 1899-12-30 the zero of OLE Automation
        ' dates; Is.Date counts both as no date.
        Assert.False([is].Date(New Date(1753, 1, 1)))
        Assert.False([is].Date(New Date(1899, 12, 30)))
        Assert.True([is].Date(New Date(2020, 1, 1)))
    End Sub

    <Fact>
    Public Sub Converter_ReadsEitherDecimalSeparator()
        Dim conv As New Formatter.Converter(SqlSyntax.MySql)
        ' Both ways of grouping read to the same value: "1,234.5" and "1.234,5" are both 1234.5,
        ' and "-,25" with no integer digits gives -0.25.
        Assert.Equal(1234.5D, conv.Number("1,234.5"))
        Assert.Equal(1234.5D, conv.Number("1.234,5"))
        Assert.Equal(-0.25D, conv.Number("-,25"))
    End Sub

    <Fact>
    Public Sub Converter_KeepsLoopback_AndTheFractionsOfSingles()
        Dim conv As New Formatter.Converter(SqlSyntax.MySql)
        Assert.Equal("127.0.0.1", conv.IPAdddress(System.Net.IPAddress.Loopback))
        ' The expected text is built with Single.ToString under the current culture, so the check
        ' holds for any decimal separator while still requiring that 1.5 and 2.25 keep their
        ' fractions.
        Assert.Equal((1.5F).ToString & ";" & (2.25F).ToString, conv.JoinNumbers(New List(Of Single) From {1.5F, 2.25F}, ";"))
    End Sub

    <Fact>
    Public Sub Nothing_FromAConnectionString_WritesItsDialectsLiterals()
        ' Built from a connection string, Nothing picks the dialect just as Convert does, so True
        ' is written "1" and a decimal is quoted with a point.
        Dim n As New Formatter.Nothing(TestDb.ConnectionString())
        Assert.Equal("1", n.Boolean(CObj(True), CObj(False)))
        Assert.Equal("'12.5'", n.Decimal(CObj(12.5D), CObj(0D)))
    End Sub

    <Fact>
    Public Sub DateFromStringToDate_ReadsDayFirst_UnderAMonthFirstCulture()
        Dim saved As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' en-US reads month first, so "13/05/2024" could not be a valid month there and "5/3/2024"
        ' would be 3 May; the checks require day-first reading anyway.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Dim conv As New Formatter.Convert(SqlSyntax.MySql)
            Assert.Equal(New Date(2024, 5, 13), conv.DateFromStringToDate("13/05/2024", Microsoft.VisualBasic.DateFormat.GeneralDate))
            Assert.Equal(New Date(2024, 3, 5, 14, 30, 0), conv.DateFromStringToDate("5/3/2024 14:30", Microsoft.VisualBasic.DateFormat.GeneralDate))
        Finally
            ' The saved culture is restored in Finally, so other tests on this thread keep their
            ' culture even if an assertion fails.
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

End Class

''' <summary>024 Wrapper and MegaTransaction on the MariaDB of the run script.</summary>
Public Class WrapperTests

    Private Shared Function Scratch(table As String) As Wrapper
        Dim w As Wrapper = NewWrapper()
        ' The table is created if it is missing and then emptied, so each test starts with no
        ' rows; False runs the two statements without a transaction.
        w.execute("CREATE TABLE IF NOT EXISTS [" & table & "] ([id] INT AUTO_INCREMENT PRIMARY KEY, [name] VARCHAR(50)); DELETE FROM [" & table & "]", False)
        Return w
    End Function

    <Fact>
    Public Sub ExecuteAndRead_OnMariaDB()
        Dim w As Wrapper = Scratch("t_wrapper")
        Dim logged As New List(Of String)
        ' Every statement the wrapper logs is added to the list.
        AddHandler w.Log, AddressOf logged.Add
        ' Switched on through the base class, as the SDK does.
        DirectCast(w, DALVOTEC.Business.DataBase.BaseClass.Wrapper).LogStatements = True
        Dim rows As Integer = 0
        ' The second value holds a semicolon inside quotes; logged(1) shows that the batch was
        ' split only between statements and not inside the literal, and rows counts the two
        ' inserts together.
        Assert.True(w.execute("INSERT INTO [t_wrapper] ([name]) VALUES ('a'); INSERT INTO [t_wrapper] ([name]) VALUES ('b;c')", rows))
        Assert.Equal(2, rows)
        Assert.Equal("INSERT INTO [t_wrapper] ([name]) VALUES ('b;c')", logged(1))
        Assert.True(w.execute(New List(Of String) From {"INSERT INTO [t_wrapper] ([name]) VALUES ('d')", "UPDATE [t_wrapper] SET [name] = 'D' WHERE [name] = 'd'"}, False))
        Dim id As String = String.Empty
        ' The new auto-increment id comes back through the ByRef string and is checked against the
        ' row that was just inserted.
        Assert.True(w.execute_get_Identity("INSERT INTO [t_wrapper] ([name]) VALUES ('e')", id))
        Assert.Equal(id, w.get_SingleData("SELECT [id] FROM [t_wrapper] WHERE [name] = 'e'").ToString)

        ' Four rows now: a, b;c, d (renamed D), and e.
        Assert.Equal(4, w.get_DataSet("SELECT * FROM [t_wrapper]").Tables(0).Rows.Count)
        Assert.Equal(4, w.get_DataTable("SELECT * FROM [t_wrapper]").Rows.Count)
        Assert.Equal("b;c", w.get_DataRows("SELECT [name] FROM [t_wrapper] ORDER BY [id]")(1)("name"))
        Assert.Equal("D", w.get_DataRow("SELECT [name] FROM [t_wrapper] WHERE [name] = 'D'")("name"))
        Assert.Equal(New Object() {"a", "b;c", "D", "e"}, w.get_Rows("SELECT [name] FROM [t_wrapper] ORDER BY [id]").ToArray)
        Assert.Equal(4, w.get_RowsID("SELECT [id] FROM [t_wrapper]").Distinct.Count)
        Assert.True(w.exists_Row("SELECT [id] FROM [t_wrapper] WHERE [name] = 'a'"))
        Assert.False(w.exists_Row("SELECT [id] FROM [t_wrapper] WHERE [name] = 'zz'"))
    End Sub

    <Fact>
    Public Sub FailingStatement_RollsBackTheBatch()
        Dim w As Wrapper = Scratch("t_wrapper_trx")
        ' Without the second argument the batch runs in a transaction, so the failing second
        ' insert also undoes the first and the table stays empty.
        Assert.ThrowsAny(Of Exception)(Function() w.execute("INSERT INTO [t_wrapper_trx] ([name]) VALUES ('x'); INSERT INTO [no_such_table] VALUES (1)"))
        Assert.False(w.exists_Row("SELECT [id] FROM [t_wrapper_trx]"))
        ' Without a transaction the first statement stays.
        Assert.ThrowsAny(Of Exception)(Function() w.execute("INSERT INTO [t_wrapper_trx] ([name]) VALUES ('x'); INSERT INTO [no_such_table] VALUES (1)", False))
        Assert.True(w.exists_Row("SELECT [id] FROM [t_wrapper_trx]"))
    End Sub

    <Fact>
    Public Sub MegaTransaction_IsAllOrNothing()
        Dim a As Wrapper = Scratch("t_mega_a"), b As Wrapper = Scratch("t_mega_b")
        Dim mega As New MegaTransaction
        mega.Entities.Add(New MegaTransaction.Entity(New List(Of String) From {"INSERT INTO [t_mega_a] ([name]) VALUES ('1')"}, a))
        mega.Entities.Add(New MegaTransaction.Entity(New List(Of String) From {"INSERT INTO [t_mega_b] ([name]) VALUES ('1')", "INSERT INTO [no_such_table] VALUES (1)"}, b))
        ' The failing slot of the second entity also undoes the insert of the first entity, even
        ' though that entity is on another wrapper and another table.
        Assert.ThrowsAny(Of Exception)(Sub() mega.execute())
        Assert.False(a.exists_Row("SELECT [id] FROM [t_mega_a]"))
        Assert.False(b.exists_Row("SELECT [id] FROM [t_mega_b]"))

        ' With the failing statement removed, the same MegaTransaction runs again and commits both
        ' inserts.
        mega.Entities(1).Slots.RemoveAt(1)
        mega.execute()
        Assert.True(a.exists_Row("SELECT [id] FROM [t_mega_a]"))
        Assert.True(b.exists_Row("SELECT [id] FROM [t_mega_b]"))
    End Sub

    <Fact>
    Public Sub PooledOleDbWrapper_OpensItsConnectionAsAnUnpooledOne()
        ' Mono has no OLE DB, so both end in the same error of the OLE DB client.
        Dim plain As New Wrapper(ConnectionString()) With {.Database = SqlSyntax.SqlServer}
        ' The second argument True makes the wrapper pooled; the test requires that opening its
        ' connection fails with exactly the same exception type and message as the plain wrapper
        ' does.
        Dim pooled As New Wrapper(ConnectionString(), True) With {.Database = SqlSyntax.SqlServer}
        Dim expected As Exception = Record.Exception(Function() plain.get_Connection())
        Dim actual As Exception = Record.Exception(Function() pooled.get_Connection())
        Assert.Equal(expected.GetType, actual.GetType)
        Assert.Equal(expected.Message, actual.Message)
    End Sub

End Class

''' <summary>006 and 024 XML: a file read as tables, rows filtered by "field=value".</summary>
Public Class XmlTests

    Private Shared Function WriteXml(name As String) As String
        ' Three articolo rows, with codes AB, cd and ab and prices 3, 4 and 5.
        Return NewFile(name, "<listino><articolo><codice>AB</codice><prezzo>3</prezzo></articolo><articolo><codice>cd</codice><prezzo>4</prezzo></articolo><articolo><codice>ab</codice><prezzo>5</prezzo></articolo></listino>")
    End Function

    <Fact>
    Public Sub Xml006_ReadsAndFilters()
        Dim x As New DALVOTEC.Business.DataBase.OleDB.XML.XML(New FileInfo(WriteXml("Listino006.XML")))
        Assert.Equal(3, x.Get_DataTable().Rows.Count)
        ' "codice=ab" matches both AB and ab, so the filter ignores case.
        Assert.Equal(2, x.Get_DataTable("articolo", "codice=ab").Rows.Count)
        ' "codice=CD" finds the row with cd and gives its price as the text "4"; with no match,
        ' the result is Nothing.
        Assert.Equal("4", x.Get_SingleData("articolo", "prezzo", "codice=CD"))
        Assert.Null(x.Get_SingleData("articolo", "prezzo", "codice=zz"))
    End Sub

    <Fact>
    Public Sub Xml024_ReadsAFileWithCapitals()
        ' The 024 reader takes a path string in place of a FileInfo, and it reads the same file
        ' with an upper-case extension.
        Dim x As New DALVOTEC.Business.DataBase.XML.XML(WriteXml("Listino024.XML"))
        Assert.Equal(3, x.DataTable.Rows.Count)
        Assert.Equal(2, x.DataTable("articolo", "codice=AB").Rows.Count)
        Assert.Equal("4", x.SingleData("articolo", "prezzo", "codice=cd"))
    End Sub

    <Fact>
    Public Sub Xml006_UnknownTableOrNoEquals_GiveNoRows()
        Dim x As New DALVOTEC.Business.DataBase.OleDB.XML.XML(New FileInfo(WriteXml("Listino006.XML")))
        ' An unknown table gives an empty table and no exception, and a filter without "=" matches
        ' no row.
        Assert.Equal(0, x.Get_DataTable("cliente", "codice=ab").Rows.Count)
        Assert.Equal(0, x.Get_DataTable("articolo", "codice").Rows.Count)
    End Sub

    <Fact>
    Public Sub Xml024_UnknownTableOrNoEquals_GiveNoRows()
        Dim x As New DALVOTEC.Business.DataBase.XML.XML(WriteXml("Listino024.XML"))
        Assert.Equal(0, x.DataTable("cliente", "codice=ab").Rows.Count)
        Assert.Equal(0, x.DataTable("articolo", "codice").Rows.Count)
    End Sub

End Class

''' <summary>002 DFCache in the memory and in the database store, and its log file.</summary>
Public Class DFCacheTests

    ''' <summary>
    ''' One scenario is run against each store, so both have to behave the same way.
    ''' </summary>
    Private Shared Sub Exercise(cache As DFCache)
        cache.set("Users", "42", "Mario")
        cache.set("Users", "43", "Luigi")
        cache.set("Orders", "1", 10)
        ' The lookup ignores the case of the table and the spaces around the key: "users" with "
        ' 42 " finds the item set as Users and 42.
        Assert.Equal("Mario", cache.get("users", " 42 "))
        Assert.True(cache.exists("Orders", "1"))
        cache.delete("Users", "43")
        Assert.False(cache.exists("Users", "43"))
        ' The lower-case prefix removes all Users items and leaves the Orders item.
        cache.deleteStartsWith("users.")
        Assert.Null(cache.get("Users", "42"))
        Assert.Equal(10, cache.get("Orders", "1"))

        ' With a negative timeout an item is already expired when it is read, so get gives
        ' Nothing.
        cache.TimeOut = -1
        cache.set("Orders", "2", 20)
        Assert.Null(cache.get("Orders", "2"))
        cache.deleteALL()
        Assert.False(cache.exists("Orders", "1"))
    End Sub

    <Fact>
    Public Sub MemoryStore_SetGetDeleteExpire_AndLog()
        Dim cache As New DFCache(1, DFCache.Scale.Hours, DFCache.Targets.Windows)
        cache.Repository = DFCache.Store.Memory
        ' A folder named with the current ticks, so Single below sees only this run's log file.
        Dim logDir As String = Path.Combine(Path.GetTempPath(), "DorsazaCacheLog" & Now.Ticks)
        cache.logFolderName = logDir
        cache.Log_Active = True
        Exercise(cache)
        Dim log As String = File.ReadAllText(Directory.GetFiles(logDir, "dfCache_*.xml").Single)
        Assert.Contains("<Message>set</Message>", log)
        Assert.Contains("<Message>delete</Message>", log)
        Assert.Contains("<Message>count</Message>", log)
    End Sub

    <Fact>
    Public Sub DatabaseStore_SetGetDeleteExpire()
        Dim cache As New DFCache(1, DFCache.Scale.Hours, DFCache.Targets.Windows)
        cache.Repository = DFCache.Store.Database
        cache.ConnectionString = TestDb.ConnectionString()
        ' Clears rows left in the cache table by other runs before counting anything.
        cache.deleteALL()
        cache.set("Users", "7", New List(Of String) From {"a", "b"})
        Dim w As Wrapper = NewWrapper()
        ' In the table, table Users with key 7 is stored under the id 'users.users.7'.
        Assert.True(w.exists_Row("SELECT [id] FROM [dalvotecCache] WHERE [id] = 'users.users.7'"))
        Assert.Equal({"a", "b"}, DirectCast(cache.get("Users", "7"), List(Of String)))
        cache.deleteStartsWith("users.")
        Assert.False(w.exists_Row("SELECT [id] FROM [dalvotecCache] WHERE [id] = 'users.users.7'"))
        Exercise(cache)
        ' The deleteALL at the end of Exercise also empties the cache table.
        Assert.False(w.exists_Row("SELECT [id] FROM [dalvotecCache]"))
    End Sub

    <Fact>
    Public Sub SetAfterNothing_ReplacesTheItem()
        ' Both stores get the same check, and the store's value in the table name keeps the two
        ' passes apart.
        For Each store As DFCache.Store In {DFCache.Store.Memory, DFCache.Store.Database}
            Dim cache As New DFCache(1, DFCache.Scale.Hours, DFCache.Targets.Windows)
            cache.Repository = store
            cache.ConnectionString = TestDb.ConnectionString()
            ' A value set after Nothing has to replace the stored Nothing.
            cache.set("Notes" & store, "1", Nothing)
            cache.set("Notes" & store, "1", "Pagato")
            Assert.Equal("Pagato", cache.get("Notes" & store, "1"))
            cache.delete("Notes" & store, "1")
        Next
    End Sub

    <Fact>
    Public Sub DeleteStartsWith_PrefixAsStored()
        For Each store As DFCache.Store In {DFCache.Store.Memory, DFCache.Store.Database}
            Dim cache As New DFCache(1, DFCache.Scale.Hours, DFCache.Targets.Windows)
            cache.Repository = store
            cache.ConnectionString = TestDb.ConnectionString()
            cache.set("Clients", "5", "Anna")
            ' The prefix written with the table's own case also removes the item.
            cache.deleteStartsWith("Clients.")
            Assert.Null(cache.get("Clients", "5"))
        Next
    End Sub

    <Fact>
    Public Sub DatabaseStore_ReadsRowsOnceThePipelinesAreEmptied()
        Dim cache As New DFCache(1, DFCache.Scale.Hours, DFCache.Targets.Windows)
        cache.Repository = DFCache.Store.Database
        cache.ConnectionString = TestDb.ConnectionString()
        cache.set("Suppliers", "3", "Rossi")
        ' A memory cache empties the shared pipelines, as a restart does; the table keeps the row.
        Call New DFCache(1, DFCache.Scale.Hours, DFCache.Targets.Windows).deleteALL()
        ' With the pipelines empty, get has to read the row back from the table.
        Assert.Equal("Rossi", cache.get("Suppliers", "3"))
        cache.delete("Suppliers", "3")
    End Sub

End Class

''' <summary>008: serialization, mail message XML, password and serial generation, Rijndael.</summary>
Public Class SecurityTests

    <Fact>
    Public Sub Serialization_FileAndMemory_RoundTrip()
        Dim data As New List(Of Integer) From {1, 2, 3}
        Dim file As String = Path.Combine(NewFolder(), "list.bin")
        Dim ser As New Encryption.Serialization.File
        ' Writes the list to the file and reads it back as an equal list.
        ser.Do(file, data)
        Assert.Equal(data, DirectCast(ser.UnDo(file), List(Of Integer)))

        Dim bytes As Byte() = Nothing
        ' Do gives back text and also fills the bytes passed ByRef; each of the two forms has to
        ' decode to the list.
        Dim text As String = Encryption.Serialization.Memory.Do(data, bytes)
        Assert.Equal(data, DirectCast(Encryption.Serialization.Memory.UnDo(text), List(Of Integer)))
        Assert.Equal(data, DirectCast(Encryption.Serialization.Memory.UnDo(bytes), List(Of Integer)))
        ' a type that the application does not store is refused, not created
        Assert.Throws(Of Runtime.Serialization.SerializationException)(Function() Encryption.Serialization.Memory.UnDo(Encryption.Serialization.Memory.Do(New Text.StringBuilder("x"))))

        ' The test never creates the sub folder, so Write has to make it before writing the bytes
        ' that Read gives back.
        Dim copy As String = Path.Combine(Path.GetDirectoryName(file), "sub", "copy.bin")
        Encryption.Serialization.File.Byte.Write(copy, bytes)
        Assert.Equal(bytes, Encryption.Serialization.File.Byte.Read(copy))
    End Sub

    <Fact>
    Public Sub MailMessage_XmlRoundTrip()
        Dim mail As New System.Net.Mail.MailMessage(New System.Net.Mail.MailAddress("shop@example.com", "Shop"), New System.Net.Mail.MailAddress("client@example.com"))
        mail.CC.Add("cc@example.com")
        mail.Subject = "Fattura 12"
        mail.Body = "<b>Grazie</b>"
        mail.IsBodyHtml = True
        mail.Attachments.Add(New System.Net.Mail.Attachment(New MemoryStream(New Byte() {1, 2, 3}), "a.bin"))
        Dim conv As New Encryption.Serialization.MailMessage
        ' Goes through Do and UnDo, and has to keep the display name, the recipients, the subject,
        ' the HTML body with its flag and the three attachment bytes.
        Dim back As System.Net.Mail.MailMessage = conv.UnDo(conv.Do(mail))
        Assert.Equal("Shop", back.From.DisplayName)
        Assert.Equal("client@example.com", back.To(0).Address)
        Assert.Equal("cc@example.com", back.CC(0).Address)
        Assert.Equal("Fattura 12", back.Subject)
        Assert.Equal("<b>Grazie</b>", back.Body)
        Assert.True(back.IsBodyHtml)
        Assert.Equal(3, back.Attachments(0).ContentStream.Length)
    End Sub

    <Fact>
    Public Sub Passwords_AndSerials()
        Dim gen As New Utility.passwordGenerator(Utility.passwordGenerator.charSets.digits)
        ' The digits charset gives a password of exactly twelve digits.
        Dim pwd As String = gen.generate(12)
        Assert.Matches("^[0-9]{12}$", pwd)
        Dim serials As ArrayList = gen.generate_SoftwareSerials(3)
        Assert.Equal(3, serials.Count)
        For Each s As String In serials
            ' Each serial is 7, 18 and 7 capitals or digits joined by hyphens, and the three
            ' serials are all different.
            Assert.Matches("^[A-Z0-9]{7}-[A-Z0-9]{18}-[A-Z0-9]{7}$", s)
        Next
        Assert.Equal(3, serials.ToArray.Distinct.Count)
    End Sub

    <Fact>
    Public Sub Passwords_KeepTheirCharsetAfterSerials()
        Dim gen As New Utility.passwordGenerator(Utility.passwordGenerator.charSets.digits)
        gen.generate_SoftwareSerials(1)
        ' Making serials must not change the charset that generate uses afterwards.
        Assert.Matches("^[0-9]{12}$", gen.generate(12))
    End Sub

    <Fact>
    Public Sub Rijndael_RoundTrip()
        Dim engine As New Encryption.Rijndael("test pass phrase")
        Dim secret As String = engine.EncryptToString("Conto 123 è privato")
        ' Encrypting the same text twice gives different strings, so encrypted values cannot be
        ' compared for equality.
        Assert.NotEqual(secret, engine.EncryptToString("Conto 123 è privato"))
        Assert.Equal("Conto 123 è privato", engine.DecryptFromString(secret))
        ' A different pass phrase must fail to decrypt, and the exception type is left open.
        Assert.ThrowsAny(Of Exception)(Function() New Encryption.Rijndael("other").DecryptFromString(secret))
    End Sub

End Class
