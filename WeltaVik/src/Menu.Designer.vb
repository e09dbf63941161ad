<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Menu
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Menu))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Esci = New System.Windows.Forms.MenuItem
        Me.MenuItem_Magazzino = New System.Windows.Forms.MenuItem
        Me.StatusBar_Main = New System.Windows.Forms.StatusBar
        Me.Timer_StartCollegamento = New System.Windows.Forms.Timer
        Me.PictureBox_Logo = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        'mainMenu1
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        'MenuItem1
        Me.MenuItem1.MenuItems.Add(Me.MenuItem_Esci)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem_Magazzino)
        Me.MenuItem1.Text = "Navigazione"
        'MenuItem_Esci
        Me.MenuItem_Esci.Text = "Esci"
        'MenuItem_Magazzino
        Me.MenuItem_Magazzino.Enabled = False
        Me.MenuItem_Magazzino.Text = "Magazzino"
        'StatusBar_Main
        Me.StatusBar_Main.Location = New System.Drawing.Point(0, 431)
        Me.StatusBar_Main.Name = "StatusBar_Main"
        Me.StatusBar_Main.Size = New System.Drawing.Size(638, 24)
        'Timer_StartCollegamento
        Me.Timer_StartCollegamento.Enabled = True
        Me.Timer_StartCollegamento.Interval = 5000
        'PictureBox_Logo
        Me.PictureBox_Logo.Image = CType(resources.GetObject("PictureBox_Logo.Image"), System.Drawing.Image)
        Me.PictureBox_Logo.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox_Logo.Name = "PictureBox_Logo"
        Me.PictureBox_Logo.Size = New System.Drawing.Size(198, 154)
        'Menu
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.PictureBox_Logo)
        Me.Controls.Add(Me.StatusBar_Main)
        Me.Menu = Me.mainMenu1
        Me.Name = "Menu"
        Me.Text = "Menu"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StatusBar_Main As System.Windows.Forms.StatusBar
    Friend WithEvents Timer_StartCollegamento As System.Windows.Forms.Timer
    Friend WithEvents PictureBox_Logo As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Magazzino As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Esci As System.Windows.Forms.MenuItem
End Class
