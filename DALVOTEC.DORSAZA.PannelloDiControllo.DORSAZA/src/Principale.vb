' Declares the designer half of the Principale form: the control fields it holds, the constructor
' that builds them and the Dispose override that releases them. The controls are Telerik WinForms
' types or extended variants from the SDK's UI components. Each control field is declared
' WithEvents, so handlers in this class can attach to it with Handles clauses. The constructor
' must run InitializeComponent before any of these fields are read, since until then they hold
' Nothing. The last field is a plain Dim holding an Impostazioni instance, and nothing here
' assigns it.
Imports Telerik.WinControls
Imports Telerik.WinControls.Layouts
Imports Telerik.WinControls.UI

Imports DALVOTEC.EasyReading.Net.QRCode
Imports DALVOTEC.DORSAZA.Classes.Dorsaza
Imports DALVOTEC.Business.DORSAZA.SDK.Net.DORSAZA
Imports DALVOTEC.Business.DORSAZA.SDK.Net.Database
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports DALVOTEC.DORSAZA.SDK.Net.Objects

Imports DALVOTEC.DORSAZA.SDK.Net.Costanti.Dialog

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Principale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every instance built through this constructor gets its controls created and laid out by
    ''' InitializeComponent, so code added after that call can read the control fields.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if releasing the components
        ' container throws, so the window and base resources are still freed.
        Try
            ' Managed components are released only on an explicit Dispose, when disposing is True;
            ' during finalization other managed objects may already be gone, so they are left
            ' alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in this partial class subscribe with a Handles clause, and assigning
    ''' a new control to one of these fields moves those handlers to the new control automatically.
    ''' </summary>
    Friend WithEvents RadToggleButton_Extended_VisualizzaMessaggioDisallineamento As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadButton_AggiornaGiacenze As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadLabel6 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadMaskedEditBox_IVA As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended
    Friend WithEvents RadMaskedEditBox_RitardoIntellisense As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended
    Friend WithEvents RadMaskedEditBox_GeneraEAN13 As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended
    Friend WithEvents RadMaskedEditBox_CancellaGiacenzeVecchie As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended
    Friend WithEvents RadMaskedEditBox_VisualizzaPrimeVendite As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended
    Friend WithEvents RadMaskedEditBox_VisualizzaDocumenti As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended
    Friend WithEvents TabItem_BilanceElettroniche As Telerik.WinControls.UI.TabItem
    Friend WithEvents RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadMaskedEditBox_extended
    Friend WithEvents RadLabel7 As Telerik.WinControls.UI.RadLabel
    ''' <summary>
    ''' The four PLU text boxes each pair with a _Descrizione box of the same number, so adding or
    ''' removing a slot should keep each numbered pair together.
    ''' </summary>
    Friend WithEvents RadGroupBox_BilanceElettroniche_PLU As Telerik.WinControls.UI.RadGroupBox
    Friend WithEvents RadTextBox_extended_BilanceElettroniche_PLU2 As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended
    Friend WithEvents RadTextBox_extended_BilanceElettroniche_PLU4 As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended
    Friend WithEvents RadLabel11 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel10 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel9 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel8 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadTextBox_extended_BilanceElettroniche_PLU3 As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended
    Friend WithEvents RadTextBox_extended_BilanceElettroniche_PLU1 As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended
    Friend WithEvents RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended
    Friend WithEvents RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended
    Friend WithEvents RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended
    Friend WithEvents RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadTextBox_extended
    Friend WithEvents RadLabel13 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel12 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadButton_PrefissoEAN13BilanceElettroniche As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadToggleButton_Extended_StampaScontrinoNonFiscale As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended
    Friend WithEvents RadToggleButton_Extended_SoundOnOff As DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components.RadToggleButton_Extended

    ''' <summary>
    ''' Dim at class level makes this field Private, and since it is not WithEvents, events raised
    ''' by the Impostazioni object cannot be bound here with Handles.
    ''' </summary>
    Dim dorsaza_impostazioni As Global.DALVOTEC.DORSAZA.SDK.Net.Impostazioni

End Class
