<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PannelloDiControlloECR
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
        Me.components = New System.ComponentModel.Container()
        Dim ThemeSource1 As Telerik.WinControls.ThemeSource = New Telerik.WinControls.ThemeSource()
        Me.radThemeManager1 = New Telerik.WinControls.RadThemeManager()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.RadTextBox_SuggestedConfiguration = New Telerik.WinControls.UI.RadTextBox()
        Me.RadTabStrip_Principale = New Telerik.WinControls.UI.RadTabStrip()
        Me.TabItem1 = New Telerik.WinControls.UI.TabItem()
        Me.RadComboBox_ECRs = New Telerik.WinControls.UI.RadComboBox()
        Me.PictureBox_ECR = New System.Windows.Forms.PictureBox()
        Me.TabItem2 = New Telerik.WinControls.UI.TabItem()
        Me.TabItem3 = New Telerik.WinControls.UI.TabItem()
        Me.TabItem4 = New Telerik.WinControls.UI.TabItem()
        CType(Me.RadTextBox_SuggestedConfiguration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTabStrip_Principale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadTabStrip_Principale.SuspendLayout()
        Me.TabItem1.ContentPanel.SuspendLayout()
        CType(Me.RadComboBox_ECRs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_ECR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'radThemeManager1
        '
        ThemeSource1.StorageType = Telerik.WinControls.ThemeStorageType.Resource
        ThemeSource1.ThemeLocation = "OneNote.xml"
        Me.radThemeManager1.LoadedThemes.AddRange(New Telerik.WinControls.ThemeSource() {ThemeSource1})
        '
        'RadTextBox_SuggestedConfiguration
        '
        Me.RadTextBox_SuggestedConfiguration.Location = New System.Drawing.Point(6, 62)
        Me.RadTextBox_SuggestedConfiguration.Multiline = True
        Me.RadTextBox_SuggestedConfiguration.Name = "RadTextBox_SuggestedConfiguration"
        Me.RadTextBox_SuggestedConfiguration.RootElement.StretchVertically = True
        Me.RadTextBox_SuggestedConfiguration.Size = New System.Drawing.Size(317, 135)
        Me.RadTextBox_SuggestedConfiguration.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.RadTextBox_SuggestedConfiguration, "Configurazione consigliata")
        '
        'RadTabStrip_Principale
        '
        Me.RadTabStrip_Principale.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.RadTabStrip_Principale.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.RadTabStrip_Principale.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.RadTabStrip_Principale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadTabStrip_Principale.Items.AddRange(New Telerik.WinControls.RadItem() {Me.TabItem1, Me.TabItem2, Me.TabItem3, Me.TabItem4})
        Me.RadTabStrip_Principale.ItemsOffset = 0
        Me.RadTabStrip_Principale.Location = New System.Drawing.Point(0, 0)
        Me.RadTabStrip_Principale.Name = "RadTabStrip_Principale"
        Me.RadTabStrip_Principale.ScrollOffsetStep = 5
        Me.RadTabStrip_Principale.Size = New System.Drawing.Size(555, 236)
        Me.RadTabStrip_Principale.TabIndex = 0
        Me.RadTabStrip_Principale.TabScrollButtonsPosition = Telerik.WinControls.UI.TabScrollButtonsPosition.RightBottom
        Me.RadTabStrip_Principale.Text = "RadTabStrip1"
        '
        'TabItem1
        '
        Me.TabItem1.Alignment = System.Drawing.ContentAlignment.BottomLeft
        Me.TabItem1.ContentPanel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabItem1.ContentPanel.CausesValidation = True
        Me.TabItem1.ContentPanel.Controls.Add(Me.RadTextBox_SuggestedConfiguration)
        Me.TabItem1.ContentPanel.Controls.Add(Me.RadComboBox_ECRs)
        Me.TabItem1.ContentPanel.Controls.Add(Me.PictureBox_ECR)
        Me.TabItem1.ContentPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabItem1.IsSelected = True
        Me.TabItem1.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.StretchHorizontally = False
        Me.TabItem1.Text = "&Comunicazione"
        '
        'RadComboBox_ECRs
        '
        Me.RadComboBox_ECRs.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.RadComboBox_ECRs.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.RadComboBox_ECRs.DropDownAnimationEnabled = True
        Me.RadComboBox_ECRs.DropDownSizingMode = Telerik.WinControls.UI.SizingMode.UpDownAndRightBottom
        Me.RadComboBox_ECRs.ForeColor = System.Drawing.Color.Black
        Me.RadComboBox_ECRs.IntegralHeight = True
        Me.RadComboBox_ECRs.Location = New System.Drawing.Point(6, 11)
        Me.RadComboBox_ECRs.MaxDropDownItems = 3
        Me.RadComboBox_ECRs.Name = "RadComboBox_ECRs"
        Me.RadComboBox_ECRs.NullText = "Seleziona un registratore di cassa"
        Me.RadComboBox_ECRs.RootElement.AutoSizeMode = Telerik.WinControls.RadAutoSizeMode.WrapAroundChildren
        Me.RadComboBox_ECRs.RootElement.ForeColor = System.Drawing.Color.Black
        Me.RadComboBox_ECRs.RootElement.ToolTipText = Nothing
        Me.RadComboBox_ECRs.Size = New System.Drawing.Size(317, 20)
        Me.RadComboBox_ECRs.TabIndex = 5
        Me.RadComboBox_ECRs.TabStop = False
        Me.RadComboBox_ECRs.Text = ""
        Me.RadComboBox_ECRs.Virtualized = False
        '
        'PictureBox_ECR
        '
        Me.PictureBox_ECR.Location = New System.Drawing.Point(329, 11)
        Me.PictureBox_ECR.Name = "PictureBox_ECR"
        Me.PictureBox_ECR.Size = New System.Drawing.Size(208, 186)
        Me.PictureBox_ECR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox_ECR.TabIndex = 0
        Me.PictureBox_ECR.TabStop = False
        '
        'TabItem2
        '
        Me.TabItem2.Alignment = System.Drawing.ContentAlignment.BottomLeft
        Me.TabItem2.ContentPanel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabItem2.ContentPanel.CausesValidation = True
        Me.TabItem2.ContentPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabItem2.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.StretchHorizontally = False
        Me.TabItem2.Text = "Dettagli &Xon/Xoff"
        '
        'TabItem3
        '
        Me.TabItem3.Alignment = System.Drawing.ContentAlignment.BottomLeft
        Me.TabItem3.ContentPanel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabItem3.ContentPanel.CausesValidation = True
        Me.TabItem3.ContentPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabItem3.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.TabItem3.Name = "TabItem3"
        Me.TabItem3.StretchHorizontally = False
        Me.TabItem3.Text = "RCH &Onda XOnda"
        '
        'TabItem4
        '
        Me.TabItem4.Alignment = System.Drawing.ContentAlignment.BottomLeft
        Me.TabItem4.ContentPanel.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TabItem4.ContentPanel.CausesValidation = True
        Me.TabItem4.ContentPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabItem4.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.TabItem4.Name = "TabItem4"
        Me.TabItem4.StretchHorizontally = False
        Me.TabItem4.Text = "Data&Process"
        '
        'PannelloDiControlloECR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 236)
        Me.ControlBox = False
        Me.Controls.Add(Me.RadTabStrip_Principale)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "PannelloDiControlloECR"
        Me.Text = "Configurazione registratore di cassa"
        CType(Me.RadTextBox_SuggestedConfiguration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTabStrip_Principale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadTabStrip_Principale.ResumeLayout(False)
        Me.TabItem1.ContentPanel.ResumeLayout(False)
        Me.TabItem1.ContentPanel.PerformLayout()
        CType(Me.RadComboBox_ECRs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_ECR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents radThemeManager1 As Telerik.WinControls.RadThemeManager
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RadTabStrip_Principale As Telerik.WinControls.UI.RadTabStrip
    Friend WithEvents TabItem1 As Telerik.WinControls.UI.TabItem
    Friend WithEvents TabItem2 As Telerik.WinControls.UI.TabItem
    Friend WithEvents TabItem3 As Telerik.WinControls.UI.TabItem
    Friend WithEvents TabItem4 As Telerik.WinControls.UI.TabItem
    Friend WithEvents PictureBox_ECR As System.Windows.Forms.PictureBox
    Private WithEvents RadComboBox_ECRs As Telerik.WinControls.UI.RadComboBox
    Friend WithEvents RadTextBox_SuggestedConfiguration As Telerik.WinControls.UI.RadTextBox
End Class
