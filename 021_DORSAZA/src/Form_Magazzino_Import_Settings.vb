Public Class Form_Magazzino_Import_Settings

    ''' <summary>
    ''' Activated fires each time the form regains focus, so unsaved checkbox changes revert to the
    ''' stored settings.
    ''' </summary>
    Private Sub Form_Magazzino_Import_Settings_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        readSettings()
    End Sub

    Private Sub readSettings()
        CheckBox_ArticoloEsistente.Checked = My.Settings.Magazzino_Import_CheckBox_ArticoloEsistente
        CheckBox_CheckEAN13.Checked = My.Settings.Magazzino_Import_CheckBox_CheckEAN13
        CheckBox_CreateEAN13.Checked = My.Settings.Magazzino_Import_CheckBox_CreateEAN13
        CheckBox_NonImportareQuantita.Checked = My.Settings.Magazzino_Import_CheckBox_NonImportareQuantita
    End Sub


    ''' <summary>
    ''' Writes the values into My.Settings only; this method does not save them to disk.
    ''' </summary>
    Private Sub saveSettings()
        My.Settings.Magazzino_Import_CheckBox_ArticoloEsistente = CheckBox_ArticoloEsistente.Checked
        My.Settings.Magazzino_Import_CheckBox_CheckEAN13 = CheckBox_CheckEAN13.Checked
        My.Settings.Magazzino_Import_CheckBox_CreateEAN13 = CheckBox_CreateEAN13.Checked
        My.Settings.Magazzino_Import_CheckBox_NonImportareQuantita = CheckBox_NonImportareQuantita.Checked
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        saveSettings()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Hides the form instead of closing it, so the same instance can be shown again.
        Me.Hide()
    End Sub

End Class
