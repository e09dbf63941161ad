Partial Class Principale
    Inherits System.Windows.Forms.Form

    Friend WithEvents RadTabStrip_Principale As Telerik.WinControls.UI.RadTabStrip
    Friend WithEvents TabItem_Generiche As Telerik.WinControls.UI.TabItem
    Friend WithEvents TabItem_Banco As Telerik.WinControls.UI.TabItem
    Friend WithEvents TabItem_Magazzino As Telerik.WinControls.UI.TabItem
    Friend WithEvents TabItem_Documenti As Telerik.WinControls.UI.TabItem
    Friend WithEvents ImageList_Led As System.Windows.Forms.ImageList
    Friend WithEvents RadToggleButton_Extended_ScontoAutomaticoCliente As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_MultiUtente As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RadButton_ConfiguraECR As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadToggleButton_Extended_Intellisense As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_CreaAnagrafica As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadButton_ConfiguraIdentità As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadToggleButton_Extended_Cache As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_ScontoQuantita As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadButton_ConfiguraBarCodeRemoto As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadToggleButton_Extended_Debug As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_AssegnaPuntiFidelity As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadLabel2 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel3 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadButton_TestErrore As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_AttivaLog As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_AvvisoSottoScorta As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_BloccaVenditaIdenttita As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_MantieniScontoAlBanco As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_VenditaAutomatica As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_CercaTraEquivalenti As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_VisualizzaTotaleSeparato As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadLabel4 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadToggleButton_Extended_EmettiScontrino As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_VisualizzaTotaleVenduto As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_PosizionaBoxRicerca As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_VisualizzaFatturaCliente As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_AttivaSerialeVariante As Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadLabel5 As Telerik.WinControls.UI.RadLabel
End Class
