<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Magazzino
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Magazzino))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem_Articoli = New System.Windows.Forms.MenuItem
        Me.MenuItem_Cerca = New System.Windows.Forms.MenuItem
        Me.MenuItem_Salva = New System.Windows.Forms.MenuItem
        Me.Label_Codice = New System.Windows.Forms.Label
        Me.Label_Descrizione = New System.Windows.Forms.Label
        Me.Label_Quantita = New System.Windows.Forms.Label
        Me.TextBox_Codice = New System.Windows.Forms.TextBox
        Me.TextBox_Descrizione = New System.Windows.Forms.TextBox
        Me.NumericUpDown_Quantita = New System.Windows.Forms.NumericUpDown
        Me.ComboBox_Codici = New System.Windows.Forms.ComboBox
        Me.Label_Codici = New System.Windows.Forms.Label
        Me.PictureBox_ComboBox = New System.Windows.Forms.PictureBox
        Me.MenuItem_Menu = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.mainMenu1.MenuItems.Add(Me.MenuItem_Articoli)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem_Menu)
        Me.MenuItem1.Text = "Navigazione"
        '
        'MenuItem_Articoli
        '
        Me.MenuItem_Articoli.MenuItems.Add(Me.MenuItem_Cerca)
        Me.MenuItem_Articoli.MenuItems.Add(Me.MenuItem_Salva)
        Me.MenuItem_Articoli.Text = "Articoli"
        '
        'MenuItem_Cerca
        '
        Me.MenuItem_Cerca.Text = "Cerca"
        '
        'MenuItem_Salva
        '
        Me.MenuItem_Salva.Enabled = False
        Me.MenuItem_Salva.Text = "Salva"
        '
        'Label_Codice
        '
        Me.Label_Codice.BackColor = System.Drawing.Color.Transparent
        Me.Label_Codice.Location = New System.Drawing.Point(4, 36)
        Me.Label_Codice.Name = "Label_Codice"
        Me.Label_Codice.Size = New System.Drawing.Size(76, 20)
        Me.Label_Codice.Text = "Codice"
        '
        'Label_Descrizione
        '
        Me.Label_Descrizione.BackColor = System.Drawing.Color.Transparent
        Me.Label_Descrizione.Location = New System.Drawing.Point(4, 66)
        Me.Label_Descrizione.Name = "Label_Descrizione"
        Me.Label_Descrizione.Size = New System.Drawing.Size(76, 20)
        Me.Label_Descrizione.Text = "Descrizione"
        '
        'Label_Quantita
        '
        Me.Label_Quantita.BackColor = System.Drawing.Color.Transparent
        Me.Label_Quantita.Location = New System.Drawing.Point(4, 92)
        Me.Label_Quantita.Name = "Label_Quantita"
        Me.Label_Quantita.Size = New System.Drawing.Size(76, 20)
        Me.Label_Quantita.Text = "Quantita"
        '
        'TextBox_Codice
        '
        Me.TextBox_Codice.Location = New System.Drawing.Point(73, 36)
        Me.TextBox_Codice.Name = "TextBox_Codice"
        Me.TextBox_Codice.ReadOnly = True
        Me.TextBox_Codice.Size = New System.Drawing.Size(165, 21)
        Me.TextBox_Codice.TabIndex = 5
        '
        'TextBox_Descrizione
        '
        Me.TextBox_Descrizione.Location = New System.Drawing.Point(73, 63)
        Me.TextBox_Descrizione.Name = "TextBox_Descrizione"
        Me.TextBox_Descrizione.ReadOnly = True
        Me.TextBox_Descrizione.Size = New System.Drawing.Size(165, 21)
        Me.TextBox_Descrizione.TabIndex = 6
        '
        'NumericUpDown_Quantita
        '
        Me.NumericUpDown_Quantita.Location = New System.Drawing.Point(73, 92)
        Me.NumericUpDown_Quantita.Maximum = New Decimal(New Integer() {2147483647, 0, 0, 0})
        Me.NumericUpDown_Quantita.Minimum = New Decimal(New Integer() {-2147483648, 0, 0, -2147483648})
        Me.NumericUpDown_Quantita.Name = "NumericUpDown_Quantita"
        Me.NumericUpDown_Quantita.Size = New System.Drawing.Size(100, 22)
        Me.NumericUpDown_Quantita.TabIndex = 7
        '
        'ComboBox_Codici
        '
        Me.ComboBox_Codici.Location = New System.Drawing.Point(73, 8)
        Me.ComboBox_Codici.Name = "ComboBox_Codici"
        Me.ComboBox_Codici.Size = New System.Drawing.Size(146, 22)
        Me.ComboBox_Codici.TabIndex = 11
        '
        'Label_Codici
        '
        Me.Label_Codici.BackColor = System.Drawing.Color.Transparent
        Me.Label_Codici.Location = New System.Drawing.Point(4, 8)
        Me.Label_Codici.Name = "Label_Codici"
        Me.Label_Codici.Size = New System.Drawing.Size(76, 20)
        Me.Label_Codici.Text = "Codici"
        '
        'PictureBox_ComboBox
        '
        Me.PictureBox_ComboBox.Image = CType(resources.GetObject("PictureBox_ComboBox.Image"), System.Drawing.Image)
        Me.PictureBox_ComboBox.Location = New System.Drawing.Point(225, 8)
        Me.PictureBox_ComboBox.Name = "PictureBox_ComboBox"
        Me.PictureBox_ComboBox.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox_ComboBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'MenuItem_Menu
        '
        Me.MenuItem_Menu.Text = "Menù"
        '
        'Magazzino
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(638, 455)
        Me.Controls.Add(Me.ComboBox_Codici)
        Me.Controls.Add(Me.PictureBox_ComboBox)
        Me.Controls.Add(Me.Label_Codici)
        Me.Controls.Add(Me.NumericUpDown_Quantita)
        Me.Controls.Add(Me.TextBox_Descrizione)
        Me.Controls.Add(Me.TextBox_Codice)
        Me.Controls.Add(Me.Label_Quantita)
        Me.Controls.Add(Me.Label_Descrizione)
        Me.Controls.Add(Me.Label_Codice)
        Me.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Menu = Me.mainMenu1
        Me.Name = "Magazzino"
        Me.Text = "Magazzino"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuItem_Articoli As System.Windows.Forms.MenuItem
    Friend WithEvents Label_Codice As System.Windows.Forms.Label
    Friend WithEvents Label_Descrizione As System.Windows.Forms.Label
    Friend WithEvents Label_Quantita As System.Windows.Forms.Label
    Friend WithEvents TextBox_Codice As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_Descrizione As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDown_Quantita As System.Windows.Forms.NumericUpDown
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Salva As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem_Cerca As System.Windows.Forms.MenuItem
    Friend WithEvents ComboBox_Codici As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Codici As System.Windows.Forms.Label
    Friend WithEvents PictureBox_ComboBox As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem_Menu As System.Windows.Forms.MenuItem
End Class
