' Module-wide helpers: a timed wait that keeps processing Windows messages, a class-name
' formatter, and a range check for the first EAN13 digit.
Imports System.Windows.Forms
Imports DYMO.Label.Framework

Module Funzioni
    ''' <summary>
    ''' Waits a default of 150 milliseconds.
    ''' </summary>
    Friend Sub WaitAndDoEventsMill()
        WaitAndDoEventsMill(150)
    End Sub
    Friend Sub WaitAndDoEventsMill(ByVal MillSecondsToWait As Integer)
        Try
            Dim dateValue As Int64 = 0
            Dim dateValue2 As Int64 = 0

            ' A zero or negative wait returns at once. Otherwise the deadline is now plus ms ×
            ' 10,000 ticks, so 150 ms adds 1,500,000 ticks.
            If MillSecondsToWait <= 0 Then Exit Sub
            dateValue = Date.Now.Ticks + MillSecondsToWait * TimeSpan.TicksPerMillisecond
            ' The loop spins until the clock passes the deadline, calling DoEvents twice per pass
            ' so queued window messages keep being handled.
            Do While Date.Now.Ticks <= dateValue
                Application.DoEvents()
                If Int(dateValue - Date.Now.Ticks) <> dateValue2 Then
                    dateValue2 = Int(dateValue - Date.Now.Ticks)
                End If
                Application.DoEvents()

            Loop

        Catch ex As Exception

        End Try
    End Sub

    Friend Function Get_ClassName(classe As Object) As String
        Return "DORSAZA.SDK.Net.COM." & classe.GetType().Name
    End Function

    ''' <summary>
    ''' -1 is accepted, as the comment below explains, and values 0 to 9 are accepted. Anything
    ''' else, such as 10 or -2, returns False.
    ''' </summary>
    Friend Function check_firstDigitEAN13(firstDigitEAN13 As Integer) As Boolean
        check_firstDigitEAN13 = False
        Try
            If firstDigitEAN13 <> -1 Then
                If firstDigitEAN13 < 0 OrElse firstDigitEAN13 > 9 Then
                    Return False
                End If
                Return True 'Primo digito ean13 valido (0-9)
            Else
                'Primo digito è cambiato da utilizzatore tra compilazioni record
                Return True
            End If
        Catch ex As Exception

        End Try
    End Function

End Module
