Namespace My

    ' Start of WeltaVik: the application framework (MyType WindowsForms) shows the Menu.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WeltaVik.Menu
        End Sub

    End Class

End Namespace
