<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Main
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main))
    Me.Label_Status = New System.Windows.Forms.Label
    Me.ProgressBar_Operation = New System.Windows.Forms.ProgressBar
    Me.TabControl1 = New System.Windows.Forms.TabControl
    Me.TabPage1 = New System.Windows.Forms.TabPage
    Me.Button_DoIt = New System.Windows.Forms.Button
    Me.TabPage2 = New System.Windows.Forms.TabPage
    Me.TextBox_Log = New System.Windows.Forms.TextBox
    Me.TabControl1.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    Me.TabPage2.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label_Status
    '
    Me.Label_Status.AutoSize = True
    Me.Label_Status.Location = New System.Drawing.Point(9, 267)
    Me.Label_Status.Name = "Label_Status"
    Me.Label_Status.Size = New System.Drawing.Size(0, 13)
    Me.Label_Status.TabIndex = 4
    Me.Label_Status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'ProgressBar_Operation
    '
    Me.ProgressBar_Operation.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.ProgressBar_Operation.Location = New System.Drawing.Point(0, 290)
    Me.ProgressBar_Operation.Name = "ProgressBar_Operation"
    Me.ProgressBar_Operation.Size = New System.Drawing.Size(451, 14)
    Me.ProgressBar_Operation.TabIndex = 6
    Me.ProgressBar_Operation.Visible = False
    '
    'TabControl1
    '
    Me.TabControl1.Controls.Add(Me.TabPage1)
    Me.TabControl1.Controls.Add(Me.TabPage2)
    Me.TabControl1.Location = New System.Drawing.Point(12, 12)
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.Size = New System.Drawing.Size(427, 247)
    Me.TabControl1.TabIndex = 7
    '
    'TabPage1
    '
    Me.TabPage1.Controls.Add(Me.Button_DoIt)
    Me.TabPage1.Location = New System.Drawing.Point(4, 22)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage1.Size = New System.Drawing.Size(419, 221)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "Azioni"
    Me.TabPage1.UseVisualStyleBackColor = True
    '
    'Button_DoIt
    '
    Me.Button_DoIt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Button_DoIt.Image = My.Resources.Resources.FEARED
    Me.Button_DoIt.Location = New System.Drawing.Point(6, 6)
    Me.Button_DoIt.Name = "Button_DoIt"
    Me.Button_DoIt.Size = New System.Drawing.Size(407, 209)
    Me.Button_DoIt.TabIndex = 1
    Me.Button_DoIt.Text = "Elimina dal magazzino gli articoli con quantità zero"
    Me.Button_DoIt.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.Button_DoIt.UseVisualStyleBackColor = True
    '
    'TabPage2
    '
    Me.TabPage2.Controls.Add(Me.TextBox_Log)
    Me.TabPage2.Location = New System.Drawing.Point(4, 22)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage2.Size = New System.Drawing.Size(419, 221)
    Me.TabPage2.TabIndex = 1
    Me.TabPage2.Text = "Log"
    Me.TabPage2.UseVisualStyleBackColor = True
    '
    'TextBox_Log
    '
    Me.TextBox_Log.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TextBox_Log.Location = New System.Drawing.Point(3, 3)
    Me.TextBox_Log.Multiline = True
    Me.TextBox_Log.Name = "TextBox_Log"
    Me.TextBox_Log.ScrollBars = System.Windows.Forms.ScrollBars.Both
    Me.TextBox_Log.Size = New System.Drawing.Size(413, 215)
    Me.TextBox_Log.TabIndex = 0
    '
    'Form_Main
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(451, 304)
    Me.Controls.Add(Me.TabControl1)
    Me.Controls.Add(Me.ProgressBar_Operation)
    Me.Controls.Add(Me.Label_Status)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.Name = "Form_Main"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Elimina articoli con quantità zero"
    Me.TabControl1.ResumeLayout(False)
    Me.TabPage1.ResumeLayout(False)
    Me.TabPage2.ResumeLayout(False)
    Me.TabPage2.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label_Status As System.Windows.Forms.Label
  Friend WithEvents ProgressBar_Operation As System.Windows.Forms.ProgressBar
  Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
  Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
  Friend WithEvents Button_DoIt As System.Windows.Forms.Button
  Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
  Friend WithEvents TextBox_Log As System.Windows.Forms.TextBox

End Class
