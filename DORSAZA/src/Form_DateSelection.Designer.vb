<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_DateSelection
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
        Me.MonthCalendar_Selection = New System.Windows.Forms.MonthCalendar
        Me.Button_OK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'MonthCalendar_Selection
        '
        Me.MonthCalendar_Selection.Location = New System.Drawing.Point(6, 18)
        Me.MonthCalendar_Selection.MaxDate = New Date(3000, 1, 1, 0, 0, 0, 0)
        Me.MonthCalendar_Selection.MaxSelectionCount = 90
        Me.MonthCalendar_Selection.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.MonthCalendar_Selection.Name = "MonthCalendar_Selection"
        Me.MonthCalendar_Selection.TabIndex = 0
        '
        'Button_OK
        '
        Me.Button_OK.Location = New System.Drawing.Point(158, 192)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(75, 23)
        Me.Button_OK.TabIndex = 2
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Form_DateSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(244, 224)
        Me.Controls.Add(Me.Button_OK)
        Me.Controls.Add(Me.MonthCalendar_Selection)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_DateSelection"
        Me.ShowIcon = False
        Me.Text = "Seleziona intervallo date"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MonthCalendar_Selection As System.Windows.Forms.MonthCalendar
    Friend WithEvents Button_OK As System.Windows.Forms.Button
End Class
