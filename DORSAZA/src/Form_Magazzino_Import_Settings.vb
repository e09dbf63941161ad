''' <summary>
''' Keeps four import checkboxes in step with My.Settings: each time the form becomes visible the
''' boxes are loaded, and only OK writes them back before hiding with an OK result, so leaving
''' another way keeps the stored values.
''' </summary>
Public Class Form_Magazzino_Import_Settings

    ''' <summary>
    ''' Reloads the stored settings each time the form becomes visible, so unsaved checkbox changes
    ''' are kept while the dialog is open.
    ''' </summary>
    Private Sub Form_Magazzino_Import_Settings_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then readSettings()
    End Sub

    Private Sub readSettings()
        CheckBox_ArticoloEsistente.Checked = My.Settings.Magazzino_Import_CheckBox_ArticoloEsistente
        CheckBox_CheckEAN13.Checked = My.Settings.Magazzino_Import_CheckBox_CheckEAN13
        CheckBox_CreateEAN13.Checked = My.Settings.Magazzino_Import_CheckBox_CreateEAN13
        CheckBox_NonImportareQuantita.Checked = My.Settings.Magazzino_Import_CheckBox_NonImportareQuantita
    End Sub


    ''' <summary>
    ''' Updates only the in-memory settings; nothing here calls My.Settings.Save.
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
        ' Hiding instead of closing keeps the instance reusable, and the next show reloads what
        ' was just saved.
        Me.Hide()
    End Sub

End Class
