Partial Class RadToggleButton_Extended
    Inherits Telerik.WinControls.UI.RadToggleButton

    'Requerido por el Diseñador de Windows RadToggleButton_Extended
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageList_Led As System.Windows.Forms.ImageList

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RadToggleButton_Extended))
        Me.ImageList_Led = New System.Windows.Forms.ImageList(Me.components)
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList_Led
        '
        Me.ImageList_Led.ImageStream = CType(resources.GetObject("ImageList_Led.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Led.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Led.Images.SetKeyName(0, "off_led.png")
        Me.ImageList_Led.Images.SetKeyName(1, "on_led.png")
        '
        'RadToggleButton_Extended
        '
        Me.ImageList = Me.ImageList_Led
        Me.ThemeName = "ControlDefault"
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
