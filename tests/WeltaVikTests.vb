Imports System.Reflection
Imports System.ServiceModel
Imports System.Windows.Forms
Imports DALVOTEC.DORSAZA.SDK.Net
Imports Xunit
Imports S = DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

''' <summary>
''' Starts the stand-in of the DORSAZA WCF service on this machine over the run script's MariaDB,
''' with two items of its own, and points 018's setting WCF_url at it.
''' </summary>
Public Class WeltaVikFixture
    Implements IDisposable
    ''' <summary>
    ''' A fixed loopback address. The test for an unreachable service expects this value in the
    ''' status text.
    ''' </summary>
    Public Const Url As String = "http://127.0.0.1:8085/DORSAZA.svc"
    Private ReadOnly host As Process

    Public Sub New()
        ' Seeds the two items the tests look up. Set reports success as a Boolean, so a failed
        ' seed stops the fixture.
        Dim magazzino As New Magazzino(TestDb.ConnectionString())
        Assert.True(magazzino.Set(New S.Articolo With {.Codice = "WV-001", .Descrizione = "Vite M4", .Quantita = 5}))
        Assert.True(magazzino.Set(New S.Articolo With {.Codice = "WV-002", .Descrizione = "Dado M4", .Quantita = 7}))
        ' In a process of its own, as it runs: Mono's service host leaves a finished TransactionScope
        ' on the threads that served it, which would break the SDK's later connections here.
        host = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DorsazaWcf.exe") & """ " & Url) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading a line blocks until the service writes its first line, so no test calls the
        ' service before it has started.
        host.StandardOutput.ReadLine()
        ' Changes only this process's environment, after the service is up.
        Environment.SetEnvironmentVariable("WCF_url", Url)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the service process is ended. The seeded rows stay in the database.
        host.Kill()
    End Sub
End Class

''' <summary>018 WeltaVik: the Menu and Magazzino forms through their proxy and the service stand-in.</summary>
Public Class WeltaVikTests
    Implements IClassFixture(Of WeltaVikFixture)

    Private Shared Function Campo(Of T)(form As Form, nome As String) As T
        ' Controls are read by name as non-public instance properties and cast to T. A wrong name
        ' makes GetProperty return Nothing, and the call then fails.
        Return CType(form.GetType().GetProperty(nome, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), T)
    End Function


    <Fact>
    Public Sub Menu_EnablesMagazzinoWhenTheServiceAnswers()
        Using menu As New WeltaVik.Menu
            CallHidden(menu, "checkCollegamento")
            Assert.True(Campo(Of MenuItem)(menu, "MenuItem_Magazzino").Enabled)
            Assert.Equal("Collegamento WCF riuscito", Campo(Of StatusBar)(menu, "StatusBar_Main").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Menu_SaysSoWhenTheServiceDoesNotAnswer()
        ' WS is shared, so a port with no listener makes the check fail. The status must still
        ' name the fixture's address, not this one.
        WeltaVik.Variabili.WS.Url = "http://127.0.0.1:1/DORSAZA.svc"
        Try
            Using menu As New WeltaVik.Menu
                CallHidden(menu, "checkCollegamento")
                Assert.False(Campo(Of MenuItem)(menu, "MenuItem_Magazzino").Enabled)
                Assert.Equal("Collegamento WCF fallito: " & WeltaVikFixture.Url, Campo(Of StatusBar)(menu, "StatusBar_Main").Text)
            End Using
        Finally
            ' Restores the shared proxy address so the other tests in the class reach the service
            ' again.
            WeltaVik.Variabili.WS.Url = WeltaVik.Funzioni.Url
        End Try
    End Sub

    <Fact>
    Public Sub Magazzino_FindsAnItemByCode()
        Using form As New WeltaVik.Magazzino
            CallHidden(form, "search", "WV-002")
            Assert.Equal("WV-002", Campo(Of TextBox)(form, "TextBox_Codice").Text)
            Assert.Equal("Dado M4", Campo(Of TextBox)(form, "TextBox_Descrizione").Text)
            ' NumericUpDown.Value is a Decimal, hence 7D.
            Assert.Equal(7D, Campo(Of NumericUpDown)(form, "NumericUpDown_Quantita").Value)
        End Using
    End Sub

    <Fact>
    Public Sub Magazzino_ShowsTheStockNowInTheDatabase_BelowZeroOrAbove100()
        Using form As New WeltaVik.Magazzino
            Try
                ' Both values lie outside 0 to 100, and the form must still show the stored stock
                ' exactly.
                For Each q As Integer In {-2, 150}
                    Query("UPDATE Magazzino SET Quantità = @p0 WHERE Codice = @p1", q, "WV-002")
                    CallHidden(form, "search", "WV-002")
                    Assert.Equal(CDec(q), Campo(Of NumericUpDown)(form, "NumericUpDown_Quantita").Value)
                Next
            Finally
                ' Puts back the seeded quantity of 7 that Magazzino_FindsAnItemByCode expects.
                Query("UPDATE Magazzino SET Quantità = 7 WHERE Codice = @p0", "WV-002")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Magazzino_SavesTheNewQuantityInTheDatabase()
        Using form As New WeltaVik.Magazzino
            CallHidden(form, "search", "WV-001")
            Campo(Of NumericUpDown)(form, "NumericUpDown_Quantita").Value = 42
            CallHidden(form, "MenuItem_Salva_Click", Nothing, EventArgs.Empty)
            ' An emptied code box shows that the save went through and the form was cleared.
            Assert.Equal("", Campo(Of TextBox)(form, "TextBox_Codice").Text)
        End Using
        ' Checked after the form is disposed, straight from the database rather than from the
        ' form.
        Assert.Equal(42, CInt(Query("SELECT Quantità FROM Magazzino WHERE Codice = @p0", "WV-001")))
    End Sub

    <Fact>
    Public Sub Magazzino_ListsTheCodesAndPicksOne()
        Using form As New WeltaVik.Magazzino
            form.Show()
            CallHidden(form, "PictureBox_ComboBox_Click", Nothing, EventArgs.Empty)
            Dim combo = Campo(Of ComboBox)(form, "ComboBox_Codici")
            Assert.Contains("WV-001", combo.Items.Cast(Of String)())
            ' Setting SelectedItem is expected to run a search through the form's handler, which
            ' fills in the description.
            combo.SelectedItem = "WV-002"
            Assert.Equal("Dado M4", Campo(Of TextBox)(form, "TextBox_Descrizione").Text)
            ' Opening the list again keeps it loaded; the next pick still searches.
            CallHidden(form, "PictureBox_ComboBox_Click", Nothing, EventArgs.Empty)
            combo.SelectedItem = "WV-001"
            Assert.Equal("Vite M4", Campo(Of TextBox)(form, "TextBox_Descrizione").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Magazzino_UnknownCodeGivesTheProgramsMessage()
        Using form As New WeltaVik.Magazzino
            ' Assert.Single requires exactly one message, and that message must be the program's
            ' not-found text.
            Assert.Equal("Articolo non trovato", Assert.Single(Messages(Sub() CallHidden(form, "search", "WV-NESSUNO"))))
            ' After a failed search there is nothing to save, so the save item must stay disabled.
            Assert.False(Campo(Of MenuItem)(form, "MenuItem_Salva").Enabled)
        End Using
    End Sub
End Class
