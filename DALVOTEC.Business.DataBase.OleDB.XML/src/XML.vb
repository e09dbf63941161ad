' Loads XML data from a file on disk or from an in-memory string, parses it into a DataSet, and
' offers table, filtered-table and single-value lookups over it. A file-based instance opens one
' read-only FileStream at construction, and every read rewinds and reuses it. A string-based
' instance parses _XML on each call. The calls nest: Get_SingleData calls the filtered
' Get_DataTable, which calls Get_DataTable by name, which calls Get_DataSet and then read, so
' every lookup re-parses the whole source. Each public method raises the Exception event and then
' rethrows, so one failure can raise the event once for each level it passes through.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports DALVOTEC.Business.DataBase.Utilities.Formatter
Imports DALVOTEC.Business.DataBase.Utilities

<Serializable()> _
Public Class XML

    Private contains As New Contains
    ''' <summary>
    ''' Stays Nothing unless a file constructor ran; read() uses this to choose between the file and
    ''' the _XML string.
    ''' </summary>
    Private fs As FileStream = Nothing
    Public Event Exception(ByVal ex As System.Exception)

    Private _XML As String = String.Empty

    Private _shortcuts As New Shortcuts
    Private _XmlFileName As String = String.Empty

    Public Property XML() As String
        Get
            Return _XML
        End Get
        Set(ByVal value As String)
            _XML = value
        End Set
    End Property

    Public ReadOnly Property Shortcuts() As Shortcuts
        Get
            Return _shortcuts
        End Get
    End Property

    Public ReadOnly Property XmlFileName() As String
        Get
            Return _XmlFileName
        End Get
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The path is checked before the stream is opened, so a missing file fails with the message
    ''' from checkFile rather than with a FileStream error.
    ''' </summary>
    Public Sub New(ByVal XmlFile As FileInfo)

        _XmlFileName = XmlFile.FullName

        checkFile()

        fs = convertXMLFileToStream(XmlFileName)

    End Sub

    ''' <summary>
    ''' The XML file by its path, as the form above.
    ''' </summary>
    Public Sub New(ByVal XmlFileName As String)
        Me.New(New FileInfo(XmlFileName))
    End Sub

    ''' <summary>
    ''' Copies the builder's text once, so later changes to the builder do not affect this instance.
    ''' </summary>
    Public Sub New(ByVal Xml As StringBuilder)

        _XML = Xml.ToString

    End Sub

    ''' <summary>
    ''' Runs at construction and again before every file read, so a file deleted after construction
    ''' is reported before any parse is attempted.
    ''' </summary>
    Private Sub checkFile()

        Try

            If Not contains.Text(_XmlFileName) Then
                Throw New System.Exception("XmlFileName must contain a value")
            End If

            If Not File.Exists(_XmlFileName) Then
                Throw New System.Exception("XmlFileName: '" & _XmlFileName & "' doesn't exist")
            End If

        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' With DTDs ignored and no resolver, the parse does not fetch external DTDs or entities.
    ''' </summary>
    Private Function safeReader(ByVal source As Stream) As XmlReader

        Dim settings As New XmlReaderSettings()
        settings.DtdProcessing = DtdProcessing.Ignore
        settings.XmlResolver = Nothing

        Return XmlReader.Create(source, settings)

    End Function

    ''' <summary>
    ''' If there is no stream and _XML is empty, this returns a DataSet with no tables, and the
    ''' callers treat that as "no data".
    ''' </summary>
    Private Function read() As DataSet

        Dim DataSet As New DataSet

        Try

            If Not fs Is Nothing Then

                checkFile()

                SyncLock fs

                    ' The previous read left the position at the end of the stream, so it must be
                    ' rewound before parsing again.
                    fs.Position = 0

                    DataSet.ReadXml(safeReader(fs))

                    ' Rereads the raw file bytes so the XML property mirrors the file after each
                    ' read. The lock keeps concurrent reads on this instance from moving the
                    ' shared position under each other.
                    Me.XML = [string](fs)

                End SyncLock

            Else

                If _XML <> String.Empty Then
                    DataSet.ReadXml(safeReader(stream(_XML)))
                End If

            End If

        Catch ex As System.Exception
            Throw ex
        End Try

        Return DataSet

    End Function

    ''' <summary>
    ''' Decodes the whole stream as UTF-8; an empty file gives an empty string. For a 10-byte file,
    ''' the buffer has upper bound 9, which means 10 slots, all filled by one Read.
    ''' </summary>
    Private Function [string](ByVal FileStream As FileStream) As [String]

        Dim _string As String = String.Empty

        Dim length As Long = FileStream.Length
        If length > 0 Then
            FileStream.Position = 0

            Dim buffer As Byte() = New Byte(CInt(length - 1)) {}

            FileStream.Read(buffer, 0, CInt(length))
            _string = Encoding.UTF8.GetString(buffer)
        End If

        Return _string

    End Function

    ''' <summary>
    ''' The writer is flushed but not disposed, because disposing it would also close the
    ''' MemoryStream. Rewinding lets the reader start at byte 0.
    ''' </summary>
    Private Function stream(ByVal [String] As String) As MemoryStream

        Dim memoryStream As New MemoryStream()

        Dim writer As New StreamWriter(memoryStream)

        writer.Write([String])
        writer.Flush()
        memoryStream.Position = 0

        Return memoryStream

    End Function

    Public Function [Get_DataSet]() As DataSet

        Try

            Return read()

        Catch ex As System.Exception

            RaiseEvent Exception(ex)
            Throw ex

        End Try

    End Function

    Public Function Get_DataTable() As DataTable

        Try

            Return Get_DataTable(String.Empty)

        Catch ex As System.Exception

            RaiseEvent Exception(ex)
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' An empty TableName returns the first table. A name that matches no table makes the
    ''' collection indexer return Nothing. A DataSet with no tables returns a new, empty DataTable.
    ''' </summary>
    Public Function Get_DataTable(ByVal TableName As String) As DataTable

        Dim _datatable As New DataTable

        Try

            Dim set_ As DataSet = Get_DataSet()

            If set_.Tables.Count > 0 Then

                If Not contains.Text(TableName) Then

                    _datatable = set_.Tables(0)

                Else

                    _datatable = set_.Tables(TableName)

                End If

            End If

        Catch ex As System.Exception

            RaiseEvent Exception(ex)
            Throw ex

        End Try

        Return _datatable

    End Function

    ''' <summary>
    ''' WhereCondition has the form "field=value", and only the pieces before and after the first
    ''' '=' are used. For "City=Rome", the rows whose City text, lowercased, equals "rome" are
    ''' copied. Spaces are not trimmed, so "City = Rome" looks for the column "city ". A malformed
    ''' condition returns an empty table with no columns, not the unfiltered table.
    ''' </summary>
    Public Function Get_DataTable(ByVal TableName As String, ByVal WhereCondition As String) As DataTable

        Dim _datatable As New DataTable

        Try

            Dim table As DataTable = Get_DataTable(TableName)

            If table IsNot Nothing AndAlso contains.Text(WhereCondition) AndAlso WhereCondition.Contains("=") Then

                If contains.Text(WhereCondition.Split("="c)(0)) Then

                    If contains.Text(WhereCondition.Split("="c)(1)) Then

                        Dim humanData As DataTable
                        Dim dr As DataRow

                        humanData = New DataTable()
                        ' Clone copies only the schema, which gives ImportRow matching columns
                        ' without copying any rows.
                        humanData = table.Clone()

                        Dim fieldName As String = WhereCondition.Split("="c)(0).ToLower()
                        Dim value As String = WhereCondition.Split("="c)(1).ToLower()

                        For Each dr In table.Rows

                            If dr.Item(fieldName).ToString().ToLower() = value Then
                                humanData.ImportRow(dr)
                            End If

                        Next

                        _datatable = humanData

                    End If

                End If

            End If

        Catch ex As System.Exception

            RaiseEvent Exception(ex)
            Throw ex

        End Try

        Return _datatable

    End Function

    ''' <summary>
    ''' Returns FieldToReturn from the first matching row, or Nothing if no rows match, which also
    ''' covers a malformed WhereCondition.
    ''' </summary>
    Public Function Get_SingleData(ByVal TableName As String, ByVal FieldToReturn As String, ByVal WhereCondition As String) As Object

        Dim _value As Object = New Object

        Try

            Dim table As DataTable = Get_DataTable(TableName, WhereCondition)

            If table.Rows.Count > 0 Then
                _value = table.Rows(0).Item(FieldToReturn)
            Else
                _value = Nothing
            End If

        Catch ex As System.Exception

            RaiseEvent Exception(ex)
            Throw ex

        End Try

        Return _value

    End Function

    Private Function convertXMLFileToStream(ByVal XmlFileName As String) As FileStream

        Dim fileStream As System.IO.FileStream = Nothing

        Try
            ' FileShare.Read lets other readers open the file but blocks writers while this
            ' instance holds the stream.
            fileStream = New System.IO.FileStream(XmlFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
        Catch ex As System.Exception
            Throw ex
        End Try

        Return fileStream

    End Function

End Class
