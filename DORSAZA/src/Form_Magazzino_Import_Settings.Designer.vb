<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Magazzino_Import_Settings
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PictureBox_Logo = New System.Windows.Forms.PictureBox
        Me.CheckBox_ArticoloEsistente = New System.Windows.Forms.CheckBox
        Me.CheckBox_CheckEAN13 = New System.Windows.Forms.CheckBox
        Me.CheckBox_CreateEAN13 = New System.Windows.Forms.CheckBox
        Me.CheckBox_NonImportareQuantita = New System.Windows.Forms.CheckBox
        Me.OK_Button = New System.Windows.Forms.Button
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox_Logo
        '
        Me.PictureBox_Logo.Image = Global.DORSAZA.My.Resources.Resources.dorsaza
        Me.PictureBox_Logo.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox_Logo.Name = "PictureBox_Logo"
        Me.PictureBox_Logo.Size = New System.Drawing.Size(92, 82)
        Me.PictureBox_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox_Logo.TabIndex = 1
        Me.PictureBox_Logo.TabStop = False
        '
        'CheckBox_ArticoloEsistente
        '
        Me.CheckBox_ArticoloEsistente.AutoSize = True
        Me.CheckBox_ArticoloEsistente.Location = New System.Drawing.Point(12, 112)
        Me.CheckBox_ArticoloEsistente.Name = "CheckBox_ArticoloEsistente"
        Me.CheckBox_ArticoloEsistente.Size = New System.Drawing.Size(215, 17)
        Me.CheckBox_ArticoloEsistente.TabIndex = 0
        Me.CheckBox_ArticoloEsistente.Text = "Se l'articolo è già esistente: sovrascrivilo"
        Me.CheckBox_ArticoloEsistente.UseVisualStyleBackColor = True
        '
        'CheckBox_CheckEAN13
        '
        Me.CheckBox_CheckEAN13.AutoSize = True
        Me.CheckBox_CheckEAN13.Checked = True
        Me.CheckBox_CheckEAN13.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_CheckEAN13.Location = New System.Drawing.Point(10, 158)
        Me.CheckBox_CheckEAN13.Name = "CheckBox_CheckEAN13"
        Me.CheckBox_CheckEAN13.Size = New System.Drawing.Size(148, 17)
        Me.CheckBox_CheckEAN13.TabIndex = 2
        Me.CheckBox_CheckEAN13.Text = "Verifica e correggi EAN13"
        Me.CheckBox_CheckEAN13.UseVisualStyleBackColor = True
        '
        'CheckBox_CreateEAN13
        '
        Me.CheckBox_CreateEAN13.AutoSize = True
        Me.CheckBox_CreateEAN13.Checked = True
        Me.CheckBox_CreateEAN13.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_CreateEAN13.Location = New System.Drawing.Point(10, 181)
        Me.CheckBox_CreateEAN13.Name = "CheckBox_CreateEAN13"
        Me.CheckBox_CreateEAN13.Size = New System.Drawing.Size(204, 17)
        Me.CheckBox_CreateEAN13.TabIndex = 3
        Me.CheckBox_CreateEAN13.Text = "Se il codice EAN13 non esiste: crealo"
        Me.CheckBox_CreateEAN13.UseVisualStyleBackColor = True
        '
        'CheckBox_NonImportareQuantita
        '
        Me.CheckBox_NonImportareQuantita.AutoSize = True
        Me.CheckBox_NonImportareQuantita.Location = New System.Drawing.Point(10, 135)
        Me.CheckBox_NonImportareQuantita.Name = "CheckBox_NonImportareQuantita"
        Me.CheckBox_NonImportareQuantita.Size = New System.Drawing.Size(273, 17)
        Me.CheckBox_NonImportareQuantita.TabIndex = 1
        Me.CheckBox_NonImportareQuantita.Text = "Se l'articolo è già esistente, non importare la quantità"
        Me.CheckBox_NonImportareQuantita.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(216, 208)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 4
        Me.OK_Button.Text = "OK"
        '
        'Form_Magazzino_Import_Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(295, 249)
        Me.ControlBox = False
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.CheckBox_NonImportareQuantita)
        Me.Controls.Add(Me.CheckBox_CreateEAN13)
        Me.Controls.Add(Me.CheckBox_CheckEAN13)
        Me.Controls.Add(Me.CheckBox_ArticoloEsistente)
        Me.Controls.Add(Me.PictureBox_Logo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Magazzino_Import_Settings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Impostazioni importazioni magazzino"
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents CheckBox_ArticoloEsistente As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_CheckEAN13 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_CreateEAN13 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_NonImportareQuantita As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
End Class
