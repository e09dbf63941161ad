' A masked edit box that selects all of its content on gaining focus, so typing replaces the old
' value.
Imports Telerik.WinControls

Public Class RadMaskedEditBox_extended
    Inherits Telerik.WinControls.UI.RadMaskedEditBox

    Private Sub GotFocus_Extended()
        Call Me.SelectAll()
    End Sub

    Private Sub Me_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Call GotFocus_Extended()
    End Sub
   
End Class
