''' <summary>
''' Reads named lists of domains and mail addresses from an XML data file through an OleDB XML
''' wrapper, handing each back as lowercased strings. The constructor opens the wrapper only when
''' the path passes shortcuts.Contains.Text and the file exists; otherwise the wrapper stays Nothing
''' and every getter returns an empty list. The five getters each pass their own enum value to
''' get_Lists, which maps it to a table name and collects that table's "value" column.
''' </summary>
Friend Class dataLayer

    ''' <summary>
    ''' Stays Nothing when the constructor's check fails; get_Lists tests it before any read.
    ''' </summary>
    Private myWrapper As Business.DataBase.OleDB.XML.XML
    Private shortcuts As New Business.DataBase.Utilities.Shortcuts


    Public Sub New(ByVal DataFile As String)
        ' AndAlso skips File.Exists when the text check already fails.
        If shortcuts.Contains.Text(DataFile) _
        AndAlso IO.File.Exists(DataFile) Then
            myWrapper = New Business.DataBase.OleDB.XML.XML(New IO.FileInfo(DataFile))
        End If
    End Sub

    Friend Function get_Domain_whiteList() As List(Of String)
        Dim out As New List(Of String)
        Try
            out = get_Lists(Enums.List.domain_whiteList)
        Catch ex As Exception
            Throw ex
        End Try
        Return out
    End Function

    Friend Function get_Domain_bannedList() As List(Of String)
        Dim out As New List(Of String)
        Try
            out = get_Lists(Enums.List.domain_bannedList)
        Catch ex As Exception
            Throw ex
        End Try
        Return out
    End Function

    Friend Function get_mailAddress_bannedList() As List(Of String)
        Dim out As New List(Of String)
        Try
            out = get_Lists(Enums.List.mailAdress_bannedList)
        Catch ex As Exception
            Throw ex
        End Try
        Return out
    End Function

    Friend Function get_mailAddress_whiteList() As List(Of String)
        Dim out As New List(Of String)
        Try
            out = get_Lists(Enums.List.mailAdress_whiteList)
        Catch ex As Exception
            Throw ex
        End Try
        Return out
    End Function

    Friend Function get_Domain_blackList() As List(Of String)
        Dim out As New List(Of String)
        Try
            out = get_Lists(Enums.List.domain_blackList)
        Catch ex As Exception
            Throw ex
        End Try
        Return out
    End Function

    ''' <summary>
    ''' Each enum value maps to one table; a value not listed in the Select leaves table as
    ''' String.Empty.
    ''' </summary>
    Private Function get_Lists(ByVal type As Enums.List) As List(Of String)
        Dim out As New List(Of String)
        If myWrapper IsNot Nothing Then
            Try
                Dim list As String = type.ToString
                Dim table As String = String.Empty
                Dim field As String = "value"

                Select Case type
                    Case Enums.List.domain_whiteList
                        table = "domain.whitelist"
                    Case Enums.List.domain_blackList
                        table = "domain.blacklist"
                    Case Enums.List.domain_bannedList
                        table = "domain.bannedList"

                    Case Enums.List.mailAdress_whiteList
                        table = "mailAddress.whitelist"
                    Case Enums.List.mailAdress_bannedList
                        table = "mailAddress.bannedList"

                End Select


                ' Each row comes back as Object and is cast to DataRow. Values failing
                ' shortcuts.Contains.Text are skipped. Kept values are lowercased, so
                ' "Example.COM" is stored as "example.com", and duplicates are kept.
                For Each c In myWrapper.Get_DataTable(table).Rows
                    If shortcuts.Contains.Text(CType(c, System.Data.DataRow).Item(field).ToString) Then
                        Dim listValue As String = CType(c, System.Data.DataRow).Item(field).ToString
                        out.Add(listValue.ToLower)
                    End If
                Next

            Catch ex As Exception
                Throw ex
            End Try
        End If
        Return out
    End Function

End Class
