#Region "Imports"
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Results
#End Region

Namespace Utilities.Search
    ''' <summary>
    ''' StartSearch and EndSearch bracket a search. The Results returned by StartSearch must be
    ''' passed to EndSearch, which measures the elapsed time against the start tick stored in that
    ''' object.
    ''' </summary>
    Friend Class Performance

        Friend Shared Function StartSearch() As Results.Results
            Try

                Dim Local As New Results.Results
                Local.Statistics.StartAt = Date.Now
                Dim c As New Microsoft.VisualBasic.Devices.Clock
                ' Clock.TickCount is a millisecond counter, so the elapsed time comes from the
                ' difference between two tick readings rather than from the Date.Now values.
                Local.Statistics.StartAtTicks = c.TickCount

                ' EndAt and ElapsedMillSeconds are set in advance, so a Results that never reaches
                ' EndSearch reports a duration of zero.
                Local.Statistics.EndAt = Date.Now
                Local.Statistics.ElapsedMillSeconds = 0

                ' All six lists start empty, so code that fills them can call Add without creating
                ' a list first.
                Local.List.Banche = New List(Of DF_MiniOffice.Utilities.Types.Banca)
                Local.List.ComuniCodiciPostali = New List(Of Types.ComuneCodicePostale)
                Local.List.ComuniCodiciCatastali = New List(Of Types.ComuneCodiceCatastale)
                Local.List.ComuniCodiciFiscali = New List(Of Types.ComuneCodiceFiscale)
                Local.List.PrefissiTelefoniciNazionali = New List(Of Types.PrefissoTelefonicoNazionale)
                Local.List.PrefissiTelefoniciInternazionali = New List(Of Types.PrefissoTelefonicoInternazionale)

                Return Local

            Catch ex As Exception
                ' On failure a new Results is returned without the start time or the lists that
                ' are set above.
                Return New Results.Results
            End Try
        End Function

        Friend Shared Function EndSearch(ByVal Results As Results.Results) As Results.Results
            Try

                Results.Statistics.EndAt = Date.Now
                Dim c As New Microsoft.VisualBasic.Devices.Clock
                Results.Statistics.EndAtTicks = c.TickCount

                ' Example: StartAtTicks 1000 and EndAtTicks 1250 give 250 milliseconds.
                Results.Statistics.ElapsedMillSeconds = Results.Statistics.EndAtTicks - Results.Statistics.StartAtTicks

            Catch ex As Exception
                ' On failure the same Results object is returned, with whichever fields were
                ' updated before the exception.
                Return Results
            End Try

            Return Results
        End Function

    End Class

End Namespace
