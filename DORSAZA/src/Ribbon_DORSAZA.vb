' Adds an Excel workbook ribbon tab whose buttons copy shop data from the SDK's Banco, Anagrafica,
' Magazzino and Etichette objects into the first worksheet of the active workbook. The same tab
' also loads warehouse articles from that sheet back into Magazzino. Every export follows the same
' order: show the wait cursor, push the Debug checkbox state through updateDorsaZaLog, fetch a
' list, clear the sheet with pulisciWorkSheet, and then write a header row plus one row per item.
' The sales export is split across two calls: the button only opens the date form, and the form's
' Click_OK event starts the export. The debug flag read at Load is compared again on Close.
Imports Microsoft.Office.Tools.Ribbon
Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects

Public Class Ribbon_DORSAZA
    Inherits Microsoft.Office.Tools.Ribbon.OfficeRibbon

    ''' <summary>
    ''' Single date form reused for every date request; Caller must be set before Show so that
    ''' Click_OK knows which export to run.
    ''' </summary>
    Private WithEvents form_DateSelection As Form_DateSelection = New Form_DateSelection
    ''' <summary>
    ''' Shown by the Impostazioni button in the Magazzino group; this class only calls Show on it
    ''' and reads no result from it.
    ''' </summary>
    Private WithEvents form_Magazzino_Import_Settings As Form_Magazzino_Import_Settings = New Form_Magazzino_Import_Settings
    ''' <summary>
    ''' The SDK objects are created together with the ribbon and declared WithEvents so that their
    ''' Message events reach the MsgBox handlers below; Impostazioni has no handler in this class.
    ''' </summary>
    Private WithEvents dorsaza_Banco As Banco = New Banco
    Private WithEvents dorsaza_Anagrafica As Anagrafica = New Anagrafica
    Private WithEvents dorsaza_Magazzino As Magazzino = New Magazzino
    Private WithEvents dorsaza_Etichette As Etichette = New Etichette
    Private WithEvents dorsaza_Impostazioni As Impostazioni = New Impostazioni
    ''' <summary>
    ''' Snapshot of Impostazioni.ModalitaDebug taken at Load; it is assigned only there, and the
    ''' Close handler writes it back when the stored value differs.
    ''' </summary>
    Private dorsaza_ModalitaDebug As Boolean = False

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's parameterless constructor, so InitializeComponent runs
        ' before the ribbon is added to the designer container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' InitializeComponent builds the tab, groups and buttons; the WithEvents fields below must
        ' exist before any Handles clause can fire.
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposes the designer container only on an explicit Dispose; the base class is disposed
        ' in every case, even if that call throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim RibbonDialogLauncherImpl6 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = New Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher()
        Dim RibbonDialogLauncherImpl7 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = New Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher()
        Dim RibbonDialogLauncherImpl8 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = New Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ribbon_DORSAZA))
        Dim RibbonDialogLauncherImpl9 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = New Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher()
        Dim RibbonDialogLauncherImpl10 As Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher = New Microsoft.Office.Tools.Ribbon.RibbonDialogLauncher()
        Me.Tab_Principale = New Microsoft.Office.Tools.Ribbon.RibbonTab()
        Me.Group_Banco = New Microsoft.Office.Tools.Ribbon.RibbonGroup()
        Me.Button_Export_Banco = New Microsoft.Office.Tools.Ribbon.RibbonButton()
        Me.Group_Anagrafica = New Microsoft.Office.Tools.Ribbon.RibbonGroup()
        Me.Button_Export_Anagrafica_Tutti = New Microsoft.Office.Tools.Ribbon.RibbonButton()
        Me.Button_Export_Anagrafica_Clienti = New Microsoft.Office.Tools.Ribbon.RibbonButton()
        Me.Button_Export_Anagrafica_Fornitori = New Microsoft.Office.Tools.Ribbon.RibbonButton()
        Me.Group_Magazzino = New Microsoft.Office.Tools.Ribbon.RibbonGroup()
        Me.Button_Export_Magazzino = New Microsoft.Office.Tools.Ribbon.RibbonButton()
        Me.Button_Export_Magazzino_Articoli_Bloccati = New Microsoft.Office.Tools.Ribbon.RibbonButton()
        Me.Separator1 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator()
        Me.Label1 = New Microsoft.Office.Tools.Ribbon.RibbonLabel()
        Me.Button_Import_Magazzino_Impostazioni = New Microsoft.Office.Tools.Ribbon.RibbonButton()
        Me.ButtonGroup1 = New Microsoft.Office.Tools.Ribbon.RibbonButtonGroup()
        Me.Button_Import_Magazzino_PrepareWS = New Microsoft.Office.Tools.Ribbon.RibbonButton()
        Me.Button_Import_Magazzino_DoIt = New Microsoft.Office.Tools.Ribbon.RibbonButton()
        Me.Group_Etichette = New Microsoft.Office.Tools.Ribbon.RibbonGroup()
        Me.Button_Export_Etichette = New Microsoft.Office.Tools.Ribbon.RibbonButton()
        Me.Group_Options = New Microsoft.Office.Tools.Ribbon.RibbonGroup()
        Me.CheckBox_Opzioni_Debug = New Microsoft.Office.Tools.Ribbon.RibbonCheckBox()
        Me.EditBox_Opzioni_DebugFolder = New Microsoft.Office.Tools.Ribbon.RibbonEditBox()
        Me.Tab_Principale.SuspendLayout()
        Me.Group_Banco.SuspendLayout()
        Me.Group_Anagrafica.SuspendLayout()
        Me.Group_Magazzino.SuspendLayout()
        Me.ButtonGroup1.SuspendLayout()
        Me.Group_Etichette.SuspendLayout()
        Me.Group_Options.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab_Principale
        '
        Me.Tab_Principale.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.Tab_Principale.Groups.Add(Me.Group_Banco)
        Me.Tab_Principale.Groups.Add(Me.Group_Anagrafica)
        Me.Tab_Principale.Groups.Add(Me.Group_Magazzino)
        Me.Tab_Principale.Groups.Add(Me.Group_Etichette)
        Me.Tab_Principale.Groups.Add(Me.Group_Options)
        Me.Tab_Principale.Label = "TabAddIns"
        Me.Tab_Principale.Name = "Tab_Principale"
        '
        'Group_Banco
        '
        Me.Group_Banco.DialogLauncher = RibbonDialogLauncherImpl6
        Me.Group_Banco.Items.Add(Me.Button_Export_Banco)
        Me.Group_Banco.Label = "Banco"
        Me.Group_Banco.Name = "Group_Banco"
        '
        'Button_Export_Banco
        '
        Me.Button_Export_Banco.Image = My.Resources._1downarrow
        Me.Button_Export_Banco.Label = "Esporta le vendite"
        Me.Button_Export_Banco.Name = "Button_Export_Banco"
        Me.Button_Export_Banco.ShowImage = True
        '
        'Group_Anagrafica
        '
        Me.Group_Anagrafica.DialogLauncher = RibbonDialogLauncherImpl7
        Me.Group_Anagrafica.Items.Add(Me.Button_Export_Anagrafica_Tutti)
        Me.Group_Anagrafica.Items.Add(Me.Button_Export_Anagrafica_Clienti)
        Me.Group_Anagrafica.Items.Add(Me.Button_Export_Anagrafica_Fornitori)
        Me.Group_Anagrafica.Label = "Anagrafica"
        Me.Group_Anagrafica.Name = "Group_Anagrafica"
        '
        'Button_Export_Anagrafica_Tutti
        '
        Me.Button_Export_Anagrafica_Tutti.Image = My.Resources._1downarrow
        Me.Button_Export_Anagrafica_Tutti.Label = "Esporta tutti"
        Me.Button_Export_Anagrafica_Tutti.Name = "Button_Export_Anagrafica_Tutti"
        Me.Button_Export_Anagrafica_Tutti.ShowImage = True
        '
        'Button_Export_Anagrafica_Clienti
        '
        Me.Button_Export_Anagrafica_Clienti.Image = My.Resources._1downarrow
        Me.Button_Export_Anagrafica_Clienti.Label = "Esporta clienti"
        Me.Button_Export_Anagrafica_Clienti.Name = "Button_Export_Anagrafica_Clienti"
        Me.Button_Export_Anagrafica_Clienti.ShowImage = True
        '
        'Button_Export_Anagrafica_Fornitori
        '
        Me.Button_Export_Anagrafica_Fornitori.Image = My.Resources._1downarrow
        Me.Button_Export_Anagrafica_Fornitori.Label = "Esporta fornitori"
        Me.Button_Export_Anagrafica_Fornitori.Name = "Button_Export_Anagrafica_Fornitori"
        Me.Button_Export_Anagrafica_Fornitori.ShowImage = True
        '
        'Group_Magazzino
        '
        Me.Group_Magazzino.DialogLauncher = RibbonDialogLauncherImpl8
        Me.Group_Magazzino.Items.Add(Me.Button_Export_Magazzino)
        Me.Group_Magazzino.Items.Add(Me.Button_Export_Magazzino_Articoli_Bloccati)
        Me.Group_Magazzino.Items.Add(Me.Separator1)
        Me.Group_Magazzino.Items.Add(Me.Label1)
        Me.Group_Magazzino.Items.Add(Me.Button_Import_Magazzino_Impostazioni)
        Me.Group_Magazzino.Items.Add(Me.ButtonGroup1)
        Me.Group_Magazzino.Label = "Magazzino"
        Me.Group_Magazzino.Name = "Group_Magazzino"
        '
        'Button_Export_Magazzino
        '
        Me.Button_Export_Magazzino.Image = My.Resources._1downarrow
        Me.Button_Export_Magazzino.Label = "Esporta tutto il magazzino"
        Me.Button_Export_Magazzino.Name = "Button_Export_Magazzino"
        Me.Button_Export_Magazzino.ShowImage = True
        '
        'Button_Export_Magazzino_Articoli_Bloccati
        '
        Me.Button_Export_Magazzino_Articoli_Bloccati.Image = My.Resources._1downarrow
        Me.Button_Export_Magazzino_Articoli_Bloccati.Label = "Esporta tutti gli articoli a quantità fissa"
        Me.Button_Export_Magazzino_Articoli_Bloccati.Name = "Button_Export_Magazzino_Articoli_Bloccati"
        Me.Button_Export_Magazzino_Articoli_Bloccati.ShowImage = True
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'Label1
        '
        Me.Label1.Label = "Importazione"
        Me.Label1.Name = "Label1"
        '
        'Button_Import_Magazzino_Impostazioni
        '
        Me.Button_Import_Magazzino_Impostazioni.Image = CType(resources.GetObject("Button_Import_Magazzino_Impostazioni.Image"), System.Drawing.Image)
        Me.Button_Import_Magazzino_Impostazioni.Label = "Impostazioni"
        Me.Button_Import_Magazzino_Impostazioni.Name = "Button_Import_Magazzino_Impostazioni"
        Me.Button_Import_Magazzino_Impostazioni.ShowImage = True
        '
        'ButtonGroup1
        '
        Me.ButtonGroup1.Items.Add(Me.Button_Import_Magazzino_PrepareWS)
        Me.ButtonGroup1.Items.Add(Me.Button_Import_Magazzino_DoIt)
        Me.ButtonGroup1.Name = "ButtonGroup1"
        '
        'Button_Import_Magazzino_PrepareWS
        '
        Me.Button_Import_Magazzino_PrepareWS.Image = CType(resources.GetObject("Button_Import_Magazzino_PrepareWS.Image"), System.Drawing.Image)
        Me.Button_Import_Magazzino_PrepareWS.Label = "Prepara"
        Me.Button_Import_Magazzino_PrepareWS.Name = "Button_Import_Magazzino_PrepareWS"
        Me.Button_Import_Magazzino_PrepareWS.ScreenTip = "Prepara il foglio per l'importazione successiva"
        Me.Button_Import_Magazzino_PrepareWS.ShowImage = True
        '
        'Button_Import_Magazzino_DoIt
        '
        Me.Button_Import_Magazzino_DoIt.Image = CType(resources.GetObject("Button_Import_Magazzino_DoIt.Image"), System.Drawing.Image)
        Me.Button_Import_Magazzino_DoIt.Label = "Importa"
        Me.Button_Import_Magazzino_DoIt.Name = "Button_Import_Magazzino_DoIt"
        Me.Button_Import_Magazzino_DoIt.ScreenTip = "Avvia l'importazione"
        Me.Button_Import_Magazzino_DoIt.ShowImage = True
        '
        'Group_Etichette
        '
        Me.Group_Etichette.DialogLauncher = RibbonDialogLauncherImpl9
        Me.Group_Etichette.Items.Add(Me.Button_Export_Etichette)
        Me.Group_Etichette.Label = "Etichette"
        Me.Group_Etichette.Name = "Group_Etichette"
        '
        'Button_Export_Etichette
        '
        Me.Button_Export_Etichette.Image = My.Resources._1downarrow
        Me.Button_Export_Etichette.Label = "Esporta la coda etichette"
        Me.Button_Export_Etichette.Name = "Button_Export_Etichette"
        Me.Button_Export_Etichette.ShowImage = True
        '
        'Group_Options
        '
        Me.Group_Options.DialogLauncher = RibbonDialogLauncherImpl10
        Me.Group_Options.Items.Add(Me.CheckBox_Opzioni_Debug)
        Me.Group_Options.Items.Add(Me.EditBox_Opzioni_DebugFolder)
        Me.Group_Options.Label = "Opzioni"
        Me.Group_Options.Name = "Group_Options"
        '
        'CheckBox_Opzioni_Debug
        '
        Me.CheckBox_Opzioni_Debug.Label = "Debug"
        Me.CheckBox_Opzioni_Debug.Name = "CheckBox_Opzioni_Debug"
        Me.CheckBox_Opzioni_Debug.ScreenTip = "Attiva la modalità di debug durante le operazioni di import/export; questo genera" & _
    " un file contenente tutte le operazioni eseguite. Da usare solo se richiesto dal" & _
    " supporto tecnico"
        '
        'EditBox_Opzioni_DebugFolder
        '
        Me.EditBox_Opzioni_DebugFolder.Enabled = False
        Me.EditBox_Opzioni_DebugFolder.Label = "Folder"
        Me.EditBox_Opzioni_DebugFolder.Name = "EditBox_Opzioni_DebugFolder"
        Me.EditBox_Opzioni_DebugFolder.ScreenTip = "Percorso dove il log è creato"
        Me.EditBox_Opzioni_DebugFolder.Text = Nothing
        '
        'Ribbon_DORSAZA
        '
        Me.Name = "Ribbon_DORSAZA"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.Tab_Principale)
        Me.Tab_Principale.ResumeLayout(False)
        Me.Tab_Principale.PerformLayout()
        Me.Group_Banco.ResumeLayout(False)
        Me.Group_Banco.PerformLayout()
        Me.Group_Anagrafica.ResumeLayout(False)
        Me.Group_Anagrafica.PerformLayout()
        Me.Group_Magazzino.ResumeLayout(False)
        Me.Group_Magazzino.PerformLayout()
        Me.ButtonGroup1.ResumeLayout(False)
        Me.ButtonGroup1.PerformLayout()
        Me.Group_Etichette.ResumeLayout(False)
        Me.Group_Etichette.PerformLayout()
        Me.Group_Options.ResumeLayout(False)
        Me.Group_Options.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Fields filled by InitializeComponent; declaring them WithEvents lets the Handles clauses
    ''' below attach to their Click, TextChanged and similar events.
    ''' </summary>
    Friend WithEvents Tab_Principale As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group_Banco As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_Export_Banco As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group_Anagrafica As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_Export_Anagrafica_Tutti As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button_Export_Anagrafica_Clienti As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button_Export_Anagrafica_Fornitori As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group_Magazzino As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_Export_Magazzino As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button_Export_Magazzino_Articoli_Bloccati As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Button_Import_Magazzino_PrepareWS As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Button_Import_Magazzino_DoIt As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonGroup1 As Microsoft.Office.Tools.Ribbon.RibbonButtonGroup
    Friend WithEvents Label1 As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents Button_Import_Magazzino_Impostazioni As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group_Etichette As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Button_Export_Etichette As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group_Options As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents CheckBox_Opzioni_Debug As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents EditBox_Opzioni_DebugFolder As Microsoft.Office.Tools.Ribbon.RibbonEditBox


    ''' <summary>
    ''' Hides the date form first and then dispatches on the caller tag; only Banco_Esporta starts
    ''' work, so any other caller just closes the form.
    ''' </summary>
    Private Sub form_DateSelection_Click_OK(ByVal from As Date, ByVal [to] As Date, ByVal caller As Enums.Caller) Handles form_DateSelection.Click_OK
        form_DateSelection.Hide()
        Select Case caller
            Case Enums.Caller.Banco_Esporta
                esporta_Banco(from, [to])
        End Select

    End Sub

    ''' <summary>
    ''' Empties the target sheet before each export and before the import template is written. It
    ''' finds the last used row through xlCellTypeLastCell and deletes whole rows one by one.
    ''' </summary>
    Private Sub pulisciWorkSheet()
        Try
            Dim lastLine As Integer

            With get_activeWorkSheet()
                lastLine = .Cells.SpecialCells(Microsoft.Office.Interop.Excel.XlCellType.xlCellTypeLastCell).Row
                ' Deletes from the bottom up, for example rows 5, 4, 3, 2, 1, so that removing a
                ' row never shifts a row still to be visited.
                For i As Integer = lastLine To 1 Step -1
                    .Rows(i).EntireRow.Delete()
                Next
            End With

        Catch ex As Exception
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Always returns Worksheets(1) of the active workbook, not the selected sheet, so every export
    ''' and the import work on the first tab. If no workbook is open, the member access throws, and
    ''' the exception is rethrown.
    ''' </summary>
    Private Function get_activeWorkSheet() As Microsoft.Office.Interop.Excel.Worksheet
        Try
            Return Globals.ThisAddIn.Application.ActiveWorkbook.Worksheets(1)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Shows any message raised by the Banco SDK object, prefixed with a fixed title line.
    ''' </summary>
    Private Sub dorsaza_banco_Message(Message As String) Handles dorsaza_Banco.Message
        MsgBox("Messaggio dal banco " + vbCrLf + Message)
    End Sub


    ''' <summary>
    ''' Only records the caller and opens the form; the export itself runs later from
    ''' form_DateSelection_Click_OK with the chosen dates.
    ''' </summary>
    Private Sub Button_Export_Banco_Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles Button_Export_Banco.Click
        form_DateSelection.Caller = Enums.Caller.Banco_Esporta
        form_DateSelection.Show()
    End Sub

    ''' <summary>
    ''' Exports sales between two dates. When either date fails Formatter.Is.Date, nothing is
    ''' fetched and the sheet keeps its current content.
    ''' </summary>
    Private Sub esporta_Banco(ByVal dataInizio As Date, ByVal dataFine As Date)
        Try
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait
            Me.updateDorsaZaLog()

            ' And evaluates both date checks even when the first fails.
            If dorsaza_Banco.Formatter.Is.Date(dataInizio) And dorsaza_Banco.Formatter.Is.Date(dataFine) Then
                Dim vendite As List(Of Objects.Strutture.ArticoloBanco)
                vendite = dorsaza_Banco.Get_Banco(dataInizio, dataFine)
                ' The sheet is cleared only after the fetch succeeds, so a failing Get_Banco
                ' leaves the old content in place; an empty result leaves a blank sheet without
                ' headers.
                pulisciWorkSheet()
                If vendite.Count > 0 Then
                    popola_Banco_Vendite(vendite)
                End If
            End If

        Catch ex As Exception
            Throw ex

        Finally
            ' The cursor is restored in Finally, so an exception from the SDK or from Excel still
            ' returns the default pointer.
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
        End Try

    End Sub

    ''' <summary>
    ''' Writes a 7-column header in row 1 and one sale per row from row 2; rowVendita is a
    ''' zero-based offset, so the third sale lands in row 4.
    ''' </summary>
    Private Sub popola_Banco_Vendite(ByVal vendite As List(Of Objects.Strutture.ArticoloBanco))

        Try
            With get_activeWorkSheet()

                .Cells(1, 1).Value = "Data"
                .Cells(1, 2).Value = "Codice"
                .Cells(1, 3).Value = "Descrizione"
                .Cells(1, 4).Value = "Q.ta"
                .Cells(1, 5).Value = "IVA"
                .Cells(1, 6).Value = "Importo"
                .Cells(1, 7).Value = "Cliente"

                Dim rowVendita As Integer = 0
                For Each vendita As Objects.Strutture.ArticoloBanco In vendite
                    .Cells(rowVendita + 2, 1).Value = vendita.DataVendita
                    .Cells(rowVendita + 2, 2).Value = vendita.Codice
                    .Cells(rowVendita + 2, 3).Value = vendita.DescrizionesuEtichetta
                    .Cells(rowVendita + 2, 4).Value = vendita.Quantita
                    .Cells(rowVendita + 2, 5).Value = vendita.IVA
                    .Cells(rowVendita + 2, 6).Value = vendita.PrezzoFinaleVenditaIvato
                    ' Joins name and VAT number with no space, for example RagioneSociale "ABC"
                    ' and PartitaIVA "123" become "ABC(123)".
                    .Cells(rowVendita + 2, 7).Value = vendita.Cliente.RagioneSociale & "(" & vendita.Cliente.PartitaIVA & ")"
                    rowVendita += 1
                Next
                ' AutoFit runs once after all rows are written, so the widths reflect the longest
                ' value in each column.
                .Columns.EntireColumn.AutoFit()
            End With

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Shows any message raised by the Anagrafica SDK object.
    ''' </summary>
    Private Sub dorsaza_anagrafica_Message(Message As String) Handles dorsaza_Anagrafica.Message
        MsgBox("Messaggio dall'anagrafica " + vbCrLf + Message)
    End Sub

    Private Sub Button_Export_Anagrafica_Tutti_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Export_Anagrafica_Tutti.Click
        ' Passing 99 makes esporta_Anagrafica call Get_Contatti with no type argument instead of
        ' filtering by a contact type.
        Me.esporta_Anagrafica(99)
    End Sub

    Private Sub Button_Export_Anagrafica_Clienti_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Export_Anagrafica_Clienti.Click
        Me.esporta_Anagrafica(Objects.Enums.Contatti.Cliente)
    End Sub

    Private Sub Button_Export_Anagrafica_Fornitori_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Export_Anagrafica_Fornitori.Click
        Me.esporta_Anagrafica(Objects.Enums.Contatti.Fornitore)
    End Sub

    ''' <summary>
    ''' Exports contacts, either filtered by the given type or unfiltered when the value is 99,
    ''' following the same cursor, log, clear and fill order as the other exports.
    ''' </summary>
    Private Sub esporta_Anagrafica(ByVal tipoContatto As Objects.Enums.Contatti)
        Try
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait
            Me.updateDorsaZaLog()

            ' The empty list is always replaced by one of the two branches below.
            Dim contatti As List(Of Objects.Strutture.Contatto) = New List(Of Objects.Strutture.Contatto)
            If tipoContatto = 99 Then
                contatti = dorsaza_Anagrafica.Get_Contatti
            Else
                contatti = dorsaza_Anagrafica.Get_Contatti(tipoContatto)
            End If

            pulisciWorkSheet()
            If contatti.Count > 0 Then
                popola_Anagrafica(contatti)
            End If


        Catch ex As Exception
            Throw ex

        Finally
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
        End Try

    End Sub

    ''' <summary>
    ''' Writes an 11-column contact layout, header in row 1 and data from row 2, with columns
    ''' matching the header order one to one.
    ''' </summary>
    Private Sub popola_Anagrafica(ByVal contatti As List(Of Objects.Strutture.Contatto))

        Try
            With get_activeWorkSheet()

                .Cells(1, 1).Value = "Ragione Sociale"
                .Cells(1, 2).Value = "Partita IVA"
                .Cells(1, 3).Value = "Indirizzo"
                .Cells(1, 4).Value = "Città"
                .Cells(1, 5).Value = "Provincia"
                .Cells(1, 6).Value = "CAP"
                .Cells(1, 7).Value = "Numero Telefono"
                .Cells(1, 8).Value = "Numero Fax"
                .Cells(1, 9).Value = "Tipo Contatto"
                .Cells(1, 10).Value = "Email"
                .Cells(1, 11).Value = "Indirizzo Web"

                Dim rowContatto As Integer = 0
                For Each contatto As Objects.Strutture.Contatto In contatti
                    .Cells(rowContatto + 2, 1).Value = contatto.RagioneSociale
                    .Cells(rowContatto + 2, 2).Value = contatto.PartitaIVA
                    .Cells(rowContatto + 2, 3).Value = contatto.Indirizzo
                    .Cells(rowContatto + 2, 4).Value = contatto.Citta
                    .Cells(rowContatto + 2, 5).Value = contatto.Provincia
                    .Cells(rowContatto + 2, 6).Value = contatto.CAP
                    .Cells(rowContatto + 2, 7).Value = contatto.Telefono
                    .Cells(rowContatto + 2, 8).Value = contatto.Fax
                    ' TipoContatto is written exactly as the SDK returns it, with no mapping to a
                    ' label.
                    .Cells(rowContatto + 2, 9).Value = contatto.TipoContatto
                    .Cells(rowContatto + 2, 10).Value = contatto.Email
                    .Cells(rowContatto + 2, 11).Value = contatto.IndirizzoWEB
                    rowContatto += 1
                Next
                .Columns.EntireColumn.AutoFit()

            End With

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Shows any message raised by the Magazzino SDK object held in the field; the local Magazzino
    ''' used by importa_Magazzino is not wired to this handler.
    ''' </summary>
    Private Sub dorsaza_magazzino_Message(Message As String) Handles dorsaza_Magazzino.Message
        MsgBox("Messaggio dal magazzino" + vbCrLf + Message)
    End Sub

    ''' <summary>
    ''' Exports every article returned by Get_Magazzino, using the same layout as the fixed-quantity
    ''' export.
    ''' </summary>
    Private Sub esporta_Magazzino()
        Try
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait
            Me.updateDorsaZaLog()

            Dim articoli As List(Of Objects.Strutture.Articolo)
            articoli = dorsaza_Magazzino.Get_Magazzino()

            pulisciWorkSheet()
            If articoli.Count > 0 Then
                popola_Magazzino(articoli)
            End If

        Catch ex As Exception
            Throw ex

        Finally
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as esporta_Magazzino but with the list from Get_Articoli_Bloccati; both write
    ''' through popola_Magazzino.
    ''' </summary>
    Private Sub esporta_Magazzino_ArticoliBloccati()
        Try
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait
            Me.updateDorsaZaLog()

            Dim articoli As List(Of Objects.Strutture.Articolo)
            articoli = dorsaza_Magazzino.Get_Articoli_Bloccati()

            pulisciWorkSheet()
            If articoli.Count > 0 Then
                popola_Magazzino(articoli)
            End If

        Catch ex As Exception
            Throw ex

        Finally
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
        End Try

    End Sub

    ''' <summary>
    ''' Writes 14 columns; this order differs from the 17-column import template, so
    ''' importa_Magazzino reads other columns than the ones written here.
    ''' </summary>
    Private Sub popola_Magazzino(ByVal articoli As List(Of Objects.Strutture.Articolo))

        Try
            With get_activeWorkSheet()

                .Cells(1, 1).Value = "Codice"
                .Cells(1, 2).Value = "Q.ta"
                .Cells(1, 3).Value = "Descrizione"
                .Cells(1, 4).Value = "Marca"
                .Cells(1, 5).Value = "Genere"
                .Cells(1, 6).Value = "Categoria Merceologica"
                .Cells(1, 7).Value = "EAN13"
                .Cells(1, 8).Value = "Codice Fornitore"
                .Cells(1, 9).Value = "Deposito"
                .Cells(1, 10).Value = "Fornitore"
                .Cells(1, 11).Value = "IVA"
                .Cells(1, 12).Value = "Listino no IVA"
                .Cells(1, 13).Value = "Pubblico no IVA"
                .Cells(1, 14).Value = "Pubblico IVA"

                Dim rowArticolo As Integer = 0
                For Each articolo As Objects.Strutture.Articolo In articoli
                    .Cells(rowArticolo + 2, 1).Value = articolo.Codice
                    .Cells(rowArticolo + 2, 2).Value = articolo.Quantita
                    .Cells(rowArticolo + 2, 3).Value = articolo.Descrizione
                    .Cells(rowArticolo + 2, 4).Value = articolo.MarcaProduttrice
                    .Cells(rowArticolo + 2, 5).Value = articolo.Genere
                    .Cells(rowArticolo + 2, 6).Value = articolo.CategoriaMerceologica
                    .Cells(rowArticolo + 2, 7).Value = articolo.EAN13
                    ' The "Codice Fornitore" column is filled from CodiceOriginale, and the
                    ' Fornitore column holds only the supplier's RagioneSociale.
                    .Cells(rowArticolo + 2, 8).Value = articolo.CodiceOriginale
                    .Cells(rowArticolo + 2, 9).Value = articolo.Deposito
                    .Cells(rowArticolo + 2, 10).Value = articolo.Fornitore.RagioneSociale
                    .Cells(rowArticolo + 2, 11).Value = articolo.IVA
                    .Cells(rowArticolo + 2, 12).Value = articolo.ListinoNoIVA
                    .Cells(rowArticolo + 2, 13).Value = articolo.PubblicoNoIVA
                    .Cells(rowArticolo + 2, 14).Value = articolo.PubblicoIVA
                    rowArticolo += 1
                Next
                .Columns.EntireColumn.AutoFit()
            End With

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    Private Sub Button_Export_Magazzino_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Export_Magazzino.Click
        Me.esporta_Magazzino()
    End Sub

    Private Sub Button_Export_Magazzino_Articoli_Bloccati_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Export_Magazzino_Articoli_Bloccati.Click
        Me.esporta_Magazzino_ArticoliBloccati()
    End Sub

    ''' <summary>
    ''' Opens the import settings form without waiting; importa_Magazzino reads its options from
    ''' My.Settings.
    ''' </summary>
    Private Sub Button_Import_Magazzino_Impostazioni_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Import_Magazzino_Impostazioni.Click
        form_Magazzino_Import_Settings.Show()

    End Sub

    ''' <summary>
    ''' Clears the sheet and writes the 17 headers whose positions importa_Magazzino reads by index:
    ''' 1 Codice, 2 quantity, 3 minimum quantity and so on through 17 Note. Reordering these headers
    ''' without changing the import breaks the mapping.
    ''' </summary>
    Private Sub Button_Import_Magazzino_PrepareWS_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Import_Magazzino_PrepareWS.Click
        pulisciWorkSheet()
        With get_activeWorkSheet()

            .Cells(1, 1).Value = "Codice"
            .Cells(1, 2).Value = "Q.ta"
            .Cells(1, 3).Value = "Q.ta minima"
            .Cells(1, 4).Value = "Descrizione"
            .Cells(1, 5).Value = "Descrizione secondaria"
            .Cells(1, 6).Value = "Marca"
            .Cells(1, 7).Value = "Genere"
            .Cells(1, 8).Value = "Categoria Merceologica"
            .Cells(1, 9).Value = "EAN13"
            .Cells(1, 10).Value = "Deposito"
            .Cells(1, 11).Value = "Fornitore"
            .Cells(1, 12).Value = "IVA"
            .Cells(1, 13).Value = "Listino no IVA"
            .Cells(1, 14).Value = "Pubblico no IVA"
            .Cells(1, 15).Value = "UM"
            .Cells(1, 16).Value = "Verificato"
            .Cells(1, 17).Value = "Note"

            .Columns.EntireColumn.AutoFit()

            .Cells(2, 1).Value = ""

        End With
        MsgBox("Adesso inserisci i dati da importare, quindi puoi procedere con l'importazione in DORSAZA Gestione del tuo negozio", MsgBoxStyle.Information, "Importazione dati in magazzino")
    End Sub

    Private Sub Button_Import_Magazzino_DoIt_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Import_Magazzino_DoIt.Click
        Me.importa_Magazzino()
    End Sub

    ''' <summary>
    ''' Imports articles row by row, from the last used row up to row 2. Each row turns blue while
    ''' it is handled, green when Magazzino.Set returns True, and red otherwise. A progress form
    ''' stays open, and Globali.stopCommand is checked on every row.
    ''' </summary>
    Private Sub importa_Magazzino()
        Dim waitDialog As Form_Status = New Form_Status
        Try
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait
            Me.updateDorsaZaLog()
            ' Resetting the shared stop flag first keeps a stop left over from an earlier run from
            ' ending this one at once.
            Globali.stopCommand = False
            ' A local Magazzino instance does the lookups and saves, so its Message events are not
            ' routed to dorsaza_magazzino_Message.
            Dim dorsaza_articoli As Magazzino = New Magazzino
            Dim nArticoliNonImportati As Integer = 0
            Dim wsMagazzino As Microsoft.Office.Interop.Excel.Worksheet
            wsMagazzino = get_activeWorkSheet()
            Dim lastRow As Integer
            ' lastRow is read once, so rows added during the run are not visited; with only a
            ' header row the loop from 1 to 2 Step -1 never runs.
            lastRow = wsMagazzino.Cells.SpecialCells(Microsoft.Office.Interop.Excel.XlCellType.xlCellTypeLastCell).Row
            Dim newLineColorGreen As Boolean = False
            waitDialog.Show()
            Dim conta As Integer = 0
            ' Bottom-up order means the last sheet row is shown as "Articolo 1/…" in the progress
            ' form.
            For i As Integer = lastRow To 2 Step -1
                wsMagazzino.Rows(i).EntireRow.Font.Color = RGB(0, 0, 255)

                conta += 1
                ' The stop check comes after the row is painted blue and counted, so the row where
                ' the user stopped stays blue.
                If Globali.stopCommand Then Exit For
                ' Percent is conta over the data-row count: with lastRow 11 there are 10 data
                ' rows, so conta 3 gives CInt(30), labelled "Articolo 3/10".
                waitDialog.Value(CInt((conta / (lastRow - 1)) * 100)) = "Articolo " & conta & "/" & lastRow - 1
                newLineColorGreen = False
                Dim articolo As Objects.Strutture.Articolo = New Objects.Strutture.Articolo
                articolo.Codice = wsMagazzino.Cells(i, 1).Value
                ' Rows whose code fails Formatter.Contains.Text, or whose code is the header text
                ' "Codice", end up red but are not counted in nArticoliNonImportati.
                If dorsaza_Banco.Formatter.Contains.Text(articolo.Codice) Then
                    If articolo.Codice <> "Codice" Then
                        If dorsaza_Banco.Formatter.Contains.Text(articolo.Codice) Then
                            Dim goImport As Boolean = False
                            ' A new code is imported into a blank Articolo. An existing code is
                            ' imported only when the ArticoloEsistente setting is on; in that case
                            ' the stored article is loaded first so that fields not taken from the
                            ' sheet keep their saved values.
                            If Not dorsaza_articoli.Exists(articolo.Codice) Then
                                goImport = True
                            ElseIf dorsaza_articoli.Exists(articolo.Codice) Then
                                If My.Settings.Magazzino_Import_CheckBox_ArticoloEsistente = True Then
                                    goImport = True
                                    articolo = dorsaza_articoli.Get(articolo.Codice, "", "", "")
                                End If
                            End If
                            If goImport Then
                                ' Column 9 always overwrites the EAN13 loaded by Get, before the
                                ' create and validate options run.
                                articolo.EAN13 = wsMagazzino.Cells(i, 9).Value
                                If Not dorsaza_articoli.Formatter.Contains.Text(articolo.EAN13) AndAlso My.Settings.Magazzino_Import_CheckBox_CreateEAN13 Then
                                    articolo.EAN13 = dorsaza_articoli.Get_Nuovo_EAN13(-1)
                                End If
                                ' With validation on, an empty EAN13 or one shorter than 12
                                ' characters gets a new code. Otherwise only its first 12
                                ' characters go to Validate.
                                If My.Settings.Magazzino_Import_CheckBox_CheckEAN13 Then
                                    If Not dorsaza_articoli.Formatter.Contains.Text(articolo.EAN13) OrElse articolo.EAN13.Length < 12 Then
                                        articolo.EAN13 = dorsaza_articoli.Get_Nuovo_EAN13(-1)
                                    Else
                                        Dim ean13Validator As New Barcode.EAN13
                                        articolo.EAN13 = ean13Validator.Validate(articolo.EAN13.Substring(0, 12))
                                    End If
                                End If

                                ' New articles always take the quantity in column 2; existing ones
                                ' take it only while NonImportareQuantita is off, otherwise the
                                ' loaded quantity stays.
                                If Not dorsaza_articoli.Exists(articolo.Codice) OrElse Not My.Settings.Magazzino_Import_CheckBox_NonImportareQuantita Then
                                    articolo.Quantita = wsMagazzino.Cells(i, 2).Value
                                End If
                                ' The supplier defaults to "Generico" of type Fornitore, which
                                ' also replaces the supplier of a loaded article. A name in column
                                ' 11 that exists as a Fornitore brings in the whole stored
                                ' contact; otherwise only RagioneSociale changes.
                                articolo.Fornitore.TipoContatto = "Fornitore"
                                articolo.Fornitore.RagioneSociale = "Generico"
                                If dorsaza_articoli.Formatter.Contains.Text(wsMagazzino.Cells(i, 11).Value, False) Then
                                    Dim anagraficaFornitori As Anagrafica = New Anagrafica
                                    If anagraficaFornitori.Exists(wsMagazzino.Cells(i, 11).Value, Objects.Enums.Contatti.Fornitore) Then
                                        articolo.Fornitore = anagraficaFornitori.Get(wsMagazzino.Cells(i, 11).Value, Objects.Enums.Contatti.Fornitore)
                                    Else
                                        articolo.Fornitore.RagioneSociale = wsMagazzino.Cells(i, 11).Value
                                    End If

                                End If

                                ' CInt and CType turn an empty cell into 0, but text that cannot
                                ' be converted throws; that ends the whole import through the
                                ' Catch, and rows already processed keep their colours.
                                articolo.QuantitaMinima = CInt(wsMagazzino.Cells(i, 3).Value)
                                articolo.Descrizione = wsMagazzino.Cells(i, 4).Value
                                articolo.DescrizioneSecondaria = wsMagazzino.Cells(i, 5).Value
                                articolo.MarcaProduttrice = wsMagazzino.Cells(i, 6).Value
                                articolo.Genere = wsMagazzino.Cells(i, 7).Value
                                articolo.CategoriaMerceologica = wsMagazzino.Cells(i, 8).Value
                                articolo.Deposito = wsMagazzino.Cells(i, 10).Value
                                articolo.IVA = CType(wsMagazzino.Cells(i, 12).Value, Single)
                                articolo.ListinoNoIVA = CType(wsMagazzino.Cells(i, 13).Value, Decimal)
                                articolo.PubblicoNoIVA = CType(wsMagazzino.Cells(i, 14).Value, Decimal)
                                articolo.UnitaDiMisura = wsMagazzino.Cells(i, 15).Value
                                articolo.Verificato = wsMagazzino.Cells(i, 16).Value
                                articolo.Note = wsMagazzino.Cells(i, 17).Value

                                If goImport Then
                                    ' The row turns green only when Set returns True; a False
                                    ' result leaves newLineColorGreen False, so the row is painted
                                    ' red below.
                                    newLineColorGreen = dorsaza_articoli.Set(articolo)
                                Else
                                    wsMagazzino.Rows(i).EntireRow.Font.Color = RGB(255, 0, 0)
                                End If
                            Else
                                ' Counts rows with an existing code skipped because the
                                ' ArticoloEsistente setting is off; these rows are reported in the
                                ' final message.
                                nArticoliNonImportati += 1
                            End If
                        End If
                    End If
                End If
                ' Final colour for every visited row that was not stopped: green after a
                ' successful Set, red for skipped, failed or unreadable rows.
                If newLineColorGreen Then
                    wsMagazzino.Rows(i).EntireRow.Font.Color = RGB(0, 255, 0)
                Else
                    wsMagazzino.Rows(i).EntireRow.Font.Color = RGB(255, 0, 0)
                End If


                ' DoEvents lets Excel repaint and lets the progress form process a stop request,
                ' which sets Globali.stopCommand before the next row.
                System.Windows.Forms.Application.DoEvents()
            Next
            waitDialog.Dispose()

            ' After a user stop, the stop message appears first and the completion summary
            ' follows, counting only the rows reached before the stop.
            If Globali.stopCommand Then
                Globali.stopCommand = False
                MsgBox("Importazione terminata dall'utente", MsgBoxStyle.Exclamation, "Importazione dati in magazzino")
            End If

            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
            If nArticoliNonImportati = 0 Then
                MsgBox("Importazione articoli ultimata", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Importazione dati in magazzino")
            Else
                MsgBox("Importazione articoli ultimata ma " & nArticoliNonImportati & " non sono stati importati", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Importazione dati in magazzino")
            End If
        Catch ex As Exception
            ' The cursor is restored before rethrowing so that Excel does not keep the wait
            ' pointer; Finally also disposes the progress form.
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
            Throw ex

        Finally
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
            waitDialog.Dispose()
        End Try

    End Sub

    Private Sub Button_Export_Etichette_Click(sender As Object, e As RibbonControlEventArgs) Handles Button_Export_Etichette.Click
        Me.esporta_Etichette()
    End Sub

    ''' <summary>
    ''' Exports the label queue from Get_Etichette with the same cursor, log, clear and fill order
    ''' as the other exports.
    ''' </summary>
    Private Sub esporta_Etichette()
        Try
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlWait
            Me.updateDorsaZaLog()

            Dim etichette As List(Of Objects.Strutture.Etichetta)
            etichette = dorsaza_Etichette.Get_Etichette

            pulisciWorkSheet()
            If etichette.Count > 0 Then
                popola_Etichette(etichette)
            End If

        Catch ex As Exception
            Throw ex

        Finally
            Globals.ThisAddIn.Application.Cursor = Microsoft.Office.Interop.Excel.XlMousePointer.xlDefault
        End Try

    End Sub

    ''' <summary>
    ''' Writes 5 columns; description, colour and size come from the nested Articolo, Colore and
    ''' Taglia objects of each label.
    ''' </summary>
    Private Sub popola_Etichette(ByVal etichette As List(Of Objects.Strutture.Etichetta))

        Try
            With get_activeWorkSheet()

                .Cells(1, 1).Value = "Codice"
                .Cells(1, 2).Value = "EAN13"
                .Cells(1, 3).Value = "Descrizione"
                .Cells(1, 4).Value = "Colore"
                .Cells(1, 5).Value = "Taglia"

                Dim rowEtichetta As Integer = 0
                For Each etichetta As Objects.Strutture.Etichetta In etichette
                    .Cells(rowEtichetta + 2, 1).Value = etichetta.Codice
                    .Cells(rowEtichetta + 2, 2).Value = etichetta.EAN13
                    .Cells(rowEtichetta + 2, 3).Value = etichetta.Articolo.Descrizione
                    .Cells(rowEtichetta + 2, 4).Value = etichetta.Colore.Colore
                    .Cells(rowEtichetta + 2, 5).Value = etichetta.Taglia.Taglia
                    rowEtichetta += 1
                Next
                .Columns.EntireColumn.AutoFit()
            End With

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Shows any message raised by the Etichette SDK object.
    ''' </summary>
    Private Sub dorsaza_Etichette_Message(Message As String) Handles dorsaza_Etichette.Message
        MsgBox("Messaggio dalle etichette" + vbCrLf + Message)

    End Sub

    ''' <summary>
    ''' When Impostazioni reports a debug mode different from the Load-time snapshot, the snapshot
    ''' is written back; any exception is swallowed so closing is never blocked.
    ''' </summary>
    Private Sub Ribbon_DORSAZA_Close(sender As Object, e As EventArgs) Handles Me.Close
        Try
            If Not dorsaza_Impostazioni.ModalitaDebug = Me.dorsaza_ModalitaDebug Then
                dorsaza_Impostazioni.set(Objects.Enums.Impostazioni.ModalitaDebug, Me.dorsaza_ModalitaDebug)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Puts the add-in assembly version in the tab label, snapshots the debug flag, copies a stored
    ''' log folder into Impostazioni when Formatter.Contains.Text accepts it, and shows the folder
    ''' in the edit box. Errors are ignored so that the ribbon still loads; the Debug checkbox
    ''' itself is not set from the stored flag.
    ''' </summary>
    Private Sub Ribbon_DORSAZA_Load(sender As Object, e As RibbonUIEventArgs) Handles Me.Load
        Try
            Me.Tab_Principale.Label = "DORSAZA Gestione del tuo negozio AddOn v." & My.Application.Info.Version.ToString
            Me.dorsaza_ModalitaDebug = dorsaza_Impostazioni.ModalitaDebug
            Dim logFolder As String = dorsaza_Impostazioni.Get(Objects.Enums.Impostazioni.LogFolder)
            If dorsaza_Magazzino.Formatter.Contains.Text(logFolder) Then
                dorsaza_Impostazioni.LogFolder = logFolder
            End If

            EditBox_Opzioni_DebugFolder.Text = dorsaza_Impostazioni.LogFolder
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CheckBox_Opzioni_Debug_Click(sender As Object, e As RibbonControlEventArgs) Handles CheckBox_Opzioni_Debug.Click
        ' The folder box is editable only while Debug is checked; the designer starts it disabled.
        Me.EditBox_Opzioni_DebugFolder.Enabled = Me.CheckBox_Opzioni_Debug.Checked
    End Sub

    Private Sub EditBox_Opzioni_DebugFolder_TextChanged(sender As Object, e As RibbonControlEventArgs) Handles EditBox_Opzioni_DebugFolder.TextChanged
        ' Text rejected by Formatter.Contains.Text leaves the previous LogFolder in place.
        If dorsaza_Magazzino.Formatter.Contains.Text(Me.EditBox_Opzioni_DebugFolder.Text) Then
            Me.dorsaza_Impostazioni.LogFolder = Me.EditBox_Opzioni_DebugFolder.Text
        End If
    End Sub

    ''' <summary>
    ''' Called at the start of every export and of the import, so that the SDK gets the checkbox
    ''' state as it is when the operation starts.
    ''' </summary>
    Private Sub updateDorsaZaLog()
        Me.dorsaza_Impostazioni.set(Objects.Enums.Impostazioni.ModalitaDebug, Me.CheckBox_Opzioni_Debug.Checked)
    End Sub
End Class
