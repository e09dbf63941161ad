Partial Public Class DFCache

    ''' <summary>
    ''' Empties every pipeline of the shared handler and, with the Database store, the cache table.
    ''' </summary>
    Public Sub deleteALL()
        SyncLock pHandler
            pHandler.deleteALL()
        End SyncLock
        If Repository = Store.Database Then
            myWrapper.execute("delete from [" & TableName & "]")
        End If
    End Sub

    ''' <summary>
    ''' Runs on its own thread after set: drops the items whose time is over, so that the
    ''' pipelines do not keep them until they are read again.
    ''' </summary>
    Private Sub set_asynchWriting()
        removeExpiredInBackground()
    End Sub

    ''' <summary>
    ''' Runs on its own thread after delete, like set_asynchWriting.
    ''' </summary>
    Private Sub delete_asynchWriting()
        removeExpiredInBackground()
    End Sub

    Private Sub removeExpiredInBackground()
        ' An exception on a background thread would end the process, so a failed clean-up is
        ' left to the next write.
        Try
            deleteExpired()
        Catch ex As Exception
        End Try
    End Sub

End Class
