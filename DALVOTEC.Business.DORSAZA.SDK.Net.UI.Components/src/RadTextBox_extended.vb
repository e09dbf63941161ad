' A text box that selects all of its text on gaining focus, so typing replaces the old value.
Imports Telerik.WinControls.UI

Public Class RadTextBox_extended
    Inherits Telerik.WinControls.UI.RadTextBox

    Private Sub GotFocus_Extended()
        Call Me.SelectAll()
    End Sub

    Private Sub Me_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Call GotFocus_Extended()
    End Sub

End Class
