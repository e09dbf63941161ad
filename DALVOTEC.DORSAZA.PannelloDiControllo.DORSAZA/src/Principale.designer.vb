Partial Class Principale
    Inherits System.Windows.Forms.Form

    '''<summary>
    '''Metodo necessario per il supporto della finestra di progettazione. Non modificare
    '''il contenuto del metodo con l'editor del codice.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Principale))
        Dim OneNote As Telerik.WinControls.ThemeSource = New Telerik.WinControls.ThemeSource()
        Me.RadTabStrip_Principale = New Telerik.WinControls.UI.RadTabStrip()
        Me.TabItem_Generiche = New Telerik.WinControls.UI.TabItem()
        Me.RadMaskedEditBox_IVA = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended()
        Me.RadMaskedEditBox_RitardoIntellisense = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended()
        Me.RadMaskedEditBox_GeneraEAN13 = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended()
        Me.RadToggleButton_Extended_AttivaLog = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.ImageList_Led = New System.Windows.Forms.ImageList(Me.components)
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadLabel3 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel2 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_Debug = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_ScontoQuantita = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_Cache = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_CreaAnagrafica = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_Intellisense = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_MultiUtente = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_ScontoAutomaticoCliente = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadButton_TestErrore = New Telerik.WinControls.UI.RadButton()
        Me.RadButton_ConfiguraBarCodeRemoto = New Telerik.WinControls.UI.RadButton()
        Me.RadButton_ConfiguraIdentità = New Telerik.WinControls.UI.RadButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RadButton_ConfiguraECR = New Telerik.WinControls.UI.RadButton()
        Me.TabItem_Banco = New Telerik.WinControls.UI.TabItem()
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadMaskedEditBox_VisualizzaPrimeVendite = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended()
        Me.RadToggleButton_Extended_PosizionaBoxRicerca = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_AttivaSerialeVariante = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_EmettiScontrino = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadLabel4 = New Telerik.WinControls.UI.RadLabel()
        Me.RadToggleButton_Extended_VisualizzaTotaleSeparato = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_CercaTraEquivalenti = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_VenditaAutomatica = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_MantieniScontoAlBanco = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_BloccaVenditaIdenttita = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_AvvisoSottoScorta = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.TabItem_Magazzino = New Telerik.WinControls.UI.TabItem()
        Me.RadMaskedEditBox_CancellaGiacenzeVecchie = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended()
        Me.RadButton_AggiornaGiacenze = New Telerik.WinControls.UI.RadButton()
        Me.RadLabel5 = New Telerik.WinControls.UI.RadLabel()
        Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        Me.TabItem_Documenti = New Telerik.WinControls.UI.TabItem()
        Me.RadMaskedEditBox_VisualizzaDocumenti = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended()
        Me.RadLabel6 = New Telerik.WinControls.UI.RadLabel()
        Me.TabItem_BilanceElettroniche = New Telerik.WinControls.UI.TabItem()
        Me.RadButton_PrefissoEAN13BilanceElettroniche = New Telerik.WinControls.UI.RadButton()
        Me.RadGroupBox_BilanceElettroniche_PLU = New Telerik.WinControls.UI.RadGroupBox()
        Me.RadLabel13 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel12 = New Telerik.WinControls.UI.RadLabel()
        Me.RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended()
        Me.RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended()
        Me.RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended()
        Me.RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended()
        Me.RadTextBox_extended_BilanceElettroniche_PLU2 = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended()
        Me.RadTextBox_extended_BilanceElettroniche_PLU4 = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended()
        Me.RadLabel11 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel10 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel9 = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel8 = New Telerik.WinControls.UI.RadLabel()
        Me.RadTextBox_extended_BilanceElettroniche_PLU3 = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended()
        Me.RadTextBox_extended_BilanceElettroniche_PLU1 = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended()
        Me.RadLabel7 = New Telerik.WinControls.UI.RadLabel()
        Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.radThemeManager1 = New Telerik.WinControls.RadThemeManager()
        Me.RadToggleButton_Extended_SoundOnOff = New DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended()
        CType(Me.RadTabStrip_Principale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadTabStrip_Principale.SuspendLayout()
        Me.TabItem_Generiche.ContentPanel.SuspendLayout()
        CType(Me.RadMaskedEditBox_IVA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadMaskedEditBox_RitardoIntellisense, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadMaskedEditBox_GeneraEAN13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_AttivaLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_AssegnaPuntiFidelity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_Debug, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_ScontoQuantita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_Cache, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_CreaAnagrafica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_Intellisense, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_MultiUtente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_ScontoAutomaticoCliente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_TestErrore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_ConfiguraBarCodeRemoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_ConfiguraIdentità, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_ConfiguraECR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabItem_Banco.ContentPanel.SuspendLayout()
        CType(Me.RadToggleButton_Extended_StampaScontrinoNonFiscale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadMaskedEditBox_VisualizzaPrimeVendite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_PosizionaBoxRicerca, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_VisualizzaFatturaCliente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_AttivaSerialeVariante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_VisualizzaTotaleVenduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_EmettiScontrino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_VisualizzaTotaleSeparato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_CercaTraEquivalenti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_VenditaAutomatica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_MantieniScontoAlBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_BloccaVenditaIdenttita, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_AvvisoSottoScorta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabItem_Magazzino.ContentPanel.SuspendLayout()
        CType(Me.RadMaskedEditBox_CancellaGiacenzeVecchie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_AggiornaGiacenze, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabItem_Documenti.ContentPanel.SuspendLayout()
        CType(Me.RadMaskedEditBox_VisualizzaDocumenti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabItem_BilanceElettroniche.ContentPanel.SuspendLayout()
        CType(Me.RadButton_PrefissoEAN13BilanceElettroniche, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadGroupBox_BilanceElettroniche_PLU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadGroupBox_BilanceElettroniche_PLU.SuspendLayout()
        CType(Me.RadLabel13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadToggleButton_Extended_SoundOnOff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadTabStrip_Principale
        '
        Me.RadTabStrip_Principale.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.RadTabStrip_Principale.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.RadTabStrip_Principale.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.RadTabStrip_Principale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadTabStrip_Principale.Items.AddRange(New Telerik.WinControls.RadItem() {Me.TabItem_Generiche, Me.TabItem_Banco, Me.TabItem_Magazzino, Me.TabItem_Documenti, Me.TabItem_BilanceElettroniche})
        Me.RadTabStrip_Principale.ItemsOffset = 0
        Me.RadTabStrip_Principale.Location = New System.Drawing.Point(0, 0)
        Me.RadTabStrip_Principale.Name = "RadTabStrip_Principale"
        Me.RadTabStrip_Principale.ScrollOffsetStep = 5
        Me.RadTabStrip_Principale.Size = New System.Drawing.Size(682, 370)
        Me.RadTabStrip_Principale.TabIndex = 0
        Me.RadTabStrip_Principale.TabScrollButtonsPosition = Telerik.WinControls.UI.TabScrollButtonsPosition.LeftAndRight
        Me.RadTabStrip_Principale.ThemeName = "OneNote"
        '
        'TabItem_Generiche
        '
        Me.TabItem_Generiche.Alignment = System.Drawing.ContentAlignment.BottomLeft
        '
        'TabItem_Generiche.ContentPanel
        '
        Me.TabItem_Generiche.ContentPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabItem_Generiche.ContentPanel.CausesValidation = True
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_SoundOnOff)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadMaskedEditBox_IVA)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadMaskedEditBox_RitardoIntellisense)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadMaskedEditBox_GeneraEAN13)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_AttivaLog)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadLabel3)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadLabel2)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadLabel1)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_AssegnaPuntiFidelity)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_Debug)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_ScontoQuantita)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_Cache)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_CreaAnagrafica)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_Intellisense)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_MultiUtente)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_ScontoAutomaticoCliente)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadButton_TestErrore)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadButton_ConfiguraBarCodeRemoto)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadButton_ConfiguraIdentità)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.PictureBox1)
        Me.TabItem_Generiche.ContentPanel.Controls.Add(Me.RadButton_ConfiguraECR)
        Me.TabItem_Generiche.ContentPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabItem_Generiche.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.My.Resources.Resources.generiche32
        Me.TabItem_Generiche.IsSelected = True
        Me.TabItem_Generiche.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.TabItem_Generiche.Name = "TabItem_Generiche"
        Me.TabItem_Generiche.StretchHorizontally = False
        Me.TabItem_Generiche.Text = "Generiche"
        '
        'RadMaskedEditBox_IVA
        '
        Me.RadMaskedEditBox_IVA.Culture = Nothing
        Me.RadMaskedEditBox_IVA.Location = New System.Drawing.Point(528, 184)
        Me.RadMaskedEditBox_IVA.MaskType = Telerik.WinControls.UI.MaskType.Numeric
        Me.RadMaskedEditBox_IVA.Name = "RadMaskedEditBox_IVA"
        Me.RadMaskedEditBox_IVA.Size = New System.Drawing.Size(48, 20)
        Me.RadMaskedEditBox_IVA.TabIndex = 12
        Me.RadMaskedEditBox_IVA.Text = "0"
        Me.RadMaskedEditBox_IVA.Value = "0"
        '
        'RadMaskedEditBox_RitardoIntellisense
        '
        Me.RadMaskedEditBox_RitardoIntellisense.Culture = Nothing
        Me.RadMaskedEditBox_RitardoIntellisense.Location = New System.Drawing.Point(528, 157)
        Me.RadMaskedEditBox_RitardoIntellisense.MaskType = Telerik.WinControls.UI.MaskType.Numeric
        Me.RadMaskedEditBox_RitardoIntellisense.Name = "RadMaskedEditBox_RitardoIntellisense"
        Me.RadMaskedEditBox_RitardoIntellisense.Size = New System.Drawing.Size(48, 20)
        Me.RadMaskedEditBox_RitardoIntellisense.TabIndex = 10
        Me.RadMaskedEditBox_RitardoIntellisense.Text = "0"
        Me.RadMaskedEditBox_RitardoIntellisense.Value = "0"
        '
        'RadMaskedEditBox_GeneraEAN13
        '
        Me.RadMaskedEditBox_GeneraEAN13.Culture = Nothing
        Me.RadMaskedEditBox_GeneraEAN13.Location = New System.Drawing.Point(209, 184)
        Me.RadMaskedEditBox_GeneraEAN13.MaskType = Telerik.WinControls.UI.MaskType.Numeric
        Me.RadMaskedEditBox_GeneraEAN13.Name = "RadMaskedEditBox_GeneraEAN13"
        Me.RadMaskedEditBox_GeneraEAN13.Size = New System.Drawing.Size(48, 20)
        Me.RadMaskedEditBox_GeneraEAN13.TabIndex = 11
        Me.RadMaskedEditBox_GeneraEAN13.Text = "0"
        Me.RadMaskedEditBox_GeneraEAN13.Value = "0"
        '
        'RadToggleButton_Extended_AttivaLog
        '
        Me.RadToggleButton_Extended_AttivaLog.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_AttivaLog.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_AttivaLog.ImageIndex = 0
        Me.RadToggleButton_Extended_AttivaLog.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_AttivaLog.Location = New System.Drawing.Point(339, 302)
        Me.RadToggleButton_Extended_AttivaLog.Name = "RadToggleButton_Extended_AttivaLog"
        Me.RadToggleButton_Extended_AttivaLog.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_AttivaLog.TabIndex = 17
        Me.RadToggleButton_Extended_AttivaLog.Text = "Attiva log"
        Me.RadToggleButton_Extended_AttivaLog.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_AttivaLog, "Abilita la traccia delle attività eseguite dagli utenti")
        '
        'ImageList_Led
        '
        Me.ImageList_Led.ImageStream = CType(resources.GetObject("ImageList_Led.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Led.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Led.Images.SetKeyName(0, "off_led.png")
        Me.ImageList_Led.Images.SetKeyName(1, "on_led.png")
        '
        'RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero
        '
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.ImageIndex = 0
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.Location = New System.Drawing.Point(339, 273)
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.Name = "RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero"
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.TabIndex = 16
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.Text = "Blocca vendita articoli con quantita zero"
        Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero, "Non consente la vendita di un articolo se ha quantità zero")
        '
        'RadLabel3
        '
        Me.RadLabel3.Location = New System.Drawing.Point(339, 184)
        Me.RadLabel3.Name = "RadLabel3"
        Me.RadLabel3.Size = New System.Drawing.Size(84, 14)
        Me.RadLabel3.TabIndex = 8
        Me.RadLabel3.Text = "IVA di default %"
        '
        'RadLabel2
        '
        Me.RadLabel2.Location = New System.Drawing.Point(339, 157)
        Me.RadLabel2.Name = "RadLabel2"
        Me.RadLabel2.Size = New System.Drawing.Size(119, 14)
        Me.RadLabel2.TabIndex = 9
        Me.RadLabel2.Text = "Ritardo Intellisense ms"
        '
        'RadLabel1
        '
        Me.RadLabel1.Location = New System.Drawing.Point(57, 184)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Size = New System.Drawing.Size(144, 14)
        Me.RadLabel1.TabIndex = 6
        Me.RadLabel1.Text = "Genera EAN13 a partire da:"
        '
        'RadToggleButton_Extended_AssegnaPuntiFidelity
        '
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity.ImageIndex = 0
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity.Location = New System.Drawing.Point(339, 125)
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity.Name = "RadToggleButton_Extended_AssegnaPuntiFidelity"
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity.TabIndex = 7
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity.Text = "Assegna punti Fidelity automaticamente"
        Me.RadToggleButton_Extended_AssegnaPuntiFidelity.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_AssegnaPuntiFidelity, "Se esiste una promozione attiva, assegna i punti a seguito di una vendita")
        '
        'RadToggleButton_Extended_Debug
        '
        Me.RadToggleButton_Extended_Debug.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_Debug.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_Debug.ImageIndex = 0
        Me.RadToggleButton_Extended_Debug.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_Debug.Location = New System.Drawing.Point(339, 45)
        Me.RadToggleButton_Extended_Debug.Name = "RadToggleButton_Extended_Debug"
        Me.RadToggleButton_Extended_Debug.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_Debug.TabIndex = 3
        Me.RadToggleButton_Extended_Debug.Text = "Modalità di debug"
        Me.RadToggleButton_Extended_Debug.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_Debug, "Attiva la modalità di debug: da attivare solo se richiesto dal supporto tecnico")
        '
        'RadToggleButton_Extended_ScontoQuantita
        '
        Me.RadToggleButton_Extended_ScontoQuantita.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_ScontoQuantita.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_ScontoQuantita.ImageIndex = 0
        Me.RadToggleButton_Extended_ScontoQuantita.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_ScontoQuantita.Location = New System.Drawing.Point(339, 16)
        Me.RadToggleButton_Extended_ScontoQuantita.Name = "RadToggleButton_Extended_ScontoQuantita"
        Me.RadToggleButton_Extended_ScontoQuantita.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_ScontoQuantita.TabIndex = 1
        Me.RadToggleButton_Extended_ScontoQuantita.Text = "Applica sconto quantità"
        Me.RadToggleButton_Extended_ScontoQuantita.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_ScontoQuantita, "Eventualmente suggerisce uno sconto in base ai quantitativi venduti di un certo " & _
        "articolo")
        '
        'RadToggleButton_Extended_Cache
        '
        Me.RadToggleButton_Extended_Cache.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_Cache.ImageIndex = 0
        Me.RadToggleButton_Extended_Cache.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_Cache.Location = New System.Drawing.Point(18, 273)
        Me.RadToggleButton_Extended_Cache.Name = "RadToggleButton_Extended_Cache"
        Me.RadToggleButton_Extended_Cache.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_Cache.TabIndex = 15
        Me.RadToggleButton_Extended_Cache.Text = "Usa cache"
        Me.RadToggleButton_Extended_Cache.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_Cache, "Aumenta globalmente le prestazioni di DORSAZA")
        '
        'RadToggleButton_Extended_CreaAnagrafica
        '
        Me.RadToggleButton_Extended_CreaAnagrafica.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_CreaAnagrafica.ImageIndex = 0
        Me.RadToggleButton_Extended_CreaAnagrafica.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_CreaAnagrafica.Location = New System.Drawing.Point(18, 154)
        Me.RadToggleButton_Extended_CreaAnagrafica.Name = "RadToggleButton_Extended_CreaAnagrafica"
        Me.RadToggleButton_Extended_CreaAnagrafica.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_CreaAnagrafica.TabIndex = 8
        Me.RadToggleButton_Extended_CreaAnagrafica.Text = "Crea anagrafica automaticamente"
        Me.RadToggleButton_Extended_CreaAnagrafica.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_CreaAnagrafica, "Crea automaticamente un contatto in anagrafica se non esistente")
        '
        'RadToggleButton_Extended_Intellisense
        '
        Me.RadToggleButton_Extended_Intellisense.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_Intellisense.ImageIndex = 0
        Me.RadToggleButton_Extended_Intellisense.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_Intellisense.Location = New System.Drawing.Point(18, 125)
        Me.RadToggleButton_Extended_Intellisense.Name = "RadToggleButton_Extended_Intellisense"
        Me.RadToggleButton_Extended_Intellisense.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_Intellisense.TabIndex = 6
        Me.RadToggleButton_Extended_Intellisense.Text = "Intellisense"
        Me.RadToggleButton_Extended_Intellisense.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_Intellisense, "Autocompletamento codici e testi in generale (potrebbe creare problemi con il let" & _
        "tore di codici a barre nel box di ricerca)")
        '
        'RadToggleButton_Extended_MultiUtente
        '
        Me.RadToggleButton_Extended_MultiUtente.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_MultiUtente.ImageIndex = 0
        Me.RadToggleButton_Extended_MultiUtente.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_MultiUtente.Location = New System.Drawing.Point(18, 45)
        Me.RadToggleButton_Extended_MultiUtente.Name = "RadToggleButton_Extended_MultiUtente"
        Me.RadToggleButton_Extended_MultiUtente.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_MultiUtente.TabIndex = 2
        Me.RadToggleButton_Extended_MultiUtente.Text = "Abilita multi utente"
        Me.RadToggleButton_Extended_MultiUtente.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_MultiUtente, "Abilita la gestione degli utenti in DORSAZA con la relativa sicurezza impostata, uti" & _
        "le nelle attività dove accedono più utenti con livelli diversi di autorizzazzioni" & _
        "")
        '
        'RadToggleButton_Extended_ScontoAutomaticoCliente
        '
        Me.RadToggleButton_Extended_ScontoAutomaticoCliente.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_ScontoAutomaticoCliente.ImageIndex = 0
        Me.RadToggleButton_Extended_ScontoAutomaticoCliente.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_ScontoAutomaticoCliente.Location = New System.Drawing.Point(18, 16)
        Me.RadToggleButton_Extended_ScontoAutomaticoCliente.Name = "RadToggleButton_Extended_ScontoAutomaticoCliente"
        Me.RadToggleButton_Extended_ScontoAutomaticoCliente.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_ScontoAutomaticoCliente.TabIndex = 0
        Me.RadToggleButton_Extended_ScontoAutomaticoCliente.Text = "Sconto automatico per cliente"
        Me.RadToggleButton_Extended_ScontoAutomaticoCliente.TextWrap = True
        '
        'RadButton_TestErrore
        '
        Me.RadButton_TestErrore.AllowShowFocusCues = True
        Me.RadButton_TestErrore.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.My.Resources.Resources.test
        Me.RadButton_TestErrore.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadButton_TestErrore.Location = New System.Drawing.Point(339, 222)
        Me.RadButton_TestErrore.Name = "RadButton_TestErrore"
        Me.RadButton_TestErrore.Size = New System.Drawing.Size(239, 45)
        Me.RadButton_TestErrore.TabIndex = 14
        Me.RadButton_TestErrore.Text = "Test errore"
        Me.ToolTip1.SetToolTip(Me.RadButton_TestErrore, "Simula la generazione di un errore")
        '
        'RadButton_ConfiguraBarCodeRemoto
        '
        Me.RadButton_ConfiguraBarCodeRemoto.AllowShowFocusCues = True
        Me.RadButton_ConfiguraBarCodeRemoto.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.My.Resources.Resources.SCANNER_32_flipped
        Me.RadButton_ConfiguraBarCodeRemoto.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadButton_ConfiguraBarCodeRemoto.Location = New System.Drawing.Point(339, 74)
        Me.RadButton_ConfiguraBarCodeRemoto.Name = "RadButton_ConfiguraBarCodeRemoto"
        Me.RadButton_ConfiguraBarCodeRemoto.Size = New System.Drawing.Size(239, 45)
        Me.RadButton_ConfiguraBarCodeRemoto.TabIndex = 5
        Me.RadButton_ConfiguraBarCodeRemoto.Text = "Barcode remoto"
        Me.ToolTip1.SetToolTip(Me.RadButton_ConfiguraBarCodeRemoto, "Configura la connessione con il lettore di codici a barre remoto")
        '
        'RadButton_ConfiguraIdentità
        '
        Me.RadButton_ConfiguraIdentità.AllowShowFocusCues = True
        Me.RadButton_ConfiguraIdentità.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.My.Resources.Resources.identita
        Me.RadButton_ConfiguraIdentità.Location = New System.Drawing.Point(18, 222)
        Me.RadButton_ConfiguraIdentità.Name = "RadButton_ConfiguraIdentità"
        Me.RadButton_ConfiguraIdentità.Size = New System.Drawing.Size(239, 45)
        Me.RadButton_ConfiguraIdentità.TabIndex = 13
        Me.RadButton_ConfiguraIdentità.Text = "Configura identità DORSAZA"
        Me.ToolTip1.SetToolTip(Me.RadButton_ConfiguraIdentità, "Imposta una identità a questa istanza di DORSAZA")
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(18, 184)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'RadButton_ConfiguraECR
        '
        Me.RadButton_ConfiguraECR.AllowShowFocusCues = True
        Me.RadButton_ConfiguraECR.Enabled = False
        Me.RadButton_ConfiguraECR.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.My.Resources.Resources.ecr
        Me.RadButton_ConfiguraECR.Location = New System.Drawing.Point(18, 74)
        Me.RadButton_ConfiguraECR.Name = "RadButton_ConfiguraECR"
        Me.RadButton_ConfiguraECR.Size = New System.Drawing.Size(239, 45)
        Me.RadButton_ConfiguraECR.TabIndex = 4
        Me.RadButton_ConfiguraECR.Text = "Configura ECR"
        Me.ToolTip1.SetToolTip(Me.RadButton_ConfiguraECR, "Configura la connessione con il registratore di cassa")
        '
        'TabItem_Banco
        '
        Me.TabItem_Banco.Alignment = System.Drawing.ContentAlignment.BottomLeft
        '
        'TabItem_Banco.ContentPanel
        '
        Me.TabItem_Banco.ContentPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabItem_Banco.ContentPanel.CausesValidation = True
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_StampaScontrinoNonFiscale)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadMaskedEditBox_VisualizzaPrimeVendite)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_PosizionaBoxRicerca)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_VisualizzaFatturaCliente)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_AttivaSerialeVariante)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_VisualizzaTotaleVenduto)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_EmettiScontrino)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadLabel4)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_VisualizzaTotaleSeparato)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_CercaTraEquivalenti)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_VenditaAutomatica)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_MantieniScontoAlBanco)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_BloccaVenditaIdenttita)
        Me.TabItem_Banco.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_AvvisoSottoScorta)
        Me.TabItem_Banco.ContentPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabItem_Banco.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.My.Resources.Resources.banco2
        Me.TabItem_Banco.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.TabItem_Banco.Name = "TabItem_Banco"
        Me.TabItem_Banco.StretchHorizontally = False
        Me.TabItem_Banco.Text = "Banco"
        '
        'RadToggleButton_Extended_StampaScontrinoNonFiscale
        '
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale.ImageIndex = 0
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale.Location = New System.Drawing.Point(339, 190)
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale.Name = "RadToggleButton_Extended_StampaScontrinoNonFiscale"
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale.TabIndex = 31
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale.Text = "Stampa scontrino non fiscale"
        Me.RadToggleButton_Extended_StampaScontrinoNonFiscale.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_StampaScontrinoNonFiscale, "Stampa uno scontrino NON fiscale sulla stampante di default e dopo ogni vendita")
        '
        'RadMaskedEditBox_VisualizzaPrimeVendite
        '
        Me.RadMaskedEditBox_VisualizzaPrimeVendite.Culture = Nothing
        Me.RadMaskedEditBox_VisualizzaPrimeVendite.Location = New System.Drawing.Point(209, 190)
        Me.RadMaskedEditBox_VisualizzaPrimeVendite.MaskType = Telerik.WinControls.UI.MaskType.Numeric
        Me.RadMaskedEditBox_VisualizzaPrimeVendite.Name = "RadMaskedEditBox_VisualizzaPrimeVendite"
        Me.RadMaskedEditBox_VisualizzaPrimeVendite.Size = New System.Drawing.Size(48, 20)
        Me.RadMaskedEditBox_VisualizzaPrimeVendite.TabIndex = 30
        Me.RadMaskedEditBox_VisualizzaPrimeVendite.Text = "0"
        Me.RadMaskedEditBox_VisualizzaPrimeVendite.Value = "0"
        '
        'RadToggleButton_Extended_PosizionaBoxRicerca
        '
        Me.RadToggleButton_Extended_PosizionaBoxRicerca.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_PosizionaBoxRicerca.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_PosizionaBoxRicerca.ImageIndex = 0
        Me.RadToggleButton_Extended_PosizionaBoxRicerca.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_PosizionaBoxRicerca.Location = New System.Drawing.Point(339, 161)
        Me.RadToggleButton_Extended_PosizionaBoxRicerca.Name = "RadToggleButton_Extended_PosizionaBoxRicerca"
        Me.RadToggleButton_Extended_PosizionaBoxRicerca.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_PosizionaBoxRicerca.TabIndex = 29
        Me.RadToggleButton_Extended_PosizionaBoxRicerca.Text = "Posiziona sul box di ricerca"
        Me.RadToggleButton_Extended_PosizionaBoxRicerca.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_PosizionaBoxRicerca, "Posiziona il cursore sul box di ricerca appena dopo aver eseguito una ricerca")
        '
        'RadToggleButton_Extended_VisualizzaFatturaCliente
        '
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente.ImageIndex = 0
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente.Location = New System.Drawing.Point(339, 132)
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente.Name = "RadToggleButton_Extended_VisualizzaFatturaCliente"
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente.TabIndex = 27
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente.Text = "Visualizza fatturato cliente"
        Me.RadToggleButton_Extended_VisualizzaFatturaCliente.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_VisualizzaFatturaCliente, "Visualizza, a seguito della selezione del cliente, il fatturato totale")
        '
        'RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita
        '
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.ImageIndex = 0
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.Location = New System.Drawing.Point(339, 103)
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.Name = "RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita"
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.TabIndex = 25
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.Text = "Visualizza punti fidelity dopo la vendita"
        Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita, "Visualizza, a seguito della vendita, un messaggio indicante  i punti fidelity mat" & _
        "urati dal cliente")
        '
        'RadToggleButton_Extended_AttivaSerialeVariante
        '
        Me.RadToggleButton_Extended_AttivaSerialeVariante.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_AttivaSerialeVariante.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_AttivaSerialeVariante.ImageIndex = 0
        Me.RadToggleButton_Extended_AttivaSerialeVariante.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_AttivaSerialeVariante.Location = New System.Drawing.Point(339, 74)
        Me.RadToggleButton_Extended_AttivaSerialeVariante.Name = "RadToggleButton_Extended_AttivaSerialeVariante"
        Me.RadToggleButton_Extended_AttivaSerialeVariante.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_AttivaSerialeVariante.TabIndex = 23
        Me.RadToggleButton_Extended_AttivaSerialeVariante.Text = "Attiva seriale/variante"
        Me.RadToggleButton_Extended_AttivaSerialeVariante.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_AttivaSerialeVariante, "Abilita l'opzione seriale/variante nel box di ricerca")
        '
        'RadToggleButton_Extended_VisualizzaTotaleVenduto
        '
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto.ImageIndex = 0
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto.Location = New System.Drawing.Point(339, 45)
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto.Name = "RadToggleButton_Extended_VisualizzaTotaleVenduto"
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto.TabIndex = 21
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto.Text = "Visualizza totale venduto"
        Me.RadToggleButton_Extended_VisualizzaTotaleVenduto.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_VisualizzaTotaleVenduto, "Visualizza il totale del venduto al banco, nella data selezionata")
        '
        'RadToggleButton_Extended_EmettiScontrino
        '
        Me.RadToggleButton_Extended_EmettiScontrino.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_EmettiScontrino.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadToggleButton_Extended_EmettiScontrino.ImageIndex = 0
        Me.RadToggleButton_Extended_EmettiScontrino.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_EmettiScontrino.Location = New System.Drawing.Point(339, 16)
        Me.RadToggleButton_Extended_EmettiScontrino.Name = "RadToggleButton_Extended_EmettiScontrino"
        Me.RadToggleButton_Extended_EmettiScontrino.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_EmettiScontrino.TabIndex = 19
        Me.RadToggleButton_Extended_EmettiScontrino.Text = "Emetti scontrino"
        Me.RadToggleButton_Extended_EmettiScontrino.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_EmettiScontrino, "Stampa lo scontrino fiscale a seguito della vendita")
        '
        'RadLabel4
        '
        Me.RadLabel4.Location = New System.Drawing.Point(57, 190)
        Me.RadLabel4.Name = "RadLabel4"
        Me.RadLabel4.Size = New System.Drawing.Size(146, 14)
        Me.RadLabel4.TabIndex = 9
        Me.RadLabel4.Text = "Visualizza le prime (vendite)"
        '
        'RadToggleButton_Extended_VisualizzaTotaleSeparato
        '
        Me.RadToggleButton_Extended_VisualizzaTotaleSeparato.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_VisualizzaTotaleSeparato.ImageIndex = 0
        Me.RadToggleButton_Extended_VisualizzaTotaleSeparato.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_VisualizzaTotaleSeparato.Location = New System.Drawing.Point(18, 161)
        Me.RadToggleButton_Extended_VisualizzaTotaleSeparato.Name = "RadToggleButton_Extended_VisualizzaTotaleSeparato"
        Me.RadToggleButton_Extended_VisualizzaTotaleSeparato.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_VisualizzaTotaleSeparato.TabIndex = 28
        Me.RadToggleButton_Extended_VisualizzaTotaleSeparato.Text = "Visualizza totale separato"
        Me.RadToggleButton_Extended_VisualizzaTotaleSeparato.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_VisualizzaTotaleSeparato, "Visualizza un ingradimento del prezzo da pagare")
        '
        'RadToggleButton_Extended_CercaTraEquivalenti
        '
        Me.RadToggleButton_Extended_CercaTraEquivalenti.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_CercaTraEquivalenti.ImageIndex = 0
        Me.RadToggleButton_Extended_CercaTraEquivalenti.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_CercaTraEquivalenti.Location = New System.Drawing.Point(18, 132)
        Me.RadToggleButton_Extended_CercaTraEquivalenti.Name = "RadToggleButton_Extended_CercaTraEquivalenti"
        Me.RadToggleButton_Extended_CercaTraEquivalenti.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_CercaTraEquivalenti.TabIndex = 26
        Me.RadToggleButton_Extended_CercaTraEquivalenti.Text = "Cerca anche tra gli equivalenti"
        Me.RadToggleButton_Extended_CercaTraEquivalenti.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_CercaTraEquivalenti, "Cerca l'articolo negli equivalenti se non trovato fra i codici in magazzino")
        '
        'RadToggleButton_Extended_VenditaAutomatica
        '
        Me.RadToggleButton_Extended_VenditaAutomatica.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_VenditaAutomatica.ImageIndex = 0
        Me.RadToggleButton_Extended_VenditaAutomatica.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_VenditaAutomatica.Location = New System.Drawing.Point(18, 103)
        Me.RadToggleButton_Extended_VenditaAutomatica.Name = "RadToggleButton_Extended_VenditaAutomatica"
        Me.RadToggleButton_Extended_VenditaAutomatica.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_VenditaAutomatica.TabIndex = 24
        Me.RadToggleButton_Extended_VenditaAutomatica.Text = "Vendita automatica"
        Me.RadToggleButton_Extended_VenditaAutomatica.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_VenditaAutomatica, "Vende un articolo subito dopo la ricerca non consentendone la modifica di alcun p" & _
        "arametro")
        '
        'RadToggleButton_Extended_MantieniScontoAlBanco
        '
        Me.RadToggleButton_Extended_MantieniScontoAlBanco.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_MantieniScontoAlBanco.ImageIndex = 0
        Me.RadToggleButton_Extended_MantieniScontoAlBanco.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_MantieniScontoAlBanco.Location = New System.Drawing.Point(18, 74)
        Me.RadToggleButton_Extended_MantieniScontoAlBanco.Name = "RadToggleButton_Extended_MantieniScontoAlBanco"
        Me.RadToggleButton_Extended_MantieniScontoAlBanco.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_MantieniScontoAlBanco.TabIndex = 22
        Me.RadToggleButton_Extended_MantieniScontoAlBanco.Text = "Mantieni sconto al banco"
        Me.RadToggleButton_Extended_MantieniScontoAlBanco.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_MantieniScontoAlBanco, "Ripropone l'ultimo sconto applicato al banco per sessione di vendita")
        '
        'RadToggleButton_Extended_BloccaVenditaIdenttita
        '
        Me.RadToggleButton_Extended_BloccaVenditaIdenttita.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_BloccaVenditaIdenttita.ImageIndex = 0
        Me.RadToggleButton_Extended_BloccaVenditaIdenttita.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_BloccaVenditaIdenttita.Location = New System.Drawing.Point(18, 45)
        Me.RadToggleButton_Extended_BloccaVenditaIdenttita.Name = "RadToggleButton_Extended_BloccaVenditaIdenttita"
        Me.RadToggleButton_Extended_BloccaVenditaIdenttita.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_BloccaVenditaIdenttita.TabIndex = 20
        Me.RadToggleButton_Extended_BloccaVenditaIdenttita.Text = "Blocca vendita con 'identità'"
        Me.RadToggleButton_Extended_BloccaVenditaIdenttita.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_BloccaVenditaIdenttita, "Non consente la vendita di un articolo che presenta identità/seriali, senza che q" & _
        "ueste vengano esplicitamente richiamate")
        '
        'RadToggleButton_Extended_AvvisoSottoScorta
        '
        Me.RadToggleButton_Extended_AvvisoSottoScorta.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_AvvisoSottoScorta.ImageIndex = 0
        Me.RadToggleButton_Extended_AvvisoSottoScorta.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_AvvisoSottoScorta.Location = New System.Drawing.Point(18, 16)
        Me.RadToggleButton_Extended_AvvisoSottoScorta.Name = "RadToggleButton_Extended_AvvisoSottoScorta"
        Me.RadToggleButton_Extended_AvvisoSottoScorta.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_AvvisoSottoScorta.TabIndex = 18
        Me.RadToggleButton_Extended_AvvisoSottoScorta.Text = "Avviso di sotto scorta"
        Me.RadToggleButton_Extended_AvvisoSottoScorta.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_AvvisoSottoScorta, "Emette al banco un avviso qialora le quantità di un certo articolo siano inferior" & _
        "i alle quantità minime")
        '
        'TabItem_Magazzino
        '
        Me.TabItem_Magazzino.Alignment = System.Drawing.ContentAlignment.BottomLeft
        '
        'TabItem_Magazzino.ContentPanel
        '
        Me.TabItem_Magazzino.ContentPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabItem_Magazzino.ContentPanel.CausesValidation = True
        Me.TabItem_Magazzino.ContentPanel.Controls.Add(Me.RadMaskedEditBox_CancellaGiacenzeVecchie)
        Me.TabItem_Magazzino.ContentPanel.Controls.Add(Me.RadButton_AggiornaGiacenze)
        Me.TabItem_Magazzino.ContentPanel.Controls.Add(Me.RadLabel5)
        Me.TabItem_Magazzino.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento)
        Me.TabItem_Magazzino.ContentPanel.Controls.Add(Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente)
        Me.TabItem_Magazzino.ContentPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabItem_Magazzino.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.My.Resources.Resources.banco3
        Me.TabItem_Magazzino.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.TabItem_Magazzino.Name = "TabItem_Magazzino"
        Me.TabItem_Magazzino.StretchHorizontally = False
        Me.TabItem_Magazzino.Text = "Magazzino"
        '
        'RadMaskedEditBox_CancellaGiacenzeVecchie
        '
        Me.RadMaskedEditBox_CancellaGiacenzeVecchie.Culture = Nothing
        Me.RadMaskedEditBox_CancellaGiacenzeVecchie.Location = New System.Drawing.Point(530, 23)
        Me.RadMaskedEditBox_CancellaGiacenzeVecchie.MaskType = Telerik.WinControls.UI.MaskType.Numeric
        Me.RadMaskedEditBox_CancellaGiacenzeVecchie.Name = "RadMaskedEditBox_CancellaGiacenzeVecchie"
        Me.RadMaskedEditBox_CancellaGiacenzeVecchie.Size = New System.Drawing.Size(48, 20)
        Me.RadMaskedEditBox_CancellaGiacenzeVecchie.TabIndex = 31
        Me.RadMaskedEditBox_CancellaGiacenzeVecchie.Text = "0"
        Me.RadMaskedEditBox_CancellaGiacenzeVecchie.Value = "0"
        '
        'RadButton_AggiornaGiacenze
        '
        Me.RadButton_AggiornaGiacenze.AllowShowFocusCues = True
        Me.RadButton_AggiornaGiacenze.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.My.Resources.Resources.giacenzeManuali
        Me.RadButton_AggiornaGiacenze.ImageAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadButton_AggiornaGiacenze.Location = New System.Drawing.Point(339, 52)
        Me.RadButton_AggiornaGiacenze.Name = "RadButton_AggiornaGiacenze"
        Me.RadButton_AggiornaGiacenze.Size = New System.Drawing.Size(239, 45)
        Me.RadButton_AggiornaGiacenze.TabIndex = 33
        Me.RadButton_AggiornaGiacenze.Text = "Aggiorna giacenze odierne"
        Me.ToolTip1.SetToolTip(Me.RadButton_AggiornaGiacenze, "Inserisce nello storico le quantità per ogni articolo alla data odierna")
        '
        'RadLabel5
        '
        Me.RadLabel5.Location = New System.Drawing.Point(18, 23)
        Me.RadLabel5.Name = "RadLabel5"
        Me.RadLabel5.Size = New System.Drawing.Size(383, 14)
        Me.RadLabel5.TabIndex = 11
        Me.RadLabel5.Text = "Cancella automaticamente le informazioni di giacenza più vecchie di giorni: "
        '
        'RadToggleButton_Extended_VisualizzaMessaggioDisallineamento
        '
        Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.ImageIndex = 0
        Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.Location = New System.Drawing.Point(18, 81)
        Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.Name = "RadToggleButton_Extended_VisualizzaMessaggioDisallineamento"
        Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.Size = New System.Drawing.Size(239, 46)
        Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.TabIndex = 34
        Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.Text = "Visualizza messaggio di disallineamento quantità varianti"
        Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento, "Se le varianti relative ad un certo articolo non corrispondono alla quantità in m" & _
        "agazzino, visualizza il messaggio di avviso")
        '
        'RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente
        '
        Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.ImageIndex = 0
        Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.Location = New System.Drawing.Point(18, 52)
        Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.Name = "RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente"
        Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.TabIndex = 32
        Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.Text = "Aggiorna giacenze automaticamente"
        Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente, "Alla chiusura di DORSAZA, registra le quantità per ogni articolo alla data del siste" & _
        "ma")
        '
        'TabItem_Documenti
        '
        Me.TabItem_Documenti.Alignment = System.Drawing.ContentAlignment.BottomLeft
        '
        'TabItem_Documenti.ContentPanel
        '
        Me.TabItem_Documenti.ContentPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabItem_Documenti.ContentPanel.CausesValidation = True
        Me.TabItem_Documenti.ContentPanel.Controls.Add(Me.RadMaskedEditBox_VisualizzaDocumenti)
        Me.TabItem_Documenti.ContentPanel.Controls.Add(Me.RadLabel6)
        Me.TabItem_Documenti.ContentPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabItem_Documenti.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.My.Resources.Resources.banco32
        Me.TabItem_Documenti.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.TabItem_Documenti.Name = "TabItem_Documenti"
        Me.TabItem_Documenti.StretchHorizontally = False
        Me.TabItem_Documenti.Text = "Documenti"
        '
        'RadMaskedEditBox_VisualizzaDocumenti
        '
        Me.RadMaskedEditBox_VisualizzaDocumenti.Culture = Nothing
        Me.RadMaskedEditBox_VisualizzaDocumenti.Location = New System.Drawing.Point(189, 23)
        Me.RadMaskedEditBox_VisualizzaDocumenti.MaskType = Telerik.WinControls.UI.MaskType.Numeric
        Me.RadMaskedEditBox_VisualizzaDocumenti.Name = "RadMaskedEditBox_VisualizzaDocumenti"
        Me.RadMaskedEditBox_VisualizzaDocumenti.Size = New System.Drawing.Size(48, 20)
        Me.RadMaskedEditBox_VisualizzaDocumenti.TabIndex = 35
        Me.RadMaskedEditBox_VisualizzaDocumenti.Text = "0"
        Me.RadMaskedEditBox_VisualizzaDocumenti.Value = "0"
        '
        'RadLabel6
        '
        Me.RadLabel6.Location = New System.Drawing.Point(18, 23)
        Me.RadLabel6.Name = "RadLabel6"
        Me.RadLabel6.Size = New System.Drawing.Size(145, 14)
        Me.RadLabel6.TabIndex = 11
        Me.RadLabel6.Text = "Numero documenti in griglia"
        '
        'TabItem_BilanceElettroniche
        '
        Me.TabItem_BilanceElettroniche.Alignment = System.Drawing.ContentAlignment.BottomLeft
        '
        'TabItem_BilanceElettroniche.ContentPanel
        '
        Me.TabItem_BilanceElettroniche.ContentPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabItem_BilanceElettroniche.ContentPanel.CausesValidation = True
        Me.TabItem_BilanceElettroniche.ContentPanel.Controls.Add(Me.RadButton_PrefissoEAN13BilanceElettroniche)
        Me.TabItem_BilanceElettroniche.ContentPanel.Controls.Add(Me.RadGroupBox_BilanceElettroniche_PLU)
        Me.TabItem_BilanceElettroniche.ContentPanel.Controls.Add(Me.RadLabel7)
        Me.TabItem_BilanceElettroniche.ContentPanel.Controls.Add(Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche)
        Me.TabItem_BilanceElettroniche.ContentPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabItem_BilanceElettroniche.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.My.Resources.Resources.A_squared__3D
        Me.TabItem_BilanceElettroniche.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.TabItem_BilanceElettroniche.Name = "TabItem_BilanceElettroniche"
        Me.TabItem_BilanceElettroniche.StretchHorizontally = False
        Me.TabItem_BilanceElettroniche.Text = "Bilance Elettroniche"
        '
        'RadButton_PrefissoEAN13BilanceElettroniche
        '
        Me.RadButton_PrefissoEAN13BilanceElettroniche.AllowShowFocusCues = True
        Me.RadButton_PrefissoEAN13BilanceElettroniche.Location = New System.Drawing.Point(588, 17)
        Me.RadButton_PrefissoEAN13BilanceElettroniche.Name = "RadButton_PrefissoEAN13BilanceElettroniche"
        Me.RadButton_PrefissoEAN13BilanceElettroniche.Size = New System.Drawing.Size(75, 23)
        Me.RadButton_PrefissoEAN13BilanceElettroniche.TabIndex = 51
        Me.RadButton_PrefissoEAN13BilanceElettroniche.Text = "Verifica"
        Me.ToolTip1.SetToolTip(Me.RadButton_PrefissoEAN13BilanceElettroniche, "Verifica se già esistono articoli con codice EAN13")
        '
        'RadGroupBox_BilanceElettroniche_PLU
        '
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadLabel13)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadLabel12)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadTextBox_extended_BilanceElettroniche_PLU2)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadTextBox_extended_BilanceElettroniche_PLU4)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadLabel11)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadLabel10)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadLabel9)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadLabel8)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadTextBox_extended_BilanceElettroniche_PLU3)
        Me.RadGroupBox_BilanceElettroniche_PLU.Controls.Add(Me.RadTextBox_extended_BilanceElettroniche_PLU1)
        Me.RadGroupBox_BilanceElettroniche_PLU.FooterImageIndex = -1
        Me.RadGroupBox_BilanceElettroniche_PLU.FooterImageKey = ""
        Me.RadGroupBox_BilanceElettroniche_PLU.HeaderImageIndex = -1
        Me.RadGroupBox_BilanceElettroniche_PLU.HeaderImageKey = ""
        Me.RadGroupBox_BilanceElettroniche_PLU.HeaderMargin = New System.Windows.Forms.Padding(0)
        Me.RadGroupBox_BilanceElettroniche_PLU.HeaderText = "PLU/Codice articoli"
        Me.RadGroupBox_BilanceElettroniche_PLU.Location = New System.Drawing.Point(20, 20)
        Me.RadGroupBox_BilanceElettroniche_PLU.Name = "RadGroupBox_BilanceElettroniche_PLU"
        Me.RadGroupBox_BilanceElettroniche_PLU.Padding = New System.Windows.Forms.Padding(10, 20, 10, 10)
        Me.RadGroupBox_BilanceElettroniche_PLU.Size = New System.Drawing.Size(308, 166)
        Me.RadGroupBox_BilanceElettroniche_PLU.TabIndex = 41
        Me.RadGroupBox_BilanceElettroniche_PLU.Text = "PLU/Codice articoli"
        '
        'RadLabel13
        '
        Me.RadLabel13.Location = New System.Drawing.Point(172, 32)
        Me.RadLabel13.Name = "RadLabel13"
        Me.RadLabel13.RootElement.StretchHorizontally = True
        Me.RadLabel13.RootElement.StretchVertically = True
        Me.RadLabel13.Size = New System.Drawing.Size(123, 14)
        Me.RadLabel13.TabIndex = 42
        Me.RadLabel13.Text = "Descrizione estesa"
        '
        'RadLabel12
        '
        Me.RadLabel12.Location = New System.Drawing.Point(88, 32)
        Me.RadLabel12.Name = "RadLabel12"
        Me.RadLabel12.RootElement.StretchHorizontally = True
        Me.RadLabel12.RootElement.StretchVertically = True
        Me.RadLabel12.Size = New System.Drawing.Size(69, 14)
        Me.RadLabel12.TabIndex = 53
        Me.RadLabel12.Text = "Codice"
        '
        'RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione
        '
        Me.RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione.Location = New System.Drawing.Point(172, 78)
        Me.RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione.Name = "RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione"
        Me.RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione.Size = New System.Drawing.Size(123, 20)
        Me.RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione.TabIndex = 45
        Me.RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione
        '
        Me.RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione.Location = New System.Drawing.Point(172, 130)
        Me.RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione.Name = "RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione"
        Me.RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione.Size = New System.Drawing.Size(123, 20)
        Me.RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione.TabIndex = 49
        Me.RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione
        '
        Me.RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione.Location = New System.Drawing.Point(172, 104)
        Me.RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione.Name = "RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione"
        Me.RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione.Size = New System.Drawing.Size(123, 20)
        Me.RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione.TabIndex = 47
        Me.RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione
        '
        Me.RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione.Location = New System.Drawing.Point(172, 52)
        Me.RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione.Name = "RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione"
        Me.RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione.Size = New System.Drawing.Size(123, 20)
        Me.RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione.TabIndex = 43
        Me.RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadTextBox_extended_BilanceElettroniche_PLU2
        '
        Me.RadTextBox_extended_BilanceElettroniche_PLU2.Location = New System.Drawing.Point(88, 78)
        Me.RadTextBox_extended_BilanceElettroniche_PLU2.Name = "RadTextBox_extended_BilanceElettroniche_PLU2"
        Me.RadTextBox_extended_BilanceElettroniche_PLU2.Size = New System.Drawing.Size(69, 20)
        Me.RadTextBox_extended_BilanceElettroniche_PLU2.TabIndex = 44
        Me.RadTextBox_extended_BilanceElettroniche_PLU2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadTextBox_extended_BilanceElettroniche_PLU4
        '
        Me.RadTextBox_extended_BilanceElettroniche_PLU4.Location = New System.Drawing.Point(88, 130)
        Me.RadTextBox_extended_BilanceElettroniche_PLU4.Name = "RadTextBox_extended_BilanceElettroniche_PLU4"
        Me.RadTextBox_extended_BilanceElettroniche_PLU4.Size = New System.Drawing.Size(69, 20)
        Me.RadTextBox_extended_BilanceElettroniche_PLU4.TabIndex = 48
        Me.RadTextBox_extended_BilanceElettroniche_PLU4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadLabel11
        '
        Me.RadLabel11.Location = New System.Drawing.Point(13, 130)
        Me.RadLabel11.Name = "RadLabel11"
        Me.RadLabel11.Size = New System.Drawing.Size(49, 14)
        Me.RadLabel11.TabIndex = 43
        Me.RadLabel11.Text = "Codice 4"
        '
        'RadLabel10
        '
        Me.RadLabel10.Location = New System.Drawing.Point(13, 104)
        Me.RadLabel10.Name = "RadLabel10"
        Me.RadLabel10.Size = New System.Drawing.Size(49, 14)
        Me.RadLabel10.TabIndex = 45
        Me.RadLabel10.Text = "Codice 3"
        '
        'RadLabel9
        '
        Me.RadLabel9.Location = New System.Drawing.Point(13, 78)
        Me.RadLabel9.Name = "RadLabel9"
        Me.RadLabel9.Size = New System.Drawing.Size(49, 14)
        Me.RadLabel9.TabIndex = 44
        Me.RadLabel9.Text = "Codice 2"
        '
        'RadLabel8
        '
        Me.RadLabel8.Location = New System.Drawing.Point(13, 52)
        Me.RadLabel8.Name = "RadLabel8"
        Me.RadLabel8.Size = New System.Drawing.Size(49, 14)
        Me.RadLabel8.TabIndex = 41
        Me.RadLabel8.Text = "Codice 1"
        '
        'RadTextBox_extended_BilanceElettroniche_PLU3
        '
        Me.RadTextBox_extended_BilanceElettroniche_PLU3.Location = New System.Drawing.Point(88, 104)
        Me.RadTextBox_extended_BilanceElettroniche_PLU3.Name = "RadTextBox_extended_BilanceElettroniche_PLU3"
        Me.RadTextBox_extended_BilanceElettroniche_PLU3.Size = New System.Drawing.Size(69, 20)
        Me.RadTextBox_extended_BilanceElettroniche_PLU3.TabIndex = 46
        Me.RadTextBox_extended_BilanceElettroniche_PLU3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadTextBox_extended_BilanceElettroniche_PLU1
        '
        Me.RadTextBox_extended_BilanceElettroniche_PLU1.Location = New System.Drawing.Point(88, 52)
        Me.RadTextBox_extended_BilanceElettroniche_PLU1.Name = "RadTextBox_extended_BilanceElettroniche_PLU1"
        Me.RadTextBox_extended_BilanceElettroniche_PLU1.Size = New System.Drawing.Size(69, 20)
        Me.RadTextBox_extended_BilanceElettroniche_PLU1.TabIndex = 42
        Me.RadTextBox_extended_BilanceElettroniche_PLU1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RadLabel7
        '
        Me.RadLabel7.AutoSize = False
        Me.RadLabel7.Location = New System.Drawing.Point(343, 20)
        Me.RadLabel7.Name = "RadLabel7"
        Me.RadLabel7.RootElement.StretchHorizontally = True
        Me.RadLabel7.RootElement.StretchVertically = True
        Me.RadLabel7.Size = New System.Drawing.Size(185, 33)
        Me.RadLabel7.TabIndex = 32
        Me.RadLabel7.Text = "Prefisso EAN13 per bilance elettroniche"
        '
        'RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche
        '
        Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Culture = Nothing
        Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Location = New System.Drawing.Point(534, 20)
        Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.MaskType = Telerik.WinControls.UI.MaskType.Numeric
        Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Name = "RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche"
        Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Size = New System.Drawing.Size(48, 20)
        Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.TabIndex = 50
        Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Text = "0"
        Me.ToolTip1.SetToolTip(Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche, resources.GetString("RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.ToolTip"))
        Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Value = "0"
        '
        'OneNote
        '
        OneNote.StorageType = Telerik.WinControls.ThemeStorageType.Resource
        OneNote.ThemeLocation = "OneNote.xml"
        '
        'radThemeManager1
        '
        Me.radThemeManager1.LoadedThemes.AddRange(New Telerik.WinControls.ThemeSource() {OneNote})
        '
        'RadToggleButton_Extended_SoundOnOff
        '
        Me.RadToggleButton_Extended_SoundOnOff.AllowShowFocusCues = True
        Me.RadToggleButton_Extended_SoundOnOff.ImageIndex = 0
        Me.RadToggleButton_Extended_SoundOnOff.ImageList = Me.ImageList_Led
        Me.RadToggleButton_Extended_SoundOnOff.Location = New System.Drawing.Point(18, 302)
        Me.RadToggleButton_Extended_SoundOnOff.Name = "RadToggleButton_Extended_SoundOnOff"
        Me.RadToggleButton_Extended_SoundOnOff.Size = New System.Drawing.Size(239, 23)
        Me.RadToggleButton_Extended_SoundOnOff.TabIndex = 18
        Me.RadToggleButton_Extended_SoundOnOff.Text = "Abilita suoni"
        Me.RadToggleButton_Extended_SoundOnOff.TextWrap = True
        Me.ToolTip1.SetToolTip(Me.RadToggleButton_Extended_SoundOnOff, "Abilita o disabilta i suoni emessi da DORSAZA")
        '
        'Principale
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(682, 370)
        Me.Controls.Add(Me.RadTabStrip_Principale)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Principale"
        Me.Text = "DORSAZA:Pannello di controllo"
        CType(Me.RadTabStrip_Principale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadTabStrip_Principale.ResumeLayout(False)
        Me.TabItem_Generiche.ContentPanel.ResumeLayout(False)
        Me.TabItem_Generiche.ContentPanel.PerformLayout()
        CType(Me.RadMaskedEditBox_IVA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadMaskedEditBox_RitardoIntellisense, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadMaskedEditBox_GeneraEAN13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_AttivaLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_AssegnaPuntiFidelity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_Debug, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_ScontoQuantita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_Cache, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_CreaAnagrafica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_Intellisense, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_MultiUtente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_ScontoAutomaticoCliente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_TestErrore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_ConfiguraBarCodeRemoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_ConfiguraIdentità, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_ConfiguraECR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabItem_Banco.ContentPanel.ResumeLayout(False)
        Me.TabItem_Banco.ContentPanel.PerformLayout()
        CType(Me.RadToggleButton_Extended_StampaScontrinoNonFiscale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadMaskedEditBox_VisualizzaPrimeVendite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_PosizionaBoxRicerca, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_VisualizzaFatturaCliente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_AttivaSerialeVariante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_VisualizzaTotaleVenduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_EmettiScontrino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_VisualizzaTotaleSeparato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_CercaTraEquivalenti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_VenditaAutomatica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_MantieniScontoAlBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_BloccaVenditaIdenttita, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_AvvisoSottoScorta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabItem_Magazzino.ContentPanel.ResumeLayout(False)
        Me.TabItem_Magazzino.ContentPanel.PerformLayout()
        CType(Me.RadMaskedEditBox_CancellaGiacenzeVecchie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_AggiornaGiacenze, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_VisualizzaMessaggioDisallineamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabItem_Documenti.ContentPanel.ResumeLayout(False)
        Me.TabItem_Documenti.ContentPanel.PerformLayout()
        CType(Me.RadMaskedEditBox_VisualizzaDocumenti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabItem_BilanceElettroniche.ContentPanel.ResumeLayout(False)
        Me.TabItem_BilanceElettroniche.ContentPanel.PerformLayout()
        CType(Me.RadButton_PrefissoEAN13BilanceElettroniche, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadGroupBox_BilanceElettroniche_PLU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadGroupBox_BilanceElettroniche_PLU.ResumeLayout(False)
        Me.RadGroupBox_BilanceElettroniche_PLU.PerformLayout()
        CType(Me.RadLabel13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_extended_BilanceElettroniche_PLU1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadToggleButton_Extended_SoundOnOff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
