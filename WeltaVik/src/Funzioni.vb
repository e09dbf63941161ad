''' <summary>
''' Contiene le proprietà delle forms.
''' </summary>
Public Class Forms
    Private Shared _magazzino As New Magazzino
    ''' <summary>
    ''' Modulo Magazzino
    ''' </summary>
    Public Overloads Shared ReadOnly Property Magazzino() As Magazzino
        Get
            ' Every caller gets the same Magazzino instance. A new one is created only when the
            ' field is Nothing.
            If _magazzino Is Nothing Then
                _magazzino = New Magazzino
            End If

            Return _magazzino
        End Get

    End Property
End Class
''' <summary>
''' Contiene le funzioni generiche dell'applicazione.
''' </summary>
Public Class Funzioni
    ''' <summary>
    ''' Verifica se il dispositivo si può collegare al server.
    ''' </summary>
    ''' <returns>Restituisce un risultato booleano.</returns>
    Public Shared Function Ping() As Boolean
        Dim result As Boolean = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Try
            ' Any exception from the web service call is treated as the server being unreachable,
            ' so callers only ever get False, never an error.
            result = Variabili.WS.Ping().Value
        Catch ex As Exception
            result = False
        Finally
            ' Runs even when the call fails, so the wait cursor never stays on screen.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Restituisce l'Url del WebService.
    ''' </summary>
    ''' <returns>Una stringa con l'Url.</returns>
    Public Shared ReadOnly Property Url() As String
        Get
            Try
                Return MobileConfiguration.Settings("WCF_url")
            Catch ex As System.Exception
                Throw ex
            End Try
        End Get
    End Property
End Class
