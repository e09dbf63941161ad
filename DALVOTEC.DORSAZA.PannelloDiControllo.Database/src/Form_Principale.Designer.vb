<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Principale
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Principale))
        Me.RadTabStrip1 = New Telerik.WinControls.UI.RadTabStrip
        Me.TabItem1 = New Telerik.WinControls.UI.TabItem
        Me.RadButton_Browse = New Telerik.WinControls.UI.RadButton
        Me.RadTextBox_Path = New Telerik.WinControls.UI.RadTextBox
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel
        Me.RadButton_Configura = New Telerik.WinControls.UI.RadButton
        Me.RadButton_Exit = New Telerik.WinControls.UI.RadButton
        Me.RadRadioButton_SqlServer = New Telerik.WinControls.UI.RadRadioButton
        Me.RadRadioButton_Access = New Telerik.WinControls.UI.RadRadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.RadTabStrip1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadTabStrip1.SuspendLayout()
        Me.TabItem1.ContentPanel.SuspendLayout()
        CType(Me.RadButton_Browse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_Path, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_Configura, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_Exit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadRadioButton_SqlServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadRadioButton_Access, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadTabStrip1
        '
        Me.RadTabStrip1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.RadTabStrip1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.RadTabStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.RadTabStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadTabStrip1.Items.AddRange(New Telerik.WinControls.RadItem() {Me.TabItem1})
        Me.RadTabStrip1.Location = New System.Drawing.Point(0, 0)
        Me.RadTabStrip1.Name = "RadTabStrip1"
        Me.RadTabStrip1.ScrollOffsetStep = 5
        Me.RadTabStrip1.Size = New System.Drawing.Size(358, 325)
        Me.RadTabStrip1.TabIndex = 0
        Me.RadTabStrip1.TabScrollButtonsPosition = Telerik.WinControls.UI.TabScrollButtonsPosition.RightBottom
        Me.RadTabStrip1.Text = "RadTabStrip1"
        '
        'TabItem1
        '
        Me.TabItem1.Alignment = System.Drawing.ContentAlignment.BottomLeft
        Me.TabItem1.CanFocus = True
        Me.TabItem1.Class = "TabItem"
        '
        'TabItem1.ContentPanel
        '
        Me.TabItem1.ContentPanel.BackColor = System.Drawing.Color.Transparent
        Me.TabItem1.ContentPanel.BackgroundImage = Global.DALVOTEC.DORSAZA.PannelloDiControllo.Database.My.Resources.Resources.database
        Me.TabItem1.ContentPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabItem1.ContentPanel.CausesValidation = True
        Me.TabItem1.ContentPanel.Controls.Add(Me.RadButton_Browse)
        Me.TabItem1.ContentPanel.Controls.Add(Me.RadTextBox_Path)
        Me.TabItem1.ContentPanel.Controls.Add(Me.RadLabel1)
        Me.TabItem1.ContentPanel.Controls.Add(Me.RadButton_Configura)
        Me.TabItem1.ContentPanel.Controls.Add(Me.RadButton_Exit)
        Me.TabItem1.ContentPanel.Controls.Add(Me.RadRadioButton_SqlServer)
        Me.TabItem1.ContentPanel.Controls.Add(Me.RadRadioButton_Access)
        Me.TabItem1.ContentPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabItem1.IsSelected = True
        Me.TabItem1.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.StretchHorizontally = False
        Me.TabItem1.Text = "Database"
        '
        'RadButton_Browse
        '
        Me.RadButton_Browse.AllowShowFocusCues = True
        Me.RadButton_Browse.Location = New System.Drawing.Point(270, 127)
        Me.RadButton_Browse.Name = "RadButton_Browse"
        Me.RadButton_Browse.Size = New System.Drawing.Size(75, 23)
        Me.RadButton_Browse.TabIndex = 3
        Me.RadButton_Browse.Text = "Seleziona"
        Me.ToolTip1.SetToolTip(Me.RadButton_Browse, "Seleziona il file di configurazione dorsaza.config che contiene i dati per il colleg" & _
                "amento al database")
        '
        'RadTextBox_Path
        '
        Me.RadTextBox_Path.Location = New System.Drawing.Point(11, 127)
        Me.RadTextBox_Path.Name = "RadTextBox_Path"
        Me.RadTextBox_Path.Size = New System.Drawing.Size(253, 20)
        Me.RadTextBox_Path.TabIndex = 2
        '
        'RadLabel1
        '
        Me.RadLabel1.Location = New System.Drawing.Point(11, 107)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Size = New System.Drawing.Size(235, 14)
        Me.RadLabel1.TabIndex = 4
        Me.RadLabel1.Text = "Posizione del file di configurazione dorsaza.config"
        '
        'RadButton_Configura
        '
        Me.RadButton_Configura.AllowShowFocusCues = True
        Me.RadButton_Configura.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.RadButton_Configura.Location = New System.Drawing.Point(11, 268)
        Me.RadButton_Configura.Name = "RadButton_Configura"
        Me.RadButton_Configura.Size = New System.Drawing.Size(75, 23)
        Me.RadButton_Configura.TabIndex = 4
        Me.RadButton_Configura.Text = "Configura"
        Me.ToolTip1.SetToolTip(Me.RadButton_Configura, "Configura il collegamento al database")
        '
        'RadButton_Exit
        '
        Me.RadButton_Exit.AllowShowFocusCues = True
        Me.RadButton_Exit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.RadButton_Exit.Location = New System.Drawing.Point(275, 268)
        Me.RadButton_Exit.Name = "RadButton_Exit"
        Me.RadButton_Exit.Size = New System.Drawing.Size(75, 23)
        Me.RadButton_Exit.TabIndex = 5
        Me.RadButton_Exit.Text = "Esci"
        Me.ToolTip1.SetToolTip(Me.RadButton_Exit, "Esce dal programma di configurazione")
        '
        'RadRadioButton_SqlServer
        '
        Me.RadRadioButton_SqlServer.AllowShowFocusCues = True
        Me.RadRadioButton_SqlServer.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.Database.My.Resources.Resources.sqlServer
        Me.RadRadioButton_SqlServer.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.RadRadioButton_SqlServer.Location = New System.Drawing.Point(264, 11)
        Me.RadRadioButton_SqlServer.Name = "RadRadioButton_SqlServer"
        Me.RadRadioButton_SqlServer.RadioCheckAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadRadioButton_SqlServer.Size = New System.Drawing.Size(86, 91)
        Me.RadRadioButton_SqlServer.TabIndex = 1
        Me.RadRadioButton_SqlServer.Text = "Sql Server"
        Me.RadRadioButton_SqlServer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.RadRadioButton_SqlServer, "Usa il database Sql Server: ideale per qualsiasi configurazione che richiede pres" & _
                "tazioni elevati e tempi di risposta immediati")
        '
        'RadRadioButton_Access
        '
        Me.RadRadioButton_Access.AllowShowFocusCues = True
        Me.RadRadioButton_Access.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.Database.My.Resources.Resources.access72
        Me.RadRadioButton_Access.IsChecked = True
        Me.RadRadioButton_Access.Location = New System.Drawing.Point(11, 11)
        Me.RadRadioButton_Access.Name = "RadRadioButton_Access"
        Me.RadRadioButton_Access.RadioCheckAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadRadioButton_Access.Size = New System.Drawing.Size(88, 88)
        Me.RadRadioButton_Access.TabIndex = 0
        Me.RadRadioButton_Access.Text = "Access"
        Me.RadRadioButton_Access.TextAlignment = System.Drawing.ContentAlignment.BottomCenter
        Me.RadRadioButton_Access.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.RadRadioButton_Access.ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
        Me.ToolTip1.SetToolTip(Me.RadRadioButton_Access, "Usa il database Access: ideale per postazioni monoutente e fino a 5000 articoli")
        '
        'Form_Principale
        '
        Me.AcceptButton = Me.RadButton_Exit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.RadButton_Exit
        Me.ClientSize = New System.Drawing.Size(358, 325)
        Me.Controls.Add(Me.RadTabStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form_Principale"
        Me.Text = "DORSAZA::Pannello di controllo::Database"
        CType(Me.RadTabStrip1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadTabStrip1.ResumeLayout(False)
        Me.TabItem1.ContentPanel.ResumeLayout(False)
        Me.TabItem1.ContentPanel.PerformLayout()
        CType(Me.RadButton_Browse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_Path, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_Configura, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_Exit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadRadioButton_SqlServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadRadioButton_Access, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RadTabStrip1 As Telerik.WinControls.UI.RadTabStrip
    Friend WithEvents TabItem1 As Telerik.WinControls.UI.TabItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RadRadioButton_SqlServer As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadRadioButton_Access As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadButton_Exit As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadButton_Configura As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadButton_Browse As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadTextBox_Path As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel

End Class
