' Connects the form's toggle buttons to stored settings. On load it creates the settings object,
' empties the prefix box, then calls RefreshLed and PopulateOptions. After that, each toggle's
' ToggleStateChanged handler turns the control's state into a Boolean through convertRev and
' passes it to dorsaza_impostazioni.Set under a fixed key. convert does the opposite mapping, from
' Boolean to ToggleState. dorsaza_impostazioni is the one piece of state every handler shares, so
' Load has to run before any toggle changes.
Imports DALVOTEC.Business.DORSAZA.SDK.Net.UI

Partial Public Class Principale
    Inherits System.Windows.Forms.Form

    Private WithEvents radThemeManager1 As Telerik.WinControls.RadThemeManager

    ''' <summary>
    ''' Runs when the form loads. The Catch only rethrows, so an exception from RefreshLed or
    ''' PopulateOptions still leaves Load and reaches whoever raised the event.
    ''' </summary>
    Private Sub Principale_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Every toggle handler in this file calls dorsaza_impostazioni.Set, so this object has to
            ' exist before any toggle changes state. Moving it below PopulateOptions would leave
            ' the handlers calling Set on Nothing if a toggle flips while the options are loaded.
            dorsaza_impostazioni = New DALVOTEC.DORSAZA.SDK.Net.Impostazioni
            ' The masked prefix box is emptied every time Load runs, and this happens before
            ' PopulateOptions is called.
            RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Text = String.Empty
            RefreshLed()
            PopulateOptions()
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Maps True to On and False to Off. No input leads to Indeterminate, so a control set through
    ''' this function always ends up fully on or fully off.
    ''' </summary>
    Private Function convert(value As Boolean) As Telerik.WinControls.Enumerations.ToggleState
        If (value = True) Then
            Return Telerik.WinControls.Enumerations.ToggleState.On
        Else
            Return Telerik.WinControls.Enumerations.ToggleState.Off
        End If
    End Function

    ''' <summary>
    ''' Reverses convert, but the two are not symmetric. Only On gives True, so both Off and
    ''' Indeterminate give False. A toggle left Indeterminate is therefore stored as False.
    ''' </summary>
    Private Function convertRev(value As Telerik.WinControls.Enumerations.ToggleState) As Boolean
        If (value = Telerik.WinControls.Enumerations.ToggleState.On) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each handler ignores its event arguments and reads ToggleState straight from its own
    ''' control. It writes the value at once, so the stored setting follows every change, whether it
    ''' comes from a click or from code that assigns ToggleState.
    ''' </summary>
    Private Sub RadToggleButton_Extended_ScontoAutomaticoCliente_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_ScontoAutomaticoCliente.ToggleStateChanged
        dorsaza_impostazioni.Set("ScontoAutomaticoPerCliente", convertRev(RadToggleButton_Extended_ScontoAutomaticoCliente.ToggleState))
    End Sub

    ''' <summary>
    ''' Most keys are plain string literals passed to Set. A misspelt key still compiles, so change
    ''' these strings only together with whatever reads the same setting.
    ''' </summary>
    Private Sub RadToggleButton_Extended_MultiUtente_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_MultiUtente.ToggleStateChanged
        dorsaza_impostazioni.Set("MultiUtenza", convertRev(RadToggleButton_Extended_MultiUtente.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_Intellisense_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_Intellisense.ToggleStateChanged
        dorsaza_impostazioni.Set("Intellisense", convertRev(RadToggleButton_Extended_Intellisense.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_CreaAnagrafica_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_CreaAnagrafica.ToggleStateChanged
        ' This key starts with a lowercase letter, unlike most of the others. Keep its casing
        ' exactly as written, because the shown code does not show whether Set compares keys
        ' case-insensitively.
        dorsaza_impostazioni.Set("creaAnagraficaAutomaticamente", convertRev(RadToggleButton_Extended_CreaAnagrafica.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_Cache_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_Cache.ToggleStateChanged
        ' Another all-lowercase key; the same casing caution applies here.
        dorsaza_impostazioni.Set("cache", convertRev(RadToggleButton_Extended_Cache.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_SoundOnOff_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_SoundOnOff.ToggleStateChanged
        ' This handler and the Debug handler use members of the Impostazioni enum as the key
        ' instead of a string, so Set is called here with both key forms.
        dorsaza_impostazioni.Set(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.Impostazioni.SuoneEAvvisiSonori, convertRev(RadToggleButton_Extended_SoundOnOff.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_ScontoQuantita_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_ScontoQuantita.ToggleStateChanged
        dorsaza_impostazioni.Set("ScontoQuantita", convertRev(RadToggleButton_Extended_ScontoQuantita.ToggleState))
    End Sub

    ''' <summary>
    ''' Declares StateChangedEventArgs rather than EventArgs. The argument is not used, and like the
    ''' other handlers it takes the state from the control.
    ''' </summary>
    Private Sub RadToggleButton_Extended_Debug_ToggleStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs) Handles RadToggleButton_Extended_Debug.ToggleStateChanged
        dorsaza_impostazioni.Set(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.Impostazioni.Debug, convertRev(RadToggleButton_Extended_Debug.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_AssegnaPuntiFidelity_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_AssegnaPuntiFidelity.ToggleStateChanged
        dorsaza_impostazioni.Set("AssegnazionePuntiFidelityAutomatica", convertRev(RadToggleButton_Extended_AssegnaPuntiFidelity.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.ToggleStateChanged
        ' The key reads BloccaVenditaQuantitaZero, while the control name says
        ' ArticoliQuantitaZero. Look up the setting by key, not by control name.
        dorsaza_impostazioni.Set("BloccaVenditaQuantitaZero", convertRev(RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_AttivaLog_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_AttivaLog.ToggleStateChanged
        dorsaza_impostazioni.Set("Log", convertRev(RadToggleButton_Extended_AttivaLog.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_AvvisoSottoScorta_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_AvvisoSottoScorta.ToggleStateChanged
        dorsaza_impostazioni.Set("SottoScorta", convertRev(RadToggleButton_Extended_AvvisoSottoScorta.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_BloccaVenditaIdenttita_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_BloccaVenditaIdenttita.ToggleStateChanged
        ' The stored key, BloccaVenditaConVarianti, does not follow the control name. Renaming the
        ' control leaves the setting alone, but editing the string sends the value to a different
        ' setting.
        dorsaza_impostazioni.Set("BloccaVenditaConVarianti", convertRev(RadToggleButton_Extended_BloccaVenditaIdenttita.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_MantieniScontoAlBanco_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_MantieniScontoAlBanco.ToggleStateChanged
        dorsaza_impostazioni.Set("MantieniScontoBanco", convertRev(RadToggleButton_Extended_MantieniScontoAlBanco.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_VenditaAutomatica_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_VenditaAutomatica.ToggleStateChanged
        dorsaza_impostazioni.Set("VenditaAutomaticaBanco", convertRev(RadToggleButton_Extended_VenditaAutomatica.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_CercaTraEquivalenti_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_CercaTraEquivalenti.ToggleStateChanged
        dorsaza_impostazioni.Set("CercaEquivalentiBanco", convertRev(RadToggleButton_Extended_CercaTraEquivalenti.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_VisualizzaTotaleSeparato_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_VisualizzaTotaleSeparato.ToggleStateChanged
        ' Another key that does not echo its control: the separate-total toggle writes ZoomBanco.
        dorsaza_impostazioni.Set("ZoomBanco", convertRev(RadToggleButton_Extended_VisualizzaTotaleSeparato.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_EmettiScontrino_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_EmettiScontrino.ToggleStateChanged
        dorsaza_impostazioni.Set("StampaScontrino", convertRev(RadToggleButton_Extended_EmettiScontrino.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_VisualizzaTotaleVenduto_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_VisualizzaTotaleVenduto.ToggleStateChanged
        ' Writes ShowTotaleBanco, so the key's wording differs from the VisualizzaTotaleVenduto
        ' control it belongs to.
        dorsaza_impostazioni.Set("ShowTotaleBanco", convertRev(RadToggleButton_Extended_VisualizzaTotaleVenduto.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_AttivaSerialeVariante_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_AttivaSerialeVariante.ToggleStateChanged
        dorsaza_impostazioni.Set("ShowSerialeVarianteBanco", convertRev(RadToggleButton_Extended_AttivaSerialeVariante.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.ToggleStateChanged
        ' The key spells Vendita while the control name has Ventita. Only the string passed to Set
        ' decides which setting is written.
        dorsaza_impostazioni.Set("VisualizzaPuntiFidelityDopoVendita", convertRev(RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_VisualizzaFatturaCliente_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_VisualizzaFatturaCliente.ToggleStateChanged
        ' Writes VisualizzaFatturatoBanco, not a key built from the VisualizzaFatturaCliente
        ' control name.
        dorsaza_impostazioni.Set("VisualizzaFatturatoBanco", convertRev(RadToggleButton_Extended_VisualizzaFatturaCliente.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.ToggleStateChanged
        dorsaza_impostazioni.Set("AggiornaGiacenzeAutomaticamente", convertRev(RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_VisualizzaMessaggioDisallineamento_ToggleStateChanged(sender As Object, e As EventArgs) Handles RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.ToggleStateChanged
        ' The key names quantity misalignment of variants, which is more specific than the control
        ' name. Search by this string when tracing where the value is read.
        dorsaza_impostazioni.Set("VisualizzaDisallineamentoQuantitaVarianti", convertRev(RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_StampaScontrinoNonFiscale_ToggleStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs) Handles RadToggleButton_Extended_StampaScontrinoNonFiscale.ToggleStateChanged
        ' Like the Debug handler, this one declares StateChangedEventArgs and does not use it.
        dorsaza_impostazioni.Set("StampaScontrinoNonFiscale", convertRev(RadToggleButton_Extended_StampaScontrinoNonFiscale.ToggleState))
    End Sub

    Private Sub RadToggleButton_Extended_PosizionaBoxRicerca_ToggleStateChanged(sender As Object, args As Telerik.WinControls.UI.StateChangedEventArgs) Handles RadToggleButton_Extended_PosizionaBoxRicerca.ToggleStateChanged
        ' PosizionaBancoBoxRicerca puts the words of the control name in a different order. Keep
        ' this exact string when renaming the control.
        dorsaza_impostazioni.Set("PosizionaBancoBoxRicerca", convertRev(RadToggleButton_Extended_PosizionaBoxRicerca.ToggleState))
    End Sub

End Class
