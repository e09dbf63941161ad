' Exposes an XML file as a DataSet, a DataTable, a filtered DataTable or a single value. The file
' is re-read on every access unless forceDataset holds a DataSet, which then stands in for the
' file. Calls chain downward: SingleData uses the filtered DataTable, which uses DataTable by
' name, which uses DataSet. The parameterless constructor leaves the file name empty, so reads
' throw until xmlFile or forceDataset is set.
Imports System.IO
Imports DALVOTEC.Business.DataBase.Utilities

Namespace XML
    Public Class XML
        Private _fileName As String = String.Empty
        ''' <summary>
        ''' Optional in-memory DataSet; when set, the file is never read.
        ''' </summary>
        Private _Dataset As DataSet = Nothing

        Public Property forceDataset() As DataSet
            Get
                Return _Dataset
            End Get
            Set(ByVal value As DataSet)
                _Dataset = value
            End Set
        End Property

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Validates the file at construction, so a missing path fails here rather than on first
        ''' read.
        ''' </summary>
        Public Sub New(ByVal fileName As String)
            xmlFile = fileName
            checkFile()
        End Sub
        Public Property xmlFile() As String
            Get
                Return _fileName
            End Get
            Set(ByVal value As String)
                ' Stored trimmed; assigning Nothing throws here.
                _fileName = value.Trim
            End Set
        End Property
        Private Sub checkFile()
            Try
                ' Rejects a name that Formatter.Contains.AnyText does not accept, before any
                ' file-system check.
                If Not Formatter.Contains.AnyText(_fileName) Then
                    Throw New Exception("fileName must contain a value")
                End If

                If Not System.IO.File.Exists(_fileName) Then
                    Throw New Exception("fileName: '" & _fileName & "' doesn't exist")
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Sub
        ''' <summary>
        ''' Builds a fresh DataSet on each call, so changes to the file are picked up but earlier
        ''' results are not updated.
        ''' </summary>
        Private Function read() As DataSet
            Dim lDataSet As New DataSet
            Try
                ' Checks again because the file may have been removed or xmlFile changed since
                ' construction.
                checkFile()
                SyncLock lDataSet
                    lDataSet.ReadXml(_fileName)
                End SyncLock
            Catch ex As Exception
                Throw ex
            End Try
            Return lDataSet
        End Function
        Public ReadOnly Property DataSet() As DataSet
            Get
                Try
                    If forceDataset Is Nothing Then
                        Return read()
                    Else
                        Return forceDataset
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Get
        End Property
        Public ReadOnly Property DataTable() As DataTable
            Get
                Try
                    Return DataTable(String.Empty)
                Catch ex As Exception
                    Throw ex
                End Try
            End Get
        End Property
        ''' <summary>
        ''' An empty TableName selects the first table. A name with no matching table yields
        ''' Nothing. A DataSet with no tables yields a new, column-less DataTable.
        ''' </summary>
        Public ReadOnly Property DataTable(ByVal TableName As String) As DataTable
            Get
                Dim lDataTable As New DataTable
                Try
                    Dim lDataSet As DataSet = DataSet()
                    If lDataSet.Tables.Count > 0 Then

                        If Not Formatter.Contains.AnyText(TableName) Then
                            lDataTable = lDataSet.Tables(0)
                        Else
                            lDataTable = lDataSet.Tables(TableName)
                        End If
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
                Return lDataTable
            End Get
        End Property
        ''' <summary>
        ''' Parses a single "key=value" filter and compares the lowercased cell text with the
        ''' lowercased value. For example, "ID=abc" keeps rows whose ID column reads "ABC" or "abc".
        ''' Only the text between the first and second '=' is used as the value.
        ''' </summary>
        Public ReadOnly Property DataTable(ByVal TableName As String, ByVal where As String) As DataTable
            Get
                Dim lDataTable As New DataTable
                Try
                    Dim dtTables As DataTable = DataTable(TableName)
                    ' If there is no usable filter or no table, the result is an empty table with
                    ' no columns, not the unfiltered table.
                    If dtTables IsNot Nothing AndAlso Formatter.Contains.AnyText(where) AndAlso where.Contains("=") Then
                        If Formatter.Contains.AnyText(where.Split("="c)(0)) Then
                            If Formatter.Contains.AnyText(where.Split("="c)(1)) Then
                                Dim ldTable As New DataTable
                                ' Clone copies only the schema, so ImportRow can add the matching
                                ' rows without touching the source table.
                                ldTable = dtTables.Clone
                                Dim key As String = where.Split("="c)(0).ToLower
                                Dim value As String = where.Split("="c)(1).ToLower
                                For Each DataRow2Import As DataRow In dtTables.Rows
                                    If DataRow2Import.Item(key).ToString.ToLower = value Then
                                        ldTable.ImportRow(DataRow2Import)
                                    End If
                                Next
                                lDataTable = ldTable
                            End If
                        End If
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
                Return lDataTable
            End Get
        End Property
        ''' <summary>
        ''' Returns the field from the first matching row, or Nothing when no row matches.
        ''' </summary>
        Public ReadOnly Property SingleData(ByVal TableName As String, ByVal field As String, ByVal where As String) As Object
            Get
                Dim lObject As New Object
                Try
                    Dim dtTable As DataTable = DataTable(TableName, where)
                    If dtTable.Rows.Count > 0 Then
                        lObject = dtTable.Rows(0).Item(field)
                    Else
                        lObject = Nothing
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
                Return lObject
            End Get
        End Property
    End Class
End Namespace
