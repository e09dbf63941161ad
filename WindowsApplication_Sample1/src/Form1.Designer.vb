<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button_ABICAB = New System.Windows.Forms.Button
        Me.Button_CodiciCatastali = New System.Windows.Forms.Button
        Me.Button_Comuni = New System.Windows.Forms.Button
        Me.Button_Nazionali = New System.Windows.Forms.Button
        Me.Button_Internazionali = New System.Windows.Forms.Button
        Me.Button_CodiceFiscale = New System.Windows.Forms.Button
        Me.Label_Demo = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TextBox_results = New System.Windows.Forms.TextBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Label_Results = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button_ABICAB
        '
        Me.Button_ABICAB.Location = New System.Drawing.Point(12, 12)
        Me.Button_ABICAB.Name = "Button_ABICAB"
        Me.Button_ABICAB.Size = New System.Drawing.Size(63, 23)
        Me.Button_ABICAB.TabIndex = 0
        Me.Button_ABICAB.Text = "Banche"
        Me.Button_ABICAB.UseVisualStyleBackColor = True
        '
        'Button_CodiciCatastali
        '
        Me.Button_CodiciCatastali.Location = New System.Drawing.Point(81, 12)
        Me.Button_CodiciCatastali.Name = "Button_CodiciCatastali"
        Me.Button_CodiciCatastali.Size = New System.Drawing.Size(92, 23)
        Me.Button_CodiciCatastali.TabIndex = 3
        Me.Button_CodiciCatastali.Text = "Codici Catastali"
        Me.Button_CodiciCatastali.UseVisualStyleBackColor = True
        '
        'Button_Comuni
        '
        Me.Button_Comuni.Location = New System.Drawing.Point(179, 12)
        Me.Button_Comuni.Name = "Button_Comuni"
        Me.Button_Comuni.Size = New System.Drawing.Size(80, 23)
        Me.Button_Comuni.TabIndex = 4
        Me.Button_Comuni.Text = "Codici postali"
        Me.Button_Comuni.UseVisualStyleBackColor = True
        '
        'Button_Nazionali
        '
        Me.Button_Nazionali.Location = New System.Drawing.Point(369, 12)
        Me.Button_Nazionali.Name = "Button_Nazionali"
        Me.Button_Nazionali.Size = New System.Drawing.Size(113, 23)
        Me.Button_Nazionali.TabIndex = 5
        Me.Button_Nazionali.Text = "Prefissi tel. nazionali"
        Me.Button_Nazionali.UseVisualStyleBackColor = True
        '
        'Button_Internazionali
        '
        Me.Button_Internazionali.Location = New System.Drawing.Point(488, 12)
        Me.Button_Internazionali.Name = "Button_Internazionali"
        Me.Button_Internazionali.Size = New System.Drawing.Size(138, 23)
        Me.Button_Internazionali.TabIndex = 6
        Me.Button_Internazionali.Text = "Prefissi tel. internazionali"
        Me.Button_Internazionali.UseVisualStyleBackColor = True
        '
        'Button_CodiceFiscale
        '
        Me.Button_CodiceFiscale.Location = New System.Drawing.Point(632, 12)
        Me.Button_CodiceFiscale.Name = "Button_CodiceFiscale"
        Me.Button_CodiceFiscale.Size = New System.Drawing.Size(84, 23)
        Me.Button_CodiceFiscale.TabIndex = 8
        Me.Button_CodiceFiscale.Text = "Codice Fiscale"
        Me.Button_CodiceFiscale.UseVisualStyleBackColor = True
        '
        'Label_Demo
        '
        Me.Label_Demo.AutoSize = True
        Me.Label_Demo.ForeColor = System.Drawing.Color.Red
        Me.Label_Demo.Location = New System.Drawing.Point(722, 12)
        Me.Label_Demo.Name = "Label_Demo"
        Me.Label_Demo.Size = New System.Drawing.Size(35, 13)
        Me.Label_Demo.TabIndex = 10
        Me.Label_Demo.Text = "Demo"
        Me.Label_Demo.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(266, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(97, 23)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Codici ""fiscali"""
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 41)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(744, 284)
        Me.TabControl1.TabIndex = 12
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TextBox_results)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(736, 258)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "List"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TextBox_results
        '
        Me.TextBox_results.Location = New System.Drawing.Point(6, 6)
        Me.TextBox_results.Multiline = True
        Me.TextBox_results.Name = "TextBox_results"
        Me.TextBox_results.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_results.Size = New System.Drawing.Size(724, 246)
        Me.TextBox_results.TabIndex = 2
        Me.TextBox_results.WordWrap = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(736, 258)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Dataset"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(6, 6)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.Size = New System.Drawing.Size(724, 246)
        Me.DataGridView1.TabIndex = 0
        '
        'Label_Results
        '
        Me.Label_Results.AutoSize = True
        Me.Label_Results.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Results.ForeColor = System.Drawing.Color.Purple
        Me.Label_Results.Location = New System.Drawing.Point(721, 41)
        Me.Label_Results.Name = "Label_Results"
        Me.Label_Results.Size = New System.Drawing.Size(0, 12)
        Me.Label_Results.TabIndex = 13
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(768, 337)
        Me.Controls.Add(Me.Label_Results)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label_Demo)
        Me.Controls.Add(Me.Button_CodiceFiscale)
        Me.Controls.Add(Me.Button_Internazionali)
        Me.Controls.Add(Me.Button_Nazionali)
        Me.Controls.Add(Me.Button_Comuni)
        Me.Controls.Add(Me.Button_CodiciCatastali)
        Me.Controls.Add(Me.Button_ABICAB)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Form1"
        Me.Text = "DF_MiniOffice Sample"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_ABICAB As System.Windows.Forms.Button
    Friend WithEvents Button_CodiciCatastali As System.Windows.Forms.Button
    Friend WithEvents Button_Comuni As System.Windows.Forms.Button
    Friend WithEvents Button_Nazionali As System.Windows.Forms.Button
    Friend WithEvents Button_Internazionali As System.Windows.Forms.Button
    Friend WithEvents Button_CodiceFiscale As System.Windows.Forms.Button
    Friend WithEvents Label_Demo As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox_results As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label_Results As System.Windows.Forms.Label

End Class
