<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Database_Access
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Database_Access))
        Me.RadButton_Browse = New Telerik.WinControls.UI.RadButton
        Me.RadTextBox_Path = New Telerik.WinControls.UI.RadTextBox
        Me.RadLabel1 = New Telerik.WinControls.UI.RadLabel
        Me.PictureBox_Logo = New System.Windows.Forms.PictureBox
        Me.RadButton_OK = New Telerik.WinControls.UI.RadButton
        Me.RadButton_Cancel = New Telerik.WinControls.UI.RadButton
        Me.RadButton_Test = New Telerik.WinControls.UI.RadButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.RadButton_Browse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadTextBox_Path, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_OK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_Cancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadButton_Test, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadButton_Browse
        '
        Me.RadButton_Browse.Location = New System.Drawing.Point(271, 32)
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
        Me.RadTextBox_Path.Size = New System.Drawing.Size(253, 20)
        Me.RadTextBox_Path.TabIndex = 0
        '
        'RadLabel1
        '
        Me.RadLabel1.Location = New System.Drawing.Point(12, 12)
        Me.RadLabel1.Name = "RadLabel1"
        Me.RadLabel1.Size = New System.Drawing.Size(160, 14)
        Me.RadLabel1.TabIndex = 0
        Me.RadLabel1.Text = "Posizione del database access"
        '
        'PictureBox_Logo
        '
        Me.PictureBox_Logo.Image = My.Resources.Resources.access
        Me.PictureBox_Logo.Location = New System.Drawing.Point(459, 12)
        Me.PictureBox_Logo.Name = "PictureBox_Logo"
        Me.PictureBox_Logo.Size = New System.Drawing.Size(90, 91)
        Me.PictureBox_Logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox_Logo.TabIndex = 0
        Me.PictureBox_Logo.TabStop = False
        '
        'RadButton_OK
        '
        Me.RadButton_OK.Location = New System.Drawing.Point(352, 80)
        Me.RadButton_OK.Name = "RadButton_OK"
        Me.RadButton_OK.Size = New System.Drawing.Size(75, 23)
        Me.RadButton_OK.TabIndex = 3
        Me.RadButton_OK.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.RadButton_OK, "Conferma le scelte")
        '
        'RadButton_Cancel
        '
        Me.RadButton_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.RadButton_Cancel.Location = New System.Drawing.Point(271, 80)
        Me.RadButton_Cancel.Name = "RadButton_Cancel"
        Me.RadButton_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.RadButton_Cancel.TabIndex = 4
        Me.RadButton_Cancel.Text = "Cancella"
        Me.ToolTip1.SetToolTip(Me.RadButton_Cancel, "Annulla le scelte correnti")
        '
        'RadButton_Test
        '
        Me.RadButton_Test.DialogResult = System.Windows.Forms.DialogResult.None
        Me.RadButton_Test.Location = New System.Drawing.Point(352, 32)
        Me.RadButton_Test.Name = "RadButton_Test"
        Me.RadButton_Test.Size = New System.Drawing.Size(75, 23)
        Me.RadButton_Test.TabIndex = 2
        Me.RadButton_Test.Text = "Test"
        Me.ToolTip1.SetToolTip(Me.RadButton_Test, "Verifica che il database sia raggiungibile e pronto per l'uso")
        '
        'Database_Access
        '
        Me.AcceptButton = Me.RadButton_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.RadButton_Cancel
        Me.ClientSize = New System.Drawing.Size(561, 115)
        Me.ControlBox = False
        Me.Controls.Add(Me.RadButton_Test)
        Me.Controls.Add(Me.RadButton_Cancel)
        Me.Controls.Add(Me.RadButton_OK)
        Me.Controls.Add(Me.RadButton_Browse)
        Me.Controls.Add(Me.PictureBox_Logo)
        Me.Controls.Add(Me.RadTextBox_Path)
        Me.Controls.Add(Me.RadLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Database_Access"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurazione database Access"
        CType(Me.RadButton_Browse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadTextBox_Path, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Logo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_OK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_Cancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadButton_Test, System.ComponentModel.ISupportInitialize).EndInit()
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
End Class
