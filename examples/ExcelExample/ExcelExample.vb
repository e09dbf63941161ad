' Plays Excel's part for the DORSAZA add-in (021): loads the add-in, clicks its ribbon's buttons as a
' user would, answers its windows (date picker, import settings, messages) and prints the worksheet.
'   ExcelExample [from to]   dates as yyyy-MM-dd for the sales export (default: the last 30 days)
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon

Module ExcelExample
    Private addIn As DORSAZA.ThisAddIn

    Sub Main(args As String())
        Dim dateTo As Date = If(args.Length > 1, Date.Parse(args(1)), Date.Today)
        Dim dateFrom As Date = If(args.Length > 0, Date.Parse(args(0)), dateTo.AddDays(-29))
        AddHandler Application.Idle, AddressOf AnswerMessages

        addIn = New DORSAZA.ThisAddIn()
        addIn.Ribbon_DORSAZA.PerformLoad()
        Console.WriteLine("Ribbon: " & addIn.Ribbon_DORSAZA.Tabs(0).Label)

        ' Import: prepare the sheet, type two items (the second with no EAN-13 and a supplier), set the
        ' import options, import.
        Click("Button_Import_Magazzino_PrepareWS")
        Dim sheet = addIn.Application.ActiveWorkbook.Worksheets(1)
        Dim items = {New Object() {"ESEMPIO-1", 5, 1, "Maglia di cotone", "girocollo", "Dalvo", "Uomo", "Maglieria", "801234567890", "Negozio", "", 22, 10, 20, "PZ", "S", "importata da Excel"},
                     New Object() {"ESEMPIO-2", 3, 0, "Sciarpa di lana", "", "Dalvo", "Donna", "Accessori", "", "Negozio", "Lanificio Esempio", 22, 8, 15, "PZ", "S", ""}}
        For r = 0 To 1
            For c = 0 To 16
                sheet.Cells(r + 2, c + 1).Value = items(r)(c)
            Next
        Next
        Click("Button_Import_Magazzino_Impostazioni")
        Dim settings = OpenForm("Form_Magazzino_Import_Settings")
        CType(settings.Controls("CheckBox_ArticoloEsistente"), CheckBox).Checked = True
        CType(settings.Controls("OK_Button"), Button).PerformClick()
        Click("Button_Import_Magazzino_DoIt")
        PrintSheet("Foglio dopo l'importazione (verde: importato, rosso: no)")

        ' The shop's counter sells one piece of the first item, so that there is a sale to export.
        Dim sold = New DALVOTEC.DORSAZA.SDK.Net.Banco().scriviNelBanco("ESEMPIO-1", 1, "Vendita", 24.4, Now, 0, "", 0, "", False, 22, False, 0, "Dalvo")
        Console.WriteLine("Banco: vendita di ESEMPIO-1 registrata: " & sold)

        ' Sales export: the date picker opens; pick the range and press OK.
        Click("Button_Export_Banco")
        Dim picker = OpenForm("Form_DateSelection")
        CType(picker.Controls("MonthCalendar_Selection"), MonthCalendar).SelectionRange = New SelectionRange(dateFrom, dateTo)
        CType(picker.Controls("Button_OK"), Button).PerformClick()
        PrintSheet("Vendite dal " & dateFrom.ToShortDateString & " al " & dateTo.ToShortDateString)

        addIn.Ribbon_DORSAZA.PerformClose()
    End Sub

    Private Function Find(items As IEnumerable(Of RibbonControl), name As String) As RibbonControl
        For Each item In items
            If item.Name = name Then Return item
            If TypeOf item Is RibbonButtonGroup Then
                Dim inner = Find(CType(item, RibbonButtonGroup).Items, name)
                If inner IsNot Nothing Then Return inner
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>A user's click on the ribbon's button of that name.</summary>
    Private Sub Click(name As String)
        Console.WriteLine("> " & name)
        For Each group In addIn.Ribbon_DORSAZA.Tabs(0).Groups
            Dim button = TryCast(Find(group.Items, name), RibbonButton)
            If button IsNot Nothing Then button.PerformClick() : Return
        Next
        Throw New ArgumentException("no ribbon button " & name)
    End Sub

    Private Function OpenForm(name As String) As Form
        Application.DoEvents()
        Return Application.OpenForms(name)
    End Function

    ''' <summary>The user reads each message box, then presses OK (runs while a box waits).</summary>
    Private Sub AnswerMessages(sender As Object, e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Dim text = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
            Console.WriteLine("  [" & box.Text & "] " & CStr(text).Replace(vbCrLf, " "))
            box.Close()
        Next
    End Sub

    Private Sub PrintSheet(title As String)
        Dim sheet = addIn.Application.ActiveWorkbook.Worksheets(1)
        Dim last = sheet.Cells.SpecialCells(Microsoft.Office.Interop.Excel.XlCellType.xlCellTypeLastCell)
        Console.WriteLine("== " & title)
        For r = 1 To last.Row
            Dim cells = Enumerable.Range(1, 17).Select(Function(c) CStr(If(sheet.Cells(r, c).Value, ""))).Reverse().SkipWhile(Function(v) v = "").Reverse()
            Dim color = CInt(sheet.Rows(r).EntireRow.Font.Color)
            Console.WriteLine(r & ": " & String.Join(" | ", cells) & If(color = 0, "", "   [" & If(color = RGB(0, 255, 0), "verde", If(color = RGB(255, 0, 0), "rosso", color.ToString)) & "]"))
        Next
    End Sub
End Module
