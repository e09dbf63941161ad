<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Database_SqlServer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Database_SqlServer))
        Me.RadButton_Browse = New Telerik.WinControls.UI.RadButton()
        Me.RadTextBox_Path = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel()
        Me.PictureBox_Logo = New System.Windows.Forms.PictureBox()
        Me.RadButton_OK = New Telerik.WinControls.UI.RadButton()
        Me.RadButton_Cancel = New Telerik.WinControls.UI.RadButton()
        Me.RadButton_Test = New Telerik.WinControls.UI.RadButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.RadRadioButton_AutenticazioneIntegrata = New Telerik.WinControls.UI.RadRadioButton()
        Me.RadRadioButton_AutenticazioneSqlServer = New Telerik.WinControls.UI.RadRadioButton()
        Me.RadTextBox_User = New Telerik.WinControls.UI.RadTextBox()
        Me.RadButton_Default = New Telerik.WinControls.UI.RadButton()
        Me.RadPanel_SqlServerCedentials = New Telerik.WinControls.UI.RadPanel()
        Me.RadTextBox_Password = New Telerik.WinControls.UI.RadTextBox()
        Me.RadLabel_Password = New Telerik.WinControls.UI.RadLabel()
        Me.RadLabel_User = New Telerik.WinControls.UI.RadLabel()
        Me.RadListBox_SqlServers = New Telerik.WinControls.UI.RadListBox()
        Me.radListBoxItem1 = New Telerik.WinControls.UI.RadListBoxItem()
        Me.radListBoxItem2 = New Telerik.WinControls.UI.RadListBoxItem()
        Me.radListBoxItem3 = New Telerik.WinControls.UI.RadListBoxItem()
        Me.radListBoxItem10 = New Telerik.WinControls.UI.RadListBoxItem()
        Me.radListBoxItem9 = New Telerik.WinControls.UI.RadListBoxItem()
        Me.radListBoxItem8 = New Telerik.WinControls.UI.RadListBoxItem()
        CType(Me.RadButton_Browse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_Path, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_OK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_Cancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_Test, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadRadioButton_AutenticazioneIntegrata, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadRadioButton_AutenticazioneSqlServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_User, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_Default, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadPanel_SqlServerCedentials, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RadPanel_SqlServerCedentials.SuspendLayout()
        CType(Me.RadTextBox_Password, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel_Password, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel_User, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadListBox_SqlServers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadButton_Browse
        '
        Me.RadButton_Browse.Location = New System.Drawing.Point(235, 32)
        Me.RadButton_Browse.Name = "RadButton_Browse"
        Me.RadButton_Browse.Size = New System.Drawing.Size(75, 23)
        Me.RadButton_Browse.TabIndex = 1
        Me.RadButton_Browse.Text = "Seleziona"
        Me.ToolTip1.SetToolTip(Me.RadButton_Browse, "Seleziona il database sul computer locale o nella rete LAN")
        '
        'RadTextBox_Path
        '
        Me.RadTextBox_Path.Location = New System.Drawing.Point(12, 32)
        Me.RadTextBox_Path.Name = "RadTextBox_Path"
        Me.RadTextBox_Path.Size = New System.Drawing.Size(217, 20)
        Me.RadTextBox_Path.TabIndex = 0
        '
        'RadLabel1
        '
        Me.RadLabel1.Location = New System.Drawing.Point(12, 12)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Size = New System.Drawing.Size(149, 14)
        Me.RadLabel1.TabIndex = 0
        Me.RadLabel1.Text = "Istanza del server Sql Server"
        '
        'PictureBox_Logo
        '
        Me.PictureBox_Logo.Image = Global.DALVOTEC.DORSAZA.PannelloDiControllo.Database.My.Resources.Resources.sqlServer
        Me.PictureBox_Logo.Location = New System.Drawing.Point(538, 12)
        Me.PictureBox_Logo.Name = "PictureBox_Logo"
        Me.PictureBox_Logo.Size = New System.Drawing.Size(90, 91)
        Me.PictureBox_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox_Logo.TabIndex = 0
        Me.PictureBox_Logo.TabStop = False
        '
        'RadButton_OK
        '
        Me.RadButton_OK.Location = New System.Drawing.Point(553, 155)
        Me.RadButton_OK.Name = "RadButton_OK"
        Me.RadButton_OK.Size = New System.Drawing.Size(75, 23)
        Me.RadButton_OK.TabIndex = 8
        Me.RadButton_OK.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.RadButton_OK, "Conferma le scelte")
        '
        'RadButton_Cancel
        '
        Me.RadButton_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.RadButton_Cancel.Location = New System.Drawing.Point(472, 155)
        Me.RadButton_Cancel.Name = "RadButton_Cancel"
        Me.RadButton_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.RadButton_Cancel.TabIndex = 9
        Me.RadButton_Cancel.Text = "Cancella"
        Me.ToolTip1.SetToolTip(Me.RadButton_Cancel, "Annulla le scelte correnti")
        '
        'RadButton_Test
        '
        Me.RadButton_Test.DialogResult = System.Windows.Forms.DialogResult.None
        Me.RadButton_Test.Location = New System.Drawing.Point(316, 32)
        Me.RadButton_Test.Name = "RadButton_Test"
        Me.RadButton_Test.Size = New System.Drawing.Size(71, 23)
        Me.RadButton_Test.TabIndex = 2
        Me.RadButton_Test.Text = "Test"
        Me.ToolTip1.SetToolTip(Me.RadButton_Test, "Verifica che il database sia raggiungibile e pronto per l'uso")
        '
        'RadRadioButton_AutenticazioneIntegrata
        '
        Me.RadRadioButton_AutenticazioneIntegrata.DisplayStyle = Telerik.WinControls.DisplayStyle.Text
        Me.RadRadioButton_AutenticazioneIntegrata.Location = New System.Drawing.Point(196, 76)
        Me.RadRadioButton_AutenticazioneIntegrata.Name = "RadRadioButton_AutenticazioneIntegrata"
        Me.RadRadioButton_AutenticazioneIntegrata.RadioCheckAlignment = System.Drawing.ContentAlignment.MiddleRight
        Me.RadRadioButton_AutenticazioneIntegrata.Size = New System.Drawing.Size(191, 16)
        Me.RadRadioButton_AutenticazioneIntegrata.TabIndex = 4
        Me.RadRadioButton_AutenticazioneIntegrata.Text = "Autenticazione Integrata Windows"
        Me.ToolTip1.SetToolTip(Me.RadRadioButton_AutenticazioneIntegrata, "Questa opzione per usare le credenziali dell'utente collegato a Windows per acced" & _
                "ere all'istanza di Sql Server")
        '
        'RadRadioButton_AutenticazioneSqlServer
        '
        Me.RadRadioButton_AutenticazioneSqlServer.DisplayStyle = Telerik.WinControls.DisplayStyle.Text
        Me.RadRadioButton_AutenticazioneSqlServer.IsChecked = True
        Me.RadRadioButton_AutenticazioneSqlServer.Location = New System.Drawing.Point(12, 76)
        Me.RadRadioButton_AutenticazioneSqlServer.Name = "RadRadioButton_AutenticazioneSqlServer"
        Me.RadRadioButton_AutenticazioneSqlServer.RadioCheckAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadRadioButton_AutenticazioneSqlServer.Size = New System.Drawing.Size(150, 16)
        Me.RadRadioButton_AutenticazioneSqlServer.TabIndex = 3
        Me.RadRadioButton_AutenticazioneSqlServer.Text = "Autenticazione Sql Server"
        Me.RadRadioButton_AutenticazioneSqlServer.ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
        Me.ToolTip1.SetToolTip(Me.RadRadioButton_AutenticazioneSqlServer, "Questa opzione per usare username e password per accedere all'istanza di Sql Serv" & _
                "er")
        '
        'RadTextBox_User
        '
        Me.RadTextBox_User.Location = New System.Drawing.Point(80, 12)
        Me.RadTextBox_User.Name = "RadTextBox_User"
        Me.RadTextBox_User.Size = New System.Drawing.Size(218, 20)
        Me.RadTextBox_User.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.RadTextBox_User, "Inserisci qui l'utenza per accedere al database")
        '
        'RadButton_Default
        '
        Me.RadButton_Default.DialogResult = System.Windows.Forms.DialogResult.None
        Me.RadButton_Default.Location = New System.Drawing.Point(318, 9)
        Me.RadButton_Default.Name = "RadButton_Default"
        Me.RadButton_Default.Size = New System.Drawing.Size(41, 23)
        Me.RadButton_Default.TabIndex = 6
        Me.RadButton_Default.Text = "Auto"
        Me.ToolTip1.SetToolTip(Me.RadButton_Default, "Compila automaticamente i campi delle credenziali con i valori prefediniti")
        '
        'RadPanel_SqlServerCedentials
        '
        Me.RadPanel_SqlServerCedentials.Controls.Add(Me.RadButton_Default)
        Me.RadPanel_SqlServerCedentials.Controls.Add(Me.RadTextBox_Password)
        Me.RadPanel_SqlServerCedentials.Controls.Add(Me.RadTextBox_User)
        Me.RadPanel_SqlServerCedentials.Controls.Add(Me.RadLabel_Password)
        Me.RadPanel_SqlServerCedentials.Controls.Add(Me.RadLabel_User)
        Me.RadPanel_SqlServerCedentials.Location = New System.Drawing.Point(12, 104)
        Me.RadPanel_SqlServerCedentials.Name = "RadPanel_SqlServerCedentials"
        Me.RadPanel_SqlServerCedentials.Size = New System.Drawing.Size(375, 74)
        Me.RadPanel_SqlServerCedentials.TabIndex = 5
        '
        'RadTextBox_Password
        '
        Me.RadTextBox_Password.Location = New System.Drawing.Point(80, 41)
        Me.RadTextBox_Password.Name = "RadTextBox_Password"
        Me.RadTextBox_Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(35)
        Me.RadTextBox_Password.Size = New System.Drawing.Size(218, 20)
        Me.RadTextBox_Password.TabIndex = 7
        '
        'RadLabel_Password
        '
        Me.RadLabel_Password.Location = New System.Drawing.Point(14, 47)
        Me.RadLabel_Password.Name = "RadLabel_Password"
        Me.RadLabel_Password.Size = New System.Drawing.Size(54, 14)
        Me.RadLabel_Password.TabIndex = 1
        Me.RadLabel_Password.Text = "Password"
        '
        'RadLabel_User
        '
        Me.RadLabel_User.Location = New System.Drawing.Point(14, 12)
        Me.RadLabel_User.Name = "RadLabel_User"
        Me.RadLabel_User.Size = New System.Drawing.Size(38, 14)
        Me.RadLabel_User.TabIndex = 0
        Me.RadLabel_User.Text = "Utente"
        '
        'RadListBox_SqlServers
        '
        Me.RadListBox_SqlServers.Location = New System.Drawing.Point(403, 13)
        Me.RadListBox_SqlServers.Name = "RadListBox_SqlServers"
        Me.RadListBox_SqlServers.Size = New System.Drawing.Size(120, 90)
        Me.RadListBox_SqlServers.TabIndex = 11
        Me.RadListBox_SqlServers.Visible = False
        '
        'radListBoxItem1
        '
        Me.radListBoxItem1.DescriptionText = "AudioCD"
        Me.radListBoxItem1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.radListBoxItem1.Image = CType(resources.GetObject("radListBoxItem1.Image"), System.Drawing.Image)
        Me.radListBoxItem1.Name = "radListBoxItem1"
        Me.radListBoxItem1.Text = "(NONE)"
        Me.radListBoxItem1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.radListBoxItem1.TextSeparatorVisibility = Telerik.WinControls.ElementVisibility.Visible
        Me.radListBoxItem1.ToolTipText = Nothing
        '
        'radListBoxItem2
        '
        Me.radListBoxItem2.DescriptionText = "File Folder"
        Me.radListBoxItem2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.radListBoxItem2.Image = CType(resources.GetObject("radListBoxItem2.Image"), System.Drawing.Image)
        Me.radListBoxItem2.Name = "radListBoxItem2"
        Me.radListBoxItem2.Text = "(NONE)"
        Me.radListBoxItem2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.radListBoxItem2.TextSeparatorVisibility = Telerik.WinControls.ElementVisibility.Visible
        Me.radListBoxItem2.ToolTipText = Nothing
        '
        'radListBoxItem3
        '
        Me.radListBoxItem3.DescriptionText = "Help and Support Center protocol"
        Me.radListBoxItem3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.radListBoxItem3.Image = CType(resources.GetObject("radListBoxItem3.Image"), System.Drawing.Image)
        Me.radListBoxItem3.Name = "radListBoxItem3"
        Me.radListBoxItem3.Text = "(NONE)"
        Me.radListBoxItem3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.radListBoxItem3.TextSeparatorVisibility = Telerik.WinControls.ElementVisibility.Visible
        Me.radListBoxItem3.ToolTipText = Nothing
        '
        'radListBoxItem10
        '
        Me.radListBoxItem10.DescriptionText = "Movie Clip"
        Me.radListBoxItem10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.radListBoxItem10.Image = CType(resources.GetObject("radListBoxItem10.Image"), System.Drawing.Image)
        Me.radListBoxItem10.Name = "radListBoxItem10"
        Me.radListBoxItem10.Text = "MPEG"
        Me.radListBoxItem10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.radListBoxItem10.TextSeparatorVisibility = Telerik.WinControls.ElementVisibility.Visible
        Me.radListBoxItem10.ToolTipText = Nothing
        '
        'radListBoxItem9
        '
        Me.radListBoxItem9.DescriptionText = "Winamp Media File"
        Me.radListBoxItem9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.radListBoxItem9.Image = CType(resources.GetObject("radListBoxItem9.Image"), System.Drawing.Image)
        Me.radListBoxItem9.Name = "radListBoxItem9"
        Me.radListBoxItem9.Text = "MP3"
        Me.radListBoxItem9.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.radListBoxItem9.TextSeparatorVisibility = Telerik.WinControls.ElementVisibility.Visible
        Me.radListBoxItem9.ToolTipText = Nothing
        '
        'radListBoxItem8
        '
        Me.radListBoxItem8.AutoToolTip = True
        Me.radListBoxItem8.DescriptionText = "ASP.NET Server Page"
        Me.radListBoxItem8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.radListBoxItem8.Image = CType(resources.GetObject("radListBoxItem8.Image"), System.Drawing.Image)
        Me.radListBoxItem8.Name = "radListBoxItem8"
        Me.radListBoxItem8.Text = "ASPX"
        Me.radListBoxItem8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.radListBoxItem8.TextSeparatorVisibility = Telerik.WinControls.ElementVisibility.Visible
        Me.radListBoxItem8.ToolTipText = "ASPX"
        '
        'Database_SqlServer
        '
        Me.AcceptButton = Me.RadButton_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.RadButton_Cancel
        Me.ClientSize = New System.Drawing.Size(640, 185)
        Me.ControlBox = False
        Me.Controls.Add(Me.RadListBox_SqlServers)
        Me.Controls.Add(Me.RadPanel_SqlServerCedentials)
        Me.Controls.Add(Me.RadRadioButton_AutenticazioneSqlServer)
        Me.Controls.Add(Me.RadRadioButton_AutenticazioneIntegrata)
        Me.Controls.Add(Me.RadButton_Test)
        Me.Controls.Add(Me.RadButton_Cancel)
        Me.Controls.Add(Me.RadButton_OK)
        Me.Controls.Add(Me.RadButton_Browse)
        Me.Controls.Add(Me.PictureBox_Logo)
        Me.Controls.Add(Me.RadTextBox_Path)
        Me.Controls.Add(Me.RadLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Database_SqlServer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurazione database Sql Server"
        CType(Me.RadButton_Browse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_Path, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_OK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_Cancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_Test, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadRadioButton_AutenticazioneIntegrata, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadRadioButton_AutenticazioneSqlServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_User, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_Default, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadPanel_SqlServerCedentials, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RadPanel_SqlServerCedentials.ResumeLayout(False)
        Me.RadPanel_SqlServerCedentials.PerformLayout()
        CType(Me.RadTextBox_Password, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel_Password, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel_User, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadListBox_SqlServers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents RadTextBox_Path As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadLabel1 As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadButton_Browse As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadButton_OK As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadButton_Cancel As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadButton_Test As Telerik.WinControls.UI.RadButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RadRadioButton_AutenticazioneIntegrata As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadRadioButton_AutenticazioneSqlServer As Telerik.WinControls.UI.RadRadioButton
    Friend WithEvents RadPanel_SqlServerCedentials As Telerik.WinControls.UI.RadPanel
    Friend WithEvents RadLabel_Password As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadLabel_User As Telerik.WinControls.UI.RadLabel
    Friend WithEvents RadTextBox_Password As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadTextBox_User As Telerik.WinControls.UI.RadTextBox
    Friend WithEvents RadButton_Default As Telerik.WinControls.UI.RadButton
    Friend WithEvents RadListBox_SqlServers As Telerik.WinControls.UI.RadListBox
    Private WithEvents radListBoxItem1 As Telerik.WinControls.UI.RadListBoxItem
    Private WithEvents radListBoxItem2 As Telerik.WinControls.UI.RadListBoxItem
    Private WithEvents radListBoxItem3 As Telerik.WinControls.UI.RadListBoxItem
    Private WithEvents radListBoxItem10 As Telerik.WinControls.UI.RadListBoxItem
    Private WithEvents radListBoxItem9 As Telerik.WinControls.UI.RadListBoxItem
    Private WithEvents radListBoxItem8 As Telerik.WinControls.UI.RadListBoxItem
End Class
