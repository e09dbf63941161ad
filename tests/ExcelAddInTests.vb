Imports System.Windows.Forms
Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports Microsoft.Office.Tools.Ribbon
Imports Xunit

''' <summary>021 Excel add-in: each ribbon button, clicked in the Excel stand-in, on the run script's MariaDB.</summary>
Public Class ExcelAddInTests
    Private ReadOnly addIn As DORSAZA.ThisAddIn
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly tag As String = "XL" & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper()

    Public Sub New()
        Dim config = IO.Path.Combine(IO.Path.GetTempPath(), "dorsaza-excel.config")
        IO.File.WriteAllText(config, TestDb.ConnectionString())
        Environment.SetEnvironmentVariable("DORSAZA_CONFIG", config)
        addIn = New DORSAZA.ThisAddIn()
        addIn.Ribbon_DORSAZA.PerformLoad()
    End Sub

    Private ReadOnly Property Sheet As Microsoft.Office.Interop.Excel.Worksheet
        Get
            Return addIn.Application.ActiveWorkbook.Worksheets(1)
        End Get
    End Property

    Private Function Control(name As String) As RibbonControl
        Dim all = addIn.Ribbon_DORSAZA.Tabs(0).Groups.SelectMany(Function(g) g.Items)
        all = all.Concat(all.OfType(Of RibbonButtonGroup)().SelectMany(Function(b) b.Items))
        Return all.First(Function(c) c.Name = name)
    End Function

    ''' <summary>A user's click; each message box shown meanwhile is read into messages and closed.</summary>
    Private Sub Click(name As String)
        Dim c = Control(name)
        messages.AddRange(TestForms.Messages(Sub() If TypeOf c Is RibbonCheckBox Then CType(c, RibbonCheckBox).PerformClick() Else CType(c, RibbonButton).PerformClick()))
    End Sub

    ''' <summary>The shown form of that name (earlier tests' ribbons keep theirs hidden), after its pending events ran.</summary>
    Private Function OpenForm(name As String) As Form
        Application.DoEvents()
        Return Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = name AndAlso f.Visible)
    End Function

    ''' <summary>The cells of a row, joined by "|", empty cells at the end left out.</summary>
    Private Function Row(r As Integer) As String
        Return String.Join("|", Enumerable.Range(1, 17).Select(Function(c) CStr(If(Sheet.Cells(r, c).Value, ""))).Reverse().SkipWhile(Function(v) v = "").Reverse())
    End Function

    Private Function Rows() As List(Of String)
        Dim last = Sheet.Cells.SpecialCells(Microsoft.Office.Interop.Excel.XlCellType.xlCellTypeLastCell).Row
        Return Enumerable.Range(1, last).Select(AddressOf Row).ToList()
    End Function

    <Fact>
    Public Sub ExportBanco_PicksDatesAndWritesTheSalesOfTheRange()
        Dim day = New Date(2003, 1, 1).AddDays(New Random().Next(3000))
        Dim banco As New Banco()
        banco.scriviNelBanco(tag, 2, "Vendita", 12.5, day, 0, "", 0, "", False, 22, False, 0, "")
        banco.scriviNelBanco(tag & "-DOPO", 1, "Vendita", 3, day.AddDays(2), 0, "", 0, "", False, 22, False, 0, "")

        Click("Button_Export_Banco")
        Dim picker = OpenForm("Form_DateSelection")
        CType(picker.Controls("MonthCalendar_Selection"), MonthCalendar).SelectionRange = New SelectionRange(day.AddDays(-1), day.AddDays(1))
        CType(picker.Controls("Button_OK"), Button).PerformClick()

        Dim sheetRows = Rows()
        Assert.Equal("Data|Codice|Descrizione|Q.ta|IVA|Importo|Cliente", sheetRows(0))
        Assert.Contains(sheetRows, Function(r) r.Contains("|" & tag & "|") AndAlso r.Contains("|2|22|12.5"))
        Assert.DoesNotContain(sheetRows, Function(r) r.Contains(tag & "-DOPO"))
        Assert.False(picker.Visible)
    End Sub

    <Theory>
    <InlineData("Button_Export_Anagrafica_Tutti", True, True)>
    <InlineData("Button_Export_Anagrafica_Clienti", True, False)>
    <InlineData("Button_Export_Anagrafica_Fornitori", False, True)>
    Public Sub ExportAnagrafica_WritesTheContactsOfTheButtonsType(button As String, customer As Boolean, supplier As Boolean)
        Dim anagrafica As New Anagrafica()
        anagrafica.Set(New Strutture.Contatto With {.RagioneSociale = tag & " Cliente", .TipoContatto = "Cliente", .Citta = "Roma"})
        anagrafica.Set(New Strutture.Contatto With {.RagioneSociale = tag & " Fornitore", .TipoContatto = "Fornitore"})

        Click(button)

        Dim sheetRows = Rows()
        Assert.StartsWith("Ragione Sociale|Partita IVA|Indirizzo|Città|", sheetRows(0))
        Assert.Equal(customer, sheetRows.Any(Function(r) r.StartsWith(tag & " Cliente|||Roma|")))
        Assert.Equal(supplier, sheetRows.Any(Function(r) r.StartsWith(tag & " Fornitore|")))
    End Sub

    Private Sub SaveItem(codice As String, quantitaFissa As Boolean)
        Dim articolo As New Strutture.Articolo With {.Codice = codice, .Descrizione = "Articolo " & codice, .Quantita = 4, .QuantitaFissa = quantitaFissa}
        Assert.True(New Magazzino().Set(articolo))
    End Sub

    <Fact>
    Public Sub ExportMagazzino_WritesEveryItem()
        SaveItem(tag, False)

        Click("Button_Export_Magazzino")

        Assert.StartsWith("Codice|Q.ta|Descrizione|Marca|Genere|", Rows()(0))
        Assert.Contains(Rows(), Function(r) r.StartsWith(tag & "|4|Articolo " & tag & "|"))
    End Sub

    <Fact>
    Public Sub ExportMagazzinoArticoliBloccati_WritesOnlyFixedQuantityItems()
        SaveItem(tag & "-F", True)
        SaveItem(tag & "-L", False)

        Click("Button_Export_Magazzino_Articoli_Bloccati")

        Assert.Contains(Rows(), Function(r) r.StartsWith(tag & "-F|"))
        Assert.DoesNotContain(Rows(), Function(r) r.StartsWith(tag & "-L|"))
    End Sub

    <Fact>
    Public Sub PrepareWS_ClearsTheSheetAndWritesThe17Headers()
        Sheet.Cells(5, 3).Value = "vecchio"

        Click("Button_Import_Magazzino_PrepareWS")

        Assert.Equal({"Codice|Q.ta|Q.ta minima|Descrizione|Descrizione secondaria|Marca|Genere|Categoria Merceologica|EAN13|Deposito|Fornitore|IVA|Listino no IVA|Pubblico no IVA|UM|Verificato|Note"}, Rows())
        Assert.StartsWith("Adesso inserisci i dati da importare", Assert.Single(messages))
    End Sub

    ''' <summary>Clicks Impostazioni, sets the form's check boxes as given and presses OK.</summary>
    Private Sub ImportSettings(articoloEsistente As Boolean, checkEAN13 As Boolean)
        Click("Button_Import_Magazzino_Impostazioni")
        Dim settings = OpenForm("Form_Magazzino_Import_Settings")
        CType(settings.Controls("CheckBox_ArticoloEsistente"), CheckBox).Checked = articoloEsistente
        CType(settings.Controls("CheckBox_CheckEAN13"), CheckBox).Checked = checkEAN13
        CType(settings.Controls("CheckBox_CreateEAN13"), CheckBox).Checked = True
        CType(settings.Controls("OK_Button"), Button).PerformClick()
        Assert.False(settings.Visible)
    End Sub

    Private Sub TypeRow(r As Integer, ParamArray cells As Object())
        For c = 0 To cells.Length - 1
            Sheet.Cells(r, c + 1).Value = cells(c)
        Next
    End Sub

    <Fact>
    Public Sub ImportSettings_OverwriteOffLeavesAnExistingItemAndCountsIt()
        SaveItem(tag, False)
        Click("Button_Import_Magazzino_PrepareWS")
        TypeRow(2, tag, 9, 0, "Nuova descrizione")

        ImportSettings(False, True)
        Click("Button_Import_Magazzino_DoIt")

        Assert.Equal("Articolo " & tag, New Magazzino().Get(tag, "", "", "").Descrizione)
        Assert.Equal(RGB(255, 0, 0), CInt(Sheet.Rows(2).EntireRow.Font.Color))
        Assert.Equal("Importazione articoli ultimata ma 1 non sono stati importati", messages.Last())
    End Sub

    <Fact>
    Public Sub ImportDoIt_SavesTheRowsWithANewEAN13AndTheirSupplier()
        Dim supplier = tag & " Lanificio", ean12 = "8" & New Random().Next(100000, 999999) & New Random().Next(10000, 99999)
        Call New Anagrafica().Set(New Strutture.Contatto With {.RagioneSociale = supplier, .TipoContatto = "Fornitore", .Citta = "Biella"})
        Click("Button_Import_Magazzino_PrepareWS")
        TypeRow(2, tag & "-1", 5, 1, "Maglia", "", "Dalvo", "Uomo", "Maglieria", ean12, "Negozio", supplier, 22, 10, 20, "PZ", "S", "nota")
        TypeRow(3, tag & "-2", 3, 0, "Sciarpa", "", "Dalvo", "Donna", "Accessori", "", "Negozio", tag & " Nuovo", 22, 8, 15, "PZ", "S", "")
        TypeRow(4, tag & "-3", 1, 0, "Guanti", "", "", "", "", "80012345")

        ImportSettings(True, True)
        Click("Button_Import_Magazzino_DoIt")

        Dim magazzino As New Magazzino()
        Dim maglia = magazzino.Get(tag & "-1", "", "", "")
        Assert.Matches("^" & ean12 & "\d$", maglia.EAN13)
        Assert.Equal(5, maglia.Quantita)
        Assert.Equal(supplier, maglia.Fornitore.RagioneSociale)
        Assert.Single(New Anagrafica().Get_Contatti(Objects.Enums.Contatti.Fornitore), Function(c) c.RagioneSociale = supplier)
        Dim sciarpa = magazzino.Get(tag & "-2", "", "", "")
        Assert.Matches("^\d{13}$", sciarpa.EAN13)
        Assert.Equal(tag & " Nuovo", sciarpa.Fornitore.RagioneSociale)
        Assert.True(New Anagrafica().Exists(tag & " Nuovo", Objects.Enums.Contatti.Fornitore))
        ' A code shorter than 12 digits gets a new one too.
        Assert.Matches("^\d{13}$", magazzino.Get(tag & "-3", "", "", "").EAN13)
        Assert.All({2, 3, 4}, Sub(r) Assert.Equal(RGB(0, 255, 0), CInt(Sheet.Rows(r).EntireRow.Font.Color)))
        Assert.Equal("Importazione articoli ultimata", messages.Last())
    End Sub

    <Fact>
    Public Sub ImportDoIt_InvalidEAN13StopsTheImportWithTheBarcodeError()
        Click("Button_Import_Magazzino_PrepareWS")
        TypeRow(2, tag, 1, 0, "Maglia", "", "", "", "", "80012345678X")

        ImportSettings(True, True)
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() Click("Button_Import_Magazzino_DoIt"))

        Assert.Equal("WriterSettingsException", ex.GetType().Name)
        Assert.Contains("digits", ex.Message)
        Assert.False(New Magazzino().Exists(tag))
        Assert.Equal(RGB(0, 0, 255), CInt(Sheet.Rows(2).EntireRow.Font.Color))
        Assert.Null(Application.OpenForms("Form_Status"))
    End Sub

    <Fact>
    Public Sub ExportEtichette_WritesTheLabelQueue()
        Dim etichetta As New Strutture.Etichetta With {.Codice = tag, .EAN13 = "8001234567893"}
        Call New Etichette().Set(etichetta)

        Click("Button_Export_Etichette")

        Assert.Equal("Codice|EAN13|Descrizione|Colore|Taglia", Rows()(0))
        Assert.Contains(Rows(), Function(r) r.StartsWith(tag & "|8001234567893"))
    End Sub

    <Fact>
    Public Sub DebugOption_CheckBoxUnlocksTheFolderAndTurnsDebugOnUntilClose()
        Dim impostazioni As New Impostazioni()
        Dim ribbon = addIn.Ribbon_DORSAZA
        Assert.StartsWith("DORSAZA Gestione del tuo negozio AddOn v.", ribbon.Tabs(0).Label)
        Assert.Equal(impostazioni.LogFolder, CType(Control("EditBox_Opzioni_DebugFolder"), RibbonEditBox).Text)
        Assert.False(Control("EditBox_Opzioni_DebugFolder").Enabled)

        Try
            Click("CheckBox_Opzioni_Debug")
            Click("Button_Export_Etichette")
            Assert.True(Control("EditBox_Opzioni_DebugFolder").Enabled)
            Assert.True(impostazioni.ModalitaDebug)

            ribbon.PerformClose()
            Assert.False(impostazioni.ModalitaDebug)
        Finally
            impostazioni.set(Objects.Enums.Impostazioni.ModalitaDebug, False)
        End Try
    End Sub
End Class
