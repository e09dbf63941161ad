' Loads stored settings from dorsaza_impostazioni into the form's toggle buttons and edit boxes,
' and writes the edit-box values back when the form closes. It also handles the buttons that open
' the ECR configuration panel, run a stock update, and check how many warehouse items share an
' EAN13 prefix for electronic scales. RefreshLed and PopulateOptions only read settings, and the
' closing handler writes back only the text values. Whatever the text boxes hold at close time is
' what gets stored for the next load.
#Region " Imports "

Imports DALVOTEC.DORSAZA.SDK.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Legacy
Imports Telerik.WinControls
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports Telerik.WinControls.Layouts
Imports DALVOTEC.Business.DORSAZA.SDK.Net.UI.Components

#End Region

Partial Public Class Principale
    Inherits System.Windows.Forms.Form

#Region " Membri "

#Region " Vecchia modalità di accesso ai dati "

#End Region

#End Region

#Region " Controlli "

#End Region

#Region " Ambiente "

#End Region

#Region " Metodi e funzioni "

    ''' <summary>
    ''' Sets each toggle by passing the stored setting through convert. Settings are looked up
    ''' either by string key or by an Impostazioni enum member. Any exception is rethrown to the
    ''' caller, so one failing key leaves the toggles after it unset.
    ''' </summary>
    Private Sub RefreshLed()
        Try

            'Comuni
            RadToggleButton_Extended_ScontoAutomaticoCliente.ToggleState = convert(dorsaza_impostazioni.Get("ScontoAutomaticoPerCliente"))
            RadToggleButton_Extended_MultiUtente.ToggleState = convert(dorsaza_impostazioni.Get("MultiUtenza"))
            RadToggleButton_Extended_Intellisense.ToggleState = convert(dorsaza_impostazioni.Get("Intellisense"))
            RadToggleButton_Extended_CreaAnagrafica.ToggleState = convert(dorsaza_impostazioni.Get("creaAnagraficaAutomaticamente"))
            RadToggleButton_Extended_Cache.ToggleState = convert(dorsaza_impostazioni.Get("cache"))
            ' This toggle and the debug toggle use enum keys rather than strings, so renaming the
            ' enum member changes which setting they read.
            RadToggleButton_Extended_SoundOnOff.ToggleState = convert(dorsaza_impostazioni.Get(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.Impostazioni.SoundEnabled))
            RadToggleButton_Extended_ScontoQuantita.ToggleState = convert(dorsaza_impostazioni.Get("ScontoQuantita"))

            'Avanzate
            RadToggleButton_Extended_Debug.ToggleState = convert(dorsaza_impostazioni.Get(DALVOTEC.DORSAZA.SDK.Net.Objects.Enums.Impostazioni.DEBUG_CONSOLE))
            RadToggleButton_Extended_AssegnaPuntiFidelity.ToggleState = convert(dorsaza_impostazioni.Get("AssegnazionePuntiFidelityAutomatica"))
            RadToggleButton_Extended_BloccaVenditaIdenttita.ToggleState = convert(dorsaza_impostazioni.Get("BloccaVenditaConVarianti"))
            RadToggleButton_Extended_AttivaLog.ToggleState = convert(dorsaza_impostazioni.Get("Log"))
            RadToggleButton_Extended_AvvisoSottoScorta.ToggleState = convert(dorsaza_impostazioni.Get("SottoScorta"))
            RadToggleButton_Extended_BloccaVenditaArticoliQuantitaZero.ToggleState = convert(dorsaza_impostazioni.Get("BloccaVenditaQuantitaZero"))


            'Banco
            RadToggleButton_Extended_MantieniScontoAlBanco.ToggleState = convert(dorsaza_impostazioni.Get("MantieniScontoBanco"))
            RadToggleButton_Extended_VenditaAutomatica.ToggleState = convert(dorsaza_impostazioni.Get("VenditaAutomaticaBanco"))
            RadToggleButton_Extended_CercaTraEquivalenti.ToggleState = convert(dorsaza_impostazioni.Get("CercaEquivalentiBanco"))
            ' Key names do not always match control names (ZoomBanco drives the separate-total
            ' toggle), so pair each control with its setting by the key string, not by the control
            ' name.
            RadToggleButton_Extended_VisualizzaTotaleSeparato.ToggleState = convert(dorsaza_impostazioni.Get("ZoomBanco"))
            RadToggleButton_Extended_EmettiScontrino.ToggleState = convert(dorsaza_impostazioni.Get("StampaScontrino"))
            RadToggleButton_Extended_VisualizzaTotaleVenduto.ToggleState = convert(dorsaza_impostazioni.Get("ShowTotaleBanco"))
            RadToggleButton_Extended_AttivaSerialeVariante.ToggleState = convert(dorsaza_impostazioni.Get("ShowSerialeVarianteBanco"))
            RadToggleButton_Extended_VisualizzaPuntiFidelityDopoVentita.ToggleState = convert(dorsaza_impostazioni.Get("VisualizzaPuntiFidelityDopoVendita"))
            RadToggleButton_Extended_VisualizzaFatturaCliente.ToggleState = convert(dorsaza_impostazioni.Get("VisualizzaFatturatoBanco"))
            RadToggleButton_Extended_PosizionaBoxRicerca.ToggleState = convert(dorsaza_impostazioni.Get("PosizionaBancoBoxRicerca"))
            RadToggleButton_Extended_AggiornaGiacenzeAutomaticamente.ToggleState = convert(dorsaza_impostazioni.Get("AggiornaGiacenzeAutomaticamente"))
            RadToggleButton_Extended_VisualizzaMessaggioDisallineamento.ToggleState = convert(dorsaza_impostazioni.Get("VisualizzaDisallineamentoQuantitaVarianti"))
            RadToggleButton_Extended_StampaScontrinoNonFiscale.ToggleState = convert(dorsaza_impostazioni.Get("StampaScontrinoNonFiscale"))

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies stored settings straight into the text of the edit boxes. startEAN13 is the only
    ''' value that is transformed before display. Exceptions are rethrown to the caller, so boxes
    ''' after a failing key keep their previous text.
    ''' </summary>
    Private Sub PopulateOptions()
        Try

            'Avanzato
            RadMaskedEditBox_IVA.Text = dorsaza_impostazioni.Get("IVA")
            RadMaskedEditBox_VisualizzaPrimeVendite.Text = dorsaza_impostazioni.Get("BancoTopVendite")
            RadMaskedEditBox_RitardoIntellisense.Text = dorsaza_impostazioni.Get("InerziaIntellisense")
            RadMaskedEditBox_CancellaGiacenzeVecchie.Text = dorsaza_impostazioni.Get("GiacenzeAGO")
            ' The box shows the result of startEAN13, not the raw stored value, and the closing
            ' handler saves the box text as is. So the stored value becomes whatever startEAN13
            ' returned the next time the form closes.
            RadMaskedEditBox_GeneraEAN13.Text = startEAN13(dorsaza_impostazioni.Get("startEAN13"))
            RadMaskedEditBox_VisualizzaDocumenti.Text = dorsaza_impostazioni.Get("TopDocumenti")

            ' The prefix and the four scale code/description pairs use the same keys that the
            ' closing handler writes back, so adding a pair requires matching Get and Set lines in
            ' both methods.
            RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Text = dorsaza_impostazioni.Get("PrefissoEAN13BilanceElettroniche")
            RadTextBox_extended_BilanceElettroniche_PLU1.Text = dorsaza_impostazioni.Get("BilanceElettroniche_Codice1")
            RadTextBox_extended_BilanceElettroniche_PLU2.Text = dorsaza_impostazioni.Get("BilanceElettroniche_Codice2")
            RadTextBox_extended_BilanceElettroniche_PLU3.Text = dorsaza_impostazioni.Get("BilanceElettroniche_Codice3")
            RadTextBox_extended_BilanceElettroniche_PLU4.Text = dorsaza_impostazioni.Get("BilanceElettroniche_Codice4")
            RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione.Text = dorsaza_impostazioni.Get("BilanceElettroniche_Codice1_Descrizione")
            RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione.Text = dorsaza_impostazioni.Get("BilanceElettroniche_Codice2_Descrizione")
            RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione.Text = dorsaza_impostazioni.Get("BilanceElettroniche_Codice3_Descrizione")
            RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione.Text = dorsaza_impostazioni.Get("BilanceElettroniche_Codice4_Descrizione")

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close with no cancel path and writes the text boxes back under the same keys
    ''' PopulateOptions reads. The toggle states are not written here.
    ''' </summary>
    Private Sub Principale_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            dorsaza_impostazioni.Set("IVA", RadMaskedEditBox_IVA.Text)
            dorsaza_impostazioni.Set("BancoTopVendite", RadMaskedEditBox_VisualizzaPrimeVendite.Text)
            dorsaza_impostazioni.Set("InerziaIntellisense", RadMaskedEditBox_RitardoIntellisense.Text)
            dorsaza_impostazioni.Set("GiacenzeAGO", RadMaskedEditBox_CancellaGiacenzeVecchie.Text)
            dorsaza_impostazioni.Set("startEAN13", RadMaskedEditBox_GeneraEAN13.Text)
            dorsaza_impostazioni.Set("TopDocumenti", RadMaskedEditBox_VisualizzaDocumenti.Text)

            ' A prefix longer than one character is cut to its first character and passed through
            ' Val, e.g. "23" becomes "2". The cut is taken from the untrimmed text, so " 23" gives
            ' " ", and Val(" ") yields 0.
            If RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Text.Trim.Length > 1 Then RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Text = Val(RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Text.Substring(0, 1))
            dorsaza_impostazioni.Set("PrefissoEAN13BilanceElettroniche", RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Text)
            dorsaza_impostazioni.Set("BilanceElettroniche_Codice1", RadTextBox_extended_BilanceElettroniche_PLU1.Text)
            dorsaza_impostazioni.Set("BilanceElettroniche_Codice2", RadTextBox_extended_BilanceElettroniche_PLU2.Text)
            dorsaza_impostazioni.Set("BilanceElettroniche_Codice3", RadTextBox_extended_BilanceElettroniche_PLU3.Text)
            dorsaza_impostazioni.Set("BilanceElettroniche_Codice4", RadTextBox_extended_BilanceElettroniche_PLU4.Text)
            dorsaza_impostazioni.Set("BilanceElettroniche_Codice1_Descrizione", RadTextBox_extended_BilanceElettroniche_PLU1_Descrizione.Text)
            dorsaza_impostazioni.Set("BilanceElettroniche_Codice2_Descrizione", RadTextBox_extended_BilanceElettroniche_PLU2_Descrizione.Text)
            dorsaza_impostazioni.Set("BilanceElettroniche_Codice3_Descrizione", RadTextBox_extended_BilanceElettroniche_PLU3_Descrizione.Text)
            dorsaza_impostazioni.Set("BilanceElettroniche_Codice4_Descrizione", RadTextBox_extended_BilanceElettroniche_PLU4_Descrizione.Text)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#Region " Prod "

    ''' <summary>
    ''' Shows the panel without blocking, so this form stays usable while it is open.
    ''' </summary>
    Private Sub RadButton_ConfiguraECR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_ConfiguraECR.Click
        PannelloDiControlloECR.Show()
    End Sub

    ''' <summary>
    ''' Builds a fresh Giacenze instance only to call Update on it; Call is required to invoke a
    ''' method directly on a New expression.
    ''' </summary>
    Private Sub RadButton_AggiornaGiacenze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_AggiornaGiacenze.Click
        Call New Giacenze().Update()
    End Sub

#End Region

#End Region

#Region " Funzioni e testi "

#Region " Prod "

    ''' <summary>
    ''' Warns when existing warehouse items already have EAN13 codes starting with the entered scale
    ''' prefix. The check runs only when m.Formatter.Contains.Text accepts the box text; otherwise
    ''' no message appears.
    ''' </summary>
    Private Sub RadButton_PrefissoEAN13BilanceElettroniche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadButton_PrefissoEAN13BilanceElettroniche.Click
        Try
            Dim m As New Magazzino
            If m.Formatter.Contains.Text(RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Text) Then

                ' Val reads the leading numeric part of the text, so "2" gives 2 and a non-numeric
                ' entry gives 0. Because the result is an Integer, only digits reach the query
                ' below.
                Dim prefisso As Integer = Val(RadMaskedEditBox_extended_PrefissoEAN13BilanceElettroniche.Text)
                ' Counts items whose EAN13 starts with the prefix, excluding the item returned by
                ' Get_ArticoloTecnico. For example, prefix 2 builds "like '2%'", which matches
                ' codes such as 2001234567890.
                Dim articoliConPrefisso As Integer = System.Convert.ToInt16(m.Database.Wrapper.Get_SingleData("select count(IDCodice) from Magazzino where EAN13 like '" & prefisso & "%' and IDCodice <> " & m.Get_ArticoloTecnico.ID))
                ' Any match shows a warning with the count; zero matches shows an informational
                ' confirmation instead.
                If articoliConPrefisso > 0 Then
                    RadMessageBox.Show("Esistono in magazzino " & articoliConPrefisso & " articoli con codice EAN13 che iniziano per " & prefisso & vbCrLf & "DORSAZA potrebbe andare in confusione durante le ricerche!", "Attenzione al codice iniziale", MessageBoxButtons.OK, RadMessageIcon.Exclamation)
                Else
                    RadMessageBox.Show("Non esistono in magazzino articoli con codice EAN13 che iniziano per " & prefisso, "Esito positivo", MessageBoxButtons.OK, RadMessageIcon.Info)
                End If

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#End Region

End Class
