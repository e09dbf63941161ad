' Fills a combo box with the register models from DF_ECR_Net when the form loads, then shows the
' chosen model's image and suggested set-up text each time the selection changes.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.Business

Public Class PannelloDiControlloECR

    Private Sub PannelloDiControlloECR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        enumECRs()
    End Sub

#Region " Combo_ECRs "

    Private Sub enumECRs()
        Dim ECRs As DF_ECR_Net

        Try
            ECRs = New DF_ECR_Net()

            RadComboBox_ECRs.DataSource = ECRs.ECRModels
            ' With no ValueMember set, SelectedValue is the whole ECR item, which the change
            ' handler casts.
            RadComboBox_ECRs.DisplayMember = "Model"

        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    Private Sub RadComboBox_ECRs_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadComboBox_ECRs.SelectedValueChanged
        Try
            ' Any exception here is caught and ignored, so the image and text keep their previous
            ' values.
            Me.PictureBox_ECR.Image = CType(Me.RadComboBox_ECRs.SelectedValue, DF_ECR_Net.ECR).Image
            Me.RadTextBox_SuggestedConfiguration.Text = CType(Me.RadComboBox_ECRs.SelectedValue, DF_ECR_Net.ECR).SetUpSuggested
        Catch ex As System.Exception
        End Try
    End Sub
#End Region

End Class
