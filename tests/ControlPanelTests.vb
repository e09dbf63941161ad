Imports System.IO
Imports System.Windows.Forms
Imports DALVOTEC.Business
Imports DALVOTEC.Business.DataBase.OleDB
Imports Telerik.WinControls.UI
Imports Xunit
Imports Panel = DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA
Imports DbPanel = DALVOTEC.DORSAZA.PannelloDiControllo.Database

''' <summary>
''' 013 (this station's options, scale prefix, cash-register models) and 020 (dorsaza.config and the
''' database to use), driven through their forms' own handlers.
''' </summary>
Public Class ControlPanelTests

    ''' <summary>
    ''' Searches the whole control tree (the True argument), and Single throws unless exactly one
    ''' control has the name, so a renamed or duplicated control stops the test here and not on some
    ''' other control; CType then throws if that control is not a T.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Setting020(name As String) As Object
        ' The settings class is looked up in the assembly that holds Form_Principale, its shared
        ' Default instance is read, and then the named property is read from that instance; a
        ' misspelt name makes GetProperty return Nothing, so the call fails with a
        ' NullReferenceException.
        Dim settings As Type = GetType(DbPanel.Form_Principale).Assembly.GetType("DALVOTEC.DORSAZA.PannelloDiControllo.Database.My.MySettings")
        Return settings.GetProperty(name).GetValue(settings.GetProperty("Default").GetValue(Nothing))
    End Function

    Private Shared Sub Click(form As Form, button As String)
        ' PerformClick runs the button's own Click handlers, as a user's click would.
        Find(Of RadButton)(form, button).PerformClick()
    End Sub

    <Fact>
    Public Sub Options013_AreStoredAndShownAgain()
        Dim toggles As String() = {"RadToggleButton_Extended_ScontoQuantita", "RadToggleButton_Extended_SoundOnOff", "RadToggleButton_Extended_Debug"}
        Dim panel As New Panel.Principale
        panel.Show()
        ' Each toggle gets the opposite of what the panel shows on opening, so the checks after
        ' reopening can only pass if the new values were stored, whatever state an earlier run
        ' left behind.
        Dim wanted As Boolean() = toggles.Select(Function(t) Not Find(Of RadToggleButton)(panel, t).IsChecked).ToArray()
        For i As Integer = 0 To toggles.Length - 1
            Find(Of RadToggleButton)(panel, toggles(i)).IsChecked = wanted(i)
        Next
        ' The rate follows the first toggle, so it also changes from run to run: a wanted(0) of
        ' True writes "21", and False writes "22".
        Dim iva As String = If(wanted(0), "21", "22")
        Find(Of TextBox)(panel, "RadMaskedEditBox_IVA").Text = iva
        ' The checks below rely on closing the form to store the values; a new Principale must
        ' then read them back.
        panel.Close()

        Dim db As Wrapper = NewWrapper()
        Assert.True(db.exists_Row("SELECT [ID] FROM [Impostazioni] WHERE [Setting] = 'ScontoQuantita'"))
        panel = New Panel.Principale
        panel.Show()
        Assert.Equal(wanted, toggles.Select(Function(t) Find(Of RadToggleButton)(panel, t).IsChecked).ToArray())
        Assert.Equal(iva, Find(Of TextBox)(panel, "RadMaskedEditBox_IVA").Text)
        panel.Close()
    End Sub

    <Fact>
    Public Sub ScalePrefix013_CountsTheItemsStartingWithIt()
        Dim db As Wrapper = NewWrapper()
        ' Any leftover row is deleted before the insert, so the count does not depend on earlier
        ' runs; False runs both statements without a transaction, and the EAN13 starts with 2, so
        ' the item falls under prefix "2".
        db.execute("DELETE FROM [Magazzino] WHERE [Codice] = 'bilancia-test'; INSERT INTO [Magazzino] ([Codice], [EAN13]) VALUES ('bilancia-test', '2900000000001')", False)
        Dim tecnico As Integer = New DALVOTEC.DORSAZA.SDK.Net.Magazzino().Get_ArticoloTecnico.ID
        ' The expected count leaves out the item returned by Get_ArticoloTecnico, so the panel's
        ' message has to leave it out as well.
        Dim expected As Object = db.get_SingleData("SELECT COUNT([IDCodice]) FROM [Magazzino] WHERE [EAN13] LIKE '2%' AND [IDCodice] <> " & tecnico)
        Dim panel As New Panel.Principale
        panel.Show()
        Find(Of TabControl)(panel, "RadTabStrip_Principale").SelectedIndex = 4
        Find(Of TextBox)(panel, "RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche").Text = "2"
        ' Messages runs the click and gives back the message texts shown; Single below requires
        ' exactly one.
        Dim seen As List(Of String) = Messages(Sub() Click(panel, "RadButton_PrefissoEAN13BilanceElettroniche"))
        panel.Close()
        Assert.StartsWith("Esistono in magazzino " & expected.ToString & " articoli con codice EAN13 che iniziano per 2", seen.Single())
    End Sub

    <Fact>
    Public Sub StockHistory013_ButtonRecordsTodaysQuantities()
        ' Removes any history and warehouse row of the code, then adds the item with quantity 4,
        ' all through @p0.
        Query("DELETE FROM Giacenze WHERE Codice = @p0; DELETE FROM Magazzino WHERE Codice = @p0; INSERT INTO Magazzino (Codice, Quantità) VALUES (@p0, 4)", "storico-test")
        Dim panel As New Panel.Principale
        panel.Show()
        Find(Of TabControl)(panel, "RadTabStrip_Principale").SelectedIndex = 2
        Click(panel, "RadButton_AggiornaGiacenze")
        panel.Close()
        ' The button has to write a Giacenze row dated today that carries the item's current
        ' quantity, 4.
        Assert.Equal(4, CInt(Query("SELECT Quantità FROM Giacenze WHERE Codice = @p0 AND Data = @p1", "storico-test", Today)))
    End Sub

    <Fact>
    Public Sub Ecr013_ListsTheModelsWithPictureAndSetup()
        Dim models As List(Of DF_ECR_Net.ECR) = New DF_ECR_Net().ECRModels.ToList()
        Dim ecr As New Panel.PannelloDiControlloECR
        ecr.Show()
        Dim combo As ComboBox = Find(Of ComboBox)(ecr, "RadComboBox_ECRs")
        ' The combo has to list the same models, in the same order, as ECRModels.
        Assert.Equal(models.Select(Function(m) m.Model), combo.Items.Cast(Of DF_ECR_Net.ECR).Select(Function(m) m.Model))
        ' Selecting the last model runs the selection handling, which has to fill in that model's
        ' suggested setup and its picture.
        combo.SelectedIndex = models.Count - 1
        Assert.Equal(models.Last.SetUpSuggested, Find(Of TextBox)(ecr, "RadTextBox_SuggestedConfiguration").Text)
        Assert.NotNull(Find(Of PictureBox)(ecr, "PictureBox_ECR").Image)
        ecr.Close()
    End Sub

    <Fact>
    Public Sub ConfigPath020_IsRememberedForTheNextOpening()
        ' Only the path is used, so the content of the file does not matter.
        Dim config As String = NewFile("dorsaza.config", "x")
        Dim panel As New DbPanel.Form_Principale
        panel.Show()
        Dim box As TextBox = Find(Of TextBox)(panel, "RadTextBox_Path")
        box.Text = config
        ' OnKeyUp is protected and is reached through CallHidden; the check after reopening relies
        ' on key-up being the step that keeps the typed path.
        CallHidden(box, "OnKeyUp", New KeyEventArgs(Keys.G))
        panel.Dispose()
        panel = New DbPanel.Form_Principale
        panel.Show()
        Assert.Equal(config, Find(Of TextBox)(panel, "RadTextBox_Path").Text)
        panel.Dispose()
    End Sub

    <Fact>
    Public Sub Access020_TestShowsTheProviderErrorAndSavesNothing()
        ' Read first so that the end of the test can show that neither the failed tests nor OK
        ' changed the stored path.
        Dim before As Object = Setting020("Database_Access_UltimoPath")
        Dim dialog As New DbPanel.Database_Access
        dialog.Show()
        ' For a file that does not exist, the only message is the prompt to choose a database, not
        ' a provider error.
        Find(Of TextBox)(dialog, "RadTextBox_Path").Text = Path.Combine(Path.GetTempPath(), "manca.mdb")
        Dim missing As List(Of String) = Messages(Sub() Click(dialog, "RadButton_Test"))
        ' This file exists but is not a database, so Test and OK each show a connection failure,
        ' which gives two messages.
        Find(Of TextBox)(dialog, "RadTextBox_Path").Text = NewFile("negozio.mdb", "x")
        Dim seen As List(Of String) = Messages(Sub()
                                                          Click(dialog, "RadButton_Test")
                                                          Click(dialog, "RadButton_OK")
                                                      End Sub)
        dialog.Dispose()

        Assert.Equal({"Seleziona il database da usare con DORSAZA Gestione del tuo negozio"}, missing)
        Assert.Equal(2, seen.Count)
        ' The pattern needs "NON riuscito", a line break with or without \r, then "Motivo: "
        ' followed by a non-space character, so the reason can never be empty.
        Assert.All(seen, Sub(m) Assert.Matches("^Collegamento con database Access NON riuscito\r?\nMotivo: \S", m))
        Assert.Equal(before, Setting020("Database_Access_UltimoPath"))
    End Sub

    <Fact>
    Public Sub SqlServer020_TestShowsTheProviderErrorAndSavesNothing()
        Dim dialog As New DbPanel.Database_SqlServer
        dialog.Show()
        ' No server answers on the test machine, so Browse shows one message.
        Dim browse As List(Of String) = Messages(Sub() Click(dialog, "RadButton_Browse"))
        Click(dialog, "RadButton_Default")
        Assert.Equal("DorsaZa", Find(Of TextBox)(dialog, "RadTextBox_User").Text)
        Find(Of TextBox)(dialog, "RadTextBox_Path").Text = "127.0.0.1"
        Dim seen As List(Of String) = Messages(Sub()
                                                          Click(dialog, "RadButton_Test")
                                                          Click(dialog, "RadButton_OK")
                                                      End Sub)
        dialog.Dispose()

        Assert.StartsWith("Non sono stati rilevati Sql Server in rete", browse.Single())
        Assert.Equal(2, seen.Count)
        Assert.All(seen, Sub(m) Assert.Matches("^Collegamento con database Sql Server NON riuscito\r?\nMotivo: \S", m))
        ' After only failed tests, OK must leave the stored instance empty.
        Assert.Equal("", Setting020("Database_SqlServer_Istanza"))
    End Sub

End Class
