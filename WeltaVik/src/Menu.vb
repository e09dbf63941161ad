' Main menu form that pings the service on each timer tick and keeps the Magazzino menu item
' disabled until a ping succeeds, then stops polling. Its menu items open the Magazzino form or
' exit the application.
Imports System
Imports DALVOTEC
Public Class Menu

    Private Sub Timer_StartCollegamento_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer_StartCollegamento.Tick
        checkCollegamento()
    End Sub

    Private Sub checkCollegamento()
        Try
            StatusBar_Main.Text = "Verifica WCF..."
            ' Lets the status text repaint before the blocking ping call.
            Application.DoEvents()

            If Funzioni.Ping() = False Then
                StatusBar_Main.Text = "Collegamento WCF fallito: " & Funzioni.Url
                abilitaMenu(False)
            Else

                StatusBar_Main.Text = "Collegamento WCF riuscito"
                ' Stopping the timer ends the retries; after a failure it keeps firing.
                Timer_StartCollegamento.Enabled = False
                abilitaMenu(True)

            End If


        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Sub abilitaMenu(ByVal value As Boolean)
        MenuItem_Magazzino.Enabled = value
    End Sub


    Private Sub MenuItem_Magazzino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Magazzino.Click
        Magazzino.Show()

    End Sub

    Private Sub MenuItem_Esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem_Esci.Click
        Application.Exit()
    End Sub
End Class
