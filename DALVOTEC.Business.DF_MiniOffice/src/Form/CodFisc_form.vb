Namespace Form

    ''' <summary>Layout window of CodiceFiscale; closing it tells its class.</summary>
    Public Class CodFisc_form
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Owner that is notified on close; while it is Nothing, closing the window tells no one.
        ''' </summary>
        Friend [Class] As CodiceFiscale.CodiceFiscale
        ''' <summary>
        ''' AutoSize lets the label grow with its text; the constructor adds it to Controls, without
        ''' which it is not shown.
        ''' </summary>
        Friend WithEvents Label_Dalvotec As New System.Windows.Forms.Label With {.AutoSize = True, .Location = New System.Drawing.Point(12, 12)}

        Public Sub New()
            Me.Text = "Codice Fiscale"
            Me.Controls.Add(Label_Dalvotec)
        End Sub

        Friend Sub ShowTaskBar(ByVal Value As Boolean)
            Me.ShowInTaskbar = Value
        End Sub

        Private Sub CodFisc_form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
            ' FormClosed fires only after the close can no longer be cancelled.
            If [Class] IsNot Nothing Then [Class].Event_SendLayoutClosing()
        End Sub

    End Class

End Namespace
