Namespace My

    ' Start of the control panel: the application framework (MyType WindowsForms) runs Principale.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DALVOTEC.DORSAZA.PannelloDiControllo.DORSAZA.Principale
        End Sub

    End Class

End Namespace
