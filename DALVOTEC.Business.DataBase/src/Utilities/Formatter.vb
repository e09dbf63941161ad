Option Explicit On
Imports System.Net

Namespace Utilities
Public Class Formatter
    ''' <summary>
    ''' nd stands for no dialect. Is.Date then skips the null-date check, Convert.Date and
    ''' Convert.Boolean write it like SQL Server, and Convert.Number keeps the culture's own text.
    ''' </summary>
    Enum SqlSyntax
        Access = 0
        SqlServer = 10
        MySql = 20
        SqlServerCE = 30
        nd = 9999
    End Enum
    Enum DateFormat
        ddmmyyyyHHMMSS = 0
        mmddyyyyHHMMSS = 10
    End Enum
    Friend Enum DecimalSeparator
        Comma = 0
        Dot = 1
    End Enum

    ''' <summary>
    ''' The value is returned only when Contains.AnyData accepts it: not Nothing, not DBNull, and
    ''' with non-blank text. Anything else gives the default of ItemType, for example 0 for Integer.
    ''' </summary>
    Public Shared Function get_Value(Of ItemType)(ByVal value As ItemType) As ItemType
        Try
            If Contains.AnyData(value) Then
                Return value
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Class Converter

        Public Shared Function IPAdddress(IP As IPAddress) As String
            Dim result As String = String.Empty
            Try
                If Not IP.Equals(IPAddress.Loopback) Then
                    ' The dotted text is split and its parts reversed, so a.b.c.d becomes d.c.b.a.
                    Dim IP_str As String = System.Convert.ToString(IP)
                    Dim ipSplitted As String() = IP_str.Split(".")
                    Array.Reverse(ipSplitted)
                    result = String.Join(".", ipSplitted)
                Else
                    result = "127.0.0.1"
                End If
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Public Shared Function Number(ByVal numberValue As String) As Decimal
            ' Blank or Nothing input gives 0.
            If Contains.AnyText(numberValue) = False Then
                Return 0
            End If

            Dim multiplier As Integer = 1
            Number = 0

            'Segno
            If Left(numberValue, 1) = "-" Then
                ' A leading minus is stripped here and restored through multiplier, so the parsers
                ' below see only unsigned text. A lone "-" leaves an empty string, and the
                ' Substring below then throws.
                numberValue = Right(numberValue, Len(numberValue) - 1)
                multiplier = -1
            Else
                multiplier = 1
            End If

            'Decimali
            If numberValue.Substring(0, 1) = "." Or numberValue.Substring(0, 1) = "," Then numberValue = "0" + numberValue

            'Interi
            If Left(numberValue, 1) = "." Or Left(numberValue, 1) = "," Then numberValue = "0" + numberValue

            'Calcolo
            If numberValue.Contains(".") AndAlso numberValue.Contains(",") Then
                If numberValue.IndexOf(".") > numberValue.IndexOf(",") Then
                    Return (Convert.Number_Local(numberValue, Formatter.DecimalSeparator.Dot) * multiplier)
                Else
                    Return (Convert.Number_Local(numberValue, Formatter.DecimalSeparator.Comma) * multiplier)
                End If
            ElseIf numberValue.Contains(".") Then
                Return (Convert.Number_Local(numberValue, Formatter.DecimalSeparator.Dot) * multiplier)
            ElseIf numberValue.Contains(",") Then
                Return (Convert.Number_Local(numberValue, Formatter.DecimalSeparator.Comma) * multiplier)
            Else
                ' With no separator, ToDecimal parses with the current culture. Non-numeric text
                ' throws FormatException.
                Return (System.Convert.ToDecimal(numberValue) * multiplier)
            End If
        End Function

        Public Shared Function BytesToString(bytes As Byte()) As String
            Dim result As String
            Try
                ' Nothing and an empty array both throw. Each byte becomes the char with the same
                ' code, so 65 gives "A"; no text encoding is involved.
                If bytes IsNot Nothing AndAlso bytes.Length > 0 Then
                    Dim byteToChar As System.Converter(Of Byte, Char) = AddressOf System.Convert.ToChar
                    result = System.Convert.ToString(New String(Array.ConvertAll(bytes, byteToChar)))
                Else
                    Throw New Exception("'value' can't be an emtpy array of bytes")
                End If
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Public Shared Function StringToBytes(value As String) As Byte()
            Dim bytes As Byte() = Nothing
            Try
                ' Blank text, spaces only included, throws. ToByte throws OverflowException for
                ' any char above code 255, so only text with codes up to 255 round-trips through
                ' BytesToString.
                If Contains.AnyText(value) Then
                    Dim charToByte As System.Converter(Of Char, Byte) = AddressOf System.Convert.ToByte
                    bytes = Array.ConvertAll(value.ToCharArray(), charToByte)
                Else
                    Throw New Exception("'value' can't be nothing")
                End If
            Catch ex As Exception
                Throw ex
            End Try
            Return bytes
        End Function
        Public Shared Function MaskText(value As String) As String
            Return MaskText(value, "*")
        End Function
        Public Shared Function MaskText(value As String, MaskChar As String) As String
            Try
                ' The output has the input's length, one MaskChar per char, so "abc" gives "***".
                ' Nothing counts as length 0. A longer MaskChar repeats whole, so "ab" with "xy"
                ' gives "xyxy".
                Dim ValueCharLength As Integer = Len(value)
                Dim SpaceValue As String = Space(ValueCharLength)
                Dim ReplaceValue As String = Replace(SpaceValue, " ", MaskChar)
                Return ReplaceValue
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Trasferisce un record in un dataset
        ''' </summary>
        ''' <param name="Recordset">il recordset ADO/DAO</param>
        ''' <returns>un dataset</returns>
        Public Shared Function convertToAdoNet(ByVal Recordset As Object) As DataSet
            Try
                ' "Table1" is the default table name.
                Return convertToAdoNet(Recordset, "Table1")

            Catch ex As Exception
                Throw ex
            End Try
        End Function
        ''' <summary>
        ''' Trasferisce un record in un dataset
        ''' </summary>
        ''' <param name="Recordset">il recordset ADO/DAO</param>
        ''' <param name="TableName">il nome della tabella</param>
        ''' <returns>un dataset</returns>
        Public Shared Function convertToAdoNet(ByVal Recordset As Object, ByVal TableName As String) As DataSet
            Try

                'Aggiorna l'indice e i filtri
                Recordset.Requery()
                'Richiama la funzione per il backup del recordset
                Dim mdDataSet As New System.Data.OleDb.OleDbDataAdapter
                Dim DSDataset As New DataSet
                ' Fill copies the rows into a new table named TableName.
                mdDataSet.Fill(DSDataset, Recordset, TableName)
                Recordset = Nothing
                Return DSDataset
            Catch ex As Exception
                Throw ex
            End Try
        End Function

        Private Shared Function ConvertIntegerToString(number As Integer) As String
            Return number.ToString
        End Function
        Private Shared Function ConvertSingleToString(number As Single) As String
            Return number.ToString
        End Function
        Public Shared Function JoinNumbers(values As List(Of Integer), Optional separator As String = ",") As String
            Dim result As String = String.Empty
            Try
                Dim intToString As System.Converter(Of Integer, String) = AddressOf ConvertIntegerToString
                ' values must not be Nothing. An empty list gives "", and {1,2,3} gives "1,2,3".
                Dim valuesString As String() = Array.ConvertAll(values.ToArray, intToString)
                result = String.Join(separator, valuesString)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        Public Shared Function JoinNumbers(values As List(Of Single), Optional separator As String = ",") As String
            Dim result As String = String.Empty
            Try
                Dim SingleToString As System.Converter(Of Single, String) = AddressOf ConvertSingleToString
                Dim valuesString As String() = Array.ConvertAll(values.ToArray, SingleToString)
                result = String.Join(separator, valuesString)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
    End Class

    Public Class Constants

        ''' <summary>
        ''' Returns the SQL text for the current date. nd gives "".
        ''' </summary>
        Public Shared Function [Date](DataBaseKind As SqlSyntax) As String
            Dim result As String = String.Empty
            Select Case DataBaseKind
                Case SqlSyntax.Access
                    result = "date()"
                Case SqlSyntax.SqlServer, Formatter.SqlSyntax.SqlServerCE
                    result = "getdate()"
                Case SqlSyntax.MySql
                    result = "CURDATE()"
            End Select
            Return result
        End Function
        Public Shared Function Day(DataBaseKind As SqlSyntax) As String
            Dim result As String = String.Empty
            Select Case DataBaseKind
                Case SqlSyntax.Access
                    ' Access takes the interval as a quoted string, the others as a bare keyword.
                    ' nd gives "".
                    result = "'d'"
                Case SqlSyntax.SqlServer, Formatter.SqlSyntax.SqlServerCE
                    result = "day"
                Case SqlSyntax.MySql
                    result = "DAY"
            End Select
            Return result
        End Function
        Public Shared Function Second(DataBaseKind As SqlSyntax) As String
            Dim result As String = String.Empty
            Select Case DataBaseKind
                Case SqlSyntax.Access
                    result = "'s'"
                Case SqlSyntax.SqlServer, Formatter.SqlSyntax.SqlServerCE
                    result = "second"
                Case SqlSyntax.MySql
                    result = "SECOND"
            End Select
            Return result
        End Function

        Friend Shared ReadOnly Property DataBaseStatementTranslation_SeparatoreOra(DataBaseKind As SqlSyntax) As String
            Get
                Dim result As String = String.Empty
                ' Every kind gets the same separator; DataBaseKind does not change it.
                result = ":"
                Return result
            End Get
        End Property


        ''' <summary>
        ''' Fornisce una data vuota come null
        ''' </summary>
        ''' <returns>la data vuota</returns>
        Public Shared Function NullDate(DatabaseKind As SqlSyntax, Optional ByVal useMinimumValue As Boolean = True) As Date
            ' Returns the date a dialect uses to stand for null. 1753-01-01 is the earliest value
            ' a SQL Server datetime column holds. useMinimumValue matters only for SQL Server and
            ' SQL Server CE, where False gives 1900-01-01 instead.
            Dim result As DateTime = Nothing
            Dim obj As Object = New System.DateTime(1753, 1, 1, 0, 0, 0, 0)
            Select Case DatabaseKind
                Case Formatter.SqlSyntax.SqlServer, Formatter.SqlSyntax.SqlServerCE
                    If useMinimumValue = True Then
                        result = CType(obj, DateTime)
                    Else
                        result = New System.DateTime(1900, 1, 1, 0, 0, 0, 0)
                    End If
                Case Formatter.SqlSyntax.Access
                    result = CType(obj, DateTime)
                Case Formatter.SqlSyntax.MySql
                    ' 1000-01-01 is the lowest value in the MySQL DATETIME range.
                    result = New System.DateTime(1000, 1, 1, 0, 0, 0, 0)
                ' nd and any other kind share the 1753 sentinel.
                Case Else
                    result = CType(obj, DateTime)
            End Select
            Return result
        End Function
        ''' <summary>
        ''' Fornisce una stringa vuota come null
        ''' </summary>
        ''' <returns>la stringa vuota</returns>
        Public Shared Function NullString() As String
            Return String.Empty.ToString
        End Function

        ''' <summary>
        ''' Fornisce un vuoto come null
        ''' </summary>
        ''' <returns>il vuoto</returns>
        Public Shared Function NullValue() As System.DBNull
            Return DBNull.Value
        End Function
    End Class

    ''' <summary>
    ''' Each type has three shapes. A nullable value falls back to the default. An Object falls back
    ''' only when it is Nothing. The form taking a SqlSyntax also turns the value into SQL text
    ''' through Convert, but returns the default as given, so that default must already be SQL text.
    ''' </summary>
    Public Class [Nothing]

        Enum Type
            [Decimal] = 0
            [Integer] = 1
            [Long] = 2
            [Double] = 3
            [String] = 4
            [Boolean] = 5
            DateTime = 6
            DBNull = 7
            nd = 8
        End Enum

        ''' <summary>
        ''' Mi fornisce un numero per valore nullo
        ''' </summary>
        ''' <param name="value">il valore Integer</param>
        ''' <param name="default">Numero di default dafault</param>
        ''' <returns>il valore per default</returns>
        Public Overloads Shared Function [Integer](ByVal value As Integer?, Optional ByVal [default] As Integer = 0) As Integer
            Dim result As Integer? = [default]
            Try
                If value.HasValue Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        ''' <summary>
        ''' Mi fornisce un numero per Object nullo
        ''' </summary>
        ''' <param name="value">il valore Integer</param>
        ''' <param name="default">Number di default fornito come Object</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function [Integer](ByVal value As Object, Optional ByVal [default] As Object = Nothing) As Object
            Dim result As Object = [default]
            Try
                ' DBNull.Value is not Nothing, so it is returned as it is rather than replaced by
                ' the default.
                If value IsNot Nothing Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        Public Overloads Shared Function [Integer](ByVal value As Object, ByVal [default] As Object, DatabaseKind As Formatter.SqlSyntax) As Object
            Dim result As Object = [default]
            Try
                ' value is Object, so the Number overload is picked at run time from the value's
                ' actual type. DBNull.Value is not Nothing and also gets here.
                If value IsNot Nothing Then result = Convert.Number(value, DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        ''' <summary>
        ''' Mi fornisce un numero per valore nullo
        ''' </summary>
        ''' <param name="value">il valore Long</param>
        ''' <param name="default">Numero di default dafault</param>
        ''' <returns>il valore per default</returns>
        Public Overloads Shared Function [Long](ByVal value As Long?, Optional ByVal [default] As Long = 0) As Long
            Dim result As Long? = [default]
            Try
                If value.HasValue Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        ''' <summary>
        ''' Mi fornisce un numero per Object nullo
        ''' </summary>
        ''' <param name="value">il valore Long</param>
        ''' <param name="default">Number di default fornito come Object</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function [Long](ByVal value As Object, Optional ByVal [default] As Object = Nothing) As Object
            Dim result As Object = [default]
            Try
                If value IsNot Nothing Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        Public Overloads Shared Function [Long](ByVal value As Object, ByVal [default] As Object, DatabaseKind As Formatter.SqlSyntax) As Object
            Dim result As Object = [default]
            Try
                If value IsNot Nothing Then result = Convert.Number(value, DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function


        ''' <summary>
        ''' Mi fornisce un numero per valore nullo
        ''' </summary>
        ''' <param name="value">il valore Double</param>
        ''' <param name="default">Numero di default dafault</param>
        ''' <returns>il valore per default</returns>
        Public Overloads Shared Function [Double](ByVal value As [Double]?, Optional ByVal [default] As Double = 0F) As Double
            Dim result As [Double]? = [default]
            Try
                If value.HasValue Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Mi fornisce un numero per Object nullo
        ''' </summary>
        ''' <param name="value">il valore Double</param>
        ''' <param name="default">Number di default fornito come Object</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function [Double](ByVal value As Object, Optional ByVal [default] As Object = Nothing) As Object
            Dim result As Object = [default]
            Try
                If value IsNot Nothing Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        Public Overloads Shared Function [Double](ByVal value As Object, ByVal [default] As Object, DatabaseKind As Formatter.SqlSyntax) As Object
            Dim result As Object = [default]
            Try
                If value IsNot Nothing Then result = Convert.Number(value, DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Mi fornisce un numero per valore nullo
        ''' </summary>
        ''' <param name="value">il valore Decimal</param>
        ''' <param name="default">Numero di default</param>
        ''' <returns>il valore per default</returns>
        Public Overloads Shared Function [Decimal](ByVal value As [Decimal]?, Optional ByVal [default] As [Decimal] = 0D) As [Decimal]
            Dim result As [Decimal]? = [default]
            Try
                If value.HasValue Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        ''' <summary>
        ''' Mi fornisce un numero per Object nullo
        ''' </summary>
        ''' <param name="value">il valore Decimal</param>
        ''' <param name="default">Number di default fornito come Object</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function [Decimal](ByVal value As Object, Optional ByVal [default] As Object = Nothing) As Object
            Dim result As Object = [default]
            Try
                If value IsNot Nothing Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        Public Overloads Shared Function [Decimal](ByVal value As Object, ByVal [default] As Object, DatabaseKind As Formatter.SqlSyntax) As Object
            Dim result As Object = [default]
            Try
                If value IsNot Nothing Then result = Convert.Number(value, DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Mi fornisce un numero per valore nullo
        ''' </summary>
        ''' <param name="value">il valore Byte</param>
        ''' <param name="default">Numero di default fornito come Byte</param>
        ''' <returns>il valore per default</returns>
        Public Overloads Shared Function [Byte](ByVal value As [Byte]?, Optional ByVal [default] As [Byte] = 0) As [Byte]
            Dim result As [Byte]? = [default]
            Try
                If value.HasValue Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Mi fornisce un numero per Object nullo
        ''' </summary>
        ''' <param name="value">il valore Byte</param>
        ''' <param name="default">Number di default fornito come Object</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function [Byte](ByVal value As Object, Optional ByVal [default] As Object = Nothing) As Object
            Dim result As Object = [default]
            Try
                If value IsNot Nothing Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        Public Overloads Shared Function [Byte](ByVal value As Object, ByVal [default] As Object, DatabaseKind As Formatter.SqlSyntax) As Object
            Dim result As Object = [default]
            Try
                If value IsNot Nothing Then result = Convert.Number(value, DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Mi fornisce una stringa per valore nullo
        ''' </summary>
        ''' <param name="value">il valore String</param>
        ''' <param name="default">String di default</param>
        ''' <returns>il valore di default</returns>
        Public Overloads Shared Function [String](ByVal value As String, Optional ByVal [default] As String = "") As String
            Dim result As String = [default]
            Try
                ' Blank text such as "   " counts as missing and gives the default.
                If Contains.AnyText(value) Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        ''' <summary>
        ''' Mi fornisce un Object per string nullo
        ''' </summary>
        ''' <param name="value">il valore String</param>
        ''' <param name="default">String di default fornito come Object</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function [String](ByVal value As Object, Optional ByVal [default] As String = "") As Object
            Dim result As Object = [default]
            Try
                If Contains.AnyText(value) Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Mi fornisce un Object per string nullo adattando la query al dialetto sql effettivo
        ''' </summary>
        ''' <param name="value">il valore String</param>
        ''' <param name="default">String di default fornito come Object</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function [String](ByVal value As Object, ByVal [default] As String, DatabaseKind As SqlSyntax) As Object
            Dim result As Object = Nothing
            Try
                If Contains.AnyText(value) Then
                    Try
                        ' Text is quoted with apostrophes doubled, so O'Hara becomes 'O''Hara'. If
                        ' the cast to String fails, the raw value is kept unquoted.
                        result = Convert.String(CType(value, String))
                    Catch ex As Exception
                        result = value
                    End Try
                ElseIf Contains.AnyText([default]) Then
                    ' A default of "null" in any letter case goes out bare, so the SQL gets the
                    ' NULL keyword rather than the text 'null'.
                    If [default].ToLower = "null" Then
                        result = [default]
                    Else
                        result = Convert.String([default])
                    End If
                Else
                    Try
                        ' A Nothing default equals String.Empty in VB and yields ''. A default of
                        ' only spaces matches neither branch, so the result stays Nothing.
                        If [default] = String.Empty Then
                            result = Convert.String([default])
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Mi fornisce un valore booleano per valore nullo
        ''' </summary>
        ''' <param name="value">il valore di una colonna come Boolean?</param>
        ''' <param name="default">Numero di default dafault</param>
        ''' <returns>il valore per default</returns>
        Public Overloads Shared Function [Boolean](ByVal value As [Boolean]?, Optional ByVal [default] As [Boolean] = False) As [Boolean]
            Dim result As [Boolean]? = [default]
            Try
                If value.HasValue Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Mi fornisce un booleano per Object nullo
        ''' </summary>
        ''' <param name="value">il valore Boolean</param>
        ''' <param name="default">Boolean di default fornito come Object</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function [Boolean](ByVal value As Object, Optional ByVal [default] As Object = Nothing) As Object
            Dim result As Object = [default]
            Try
                If value IsNot Nothing Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        ''' <summary>
        ''' Mi fornisce un valore booleano adattato al DatabaseKind per valore nullo
        ''' </summary>
        ''' <param name="value">il valore Boolean</param>
        ''' <param name="default">Boolean di default fornito come Boolean</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function [Boolean](ByVal value As Object, ByVal [default] As Object, DatabaseKind As SqlSyntax) As Object
            Dim result As Object = [default]
            Try
                ' This is late-bound like the other SqlSyntax forms. Access gets True or False,
                ' the other kinds 1 or 0.
                If value IsNot Nothing Then result = Convert.Boolean(value, DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Mi fornisce una data per valore nullo
        ''' </summary>
        ''' <param name="value">il valore Date?</param>
        ''' <param name="default">data di default</param>
        ''' <returns>la data</returns>
        Public Overloads Shared Function DateTime(ByVal value As DateTime?, Optional ByVal [default] As DateTime = Nothing) As DateTime
            Dim result As DateTime? = [default]
            Try
                If value.HasValue Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        ''' <summary>
        ''' Mi fornisce un DateTime per Object nullo
        ''' </summary>
        ''' <param name="value">il valore Date</param>
        ''' <param name="default">DateTime di default fornito come Object</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function DateTime(ByVal value As Object, Optional ByVal [default] As Object = Nothing) As Object
            Dim result As Object = [default]
            Try
                If value IsNot Nothing Then result = value
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        ''' <summary>
        ''' Mi fornisce una data adattata al DatabaseKind per valore nullo
        ''' </summary>
        ''' <param name="value">il valore Date</param>
        ''' <param name="default">DateTime di default fornito come Object</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function DateTime(ByVal value As Object, ByVal [default] As Object, DatabaseKind As SqlSyntax) As Object
            Dim result As Object = [default]
            Try
                ' The value goes through Convert.Date, so the result is quoted or #-delimited text
                ' for the kind.
                If value IsNot Nothing Then result = Convert.Date(value, DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Recupera il tipo dell'oggetto
        ''' </summary>
        Private Shared Function lookType(ByVal value As Object) As Type
            ' Every integer width maps to Type.Decimal. Double, Decimal, Single and any other
            ' runtime type throw, and a Nothing value throws on GetType.
            Dim result As Type = Type.nd
            Try
                If value Is DBNull.Value Then
                    Return Type.DBNull
                End If
                Select Case value.GetType.Name
                    Case "Int16", "Int32", "Int64"
                        result = Type.Decimal
                    Case "String"
                        result = Type.String
                    Case "Boolean"
                        result = Type.Boolean
                    Case "DateTime"
                        result = Type.DateTime
                    Case Else
                        Throw New Exception("Base object not defined: " + value.GetType.Name)
                End Select
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Private Shared Function defaultValues(ByVal tipo As Type) As Object
            Dim result As Object = Nothing
            Try
                Select Case tipo
                    Case Type.Boolean
                        result = False
                    Case Type.String
                        result = String.Empty
                    Case Type.[Decimal], Type.[Integer], Type.Long, Type.[Double]
                        result = 0
                    Case Type.DateTime
                        ' Dates default to the SQL Server sentinel whatever the target kind.
                        result = Constants.NullDate(SqlSyntax.SqlServer)
                    Case Type.DBNull
                        result = DBNull.Value
                    Case Else
                        Throw New Exception("Base object not defined: " + tipo.ToString)
                End Select
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        ''' <summary>
        ''' Mi fornisce un Object per valore nullo
        ''' </summary>
        ''' <param name="value">il valore Object</param>
        ''' <param name="type"> il tipo dell'oggetto Object passato</param>
        ''' <param name="default">Object di default</param>
        ''' <returns>il valore per default fornito come Object</returns>
        Public Overloads Shared Function [Object](ByVal value As Object, ByVal Type As Type, ByVal [Default] As Object, ByVal DatabaseKind As SqlSyntax) As String
            ' Nothing and DBNull both return Default untouched. The return type is String, so
            ' Default is turned into text on the way out.
            Dim result As Object = [Default]
            Try
                If value Is Nothing OrElse value Is DBNull.Value Then
                    Return [Default]
                End If

                Select Case Type
                    Case Type.Integer
                        result = Convert.[Number](value, DatabaseKind)
                    Case Type.Long
                        result = Convert.[Number](value, DatabaseKind)
                    Case Type.[Double]
                        result = Convert.[Number](value, DatabaseKind)
                    Case Type.[Decimal]
                        result = Convert.[Number](value, DatabaseKind)
                    Case Type.Boolean
                        result = Convert.[Boolean](value, DatabaseKind)
                    Case Type.String
                        result = Convert.[String](value)
                    Case Type.DateTime
                        result = Convert.Date(value, DatabaseKind)
                    Case Type.DBNull
                        ' This is the bare word null, not a quoted string, so it reaches the SQL
                        ' as the NULL keyword.
                        result = "null"
                    Case Else
                        Throw New Exception("Type not defined: " + Type.GetType.Name)
                End Select
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

    End Class
    Public Class Contains

        Public Overloads Shared Function AnyText(value As String) As Boolean
            Try
                Return AnyText(value, True)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Overloads Shared Function AnyText(value As Object) As Boolean
            Dim result As Boolean = False
            Try
                ' The cast to String is late-bound. Numbers and dates turn into their text, and
                ' other types throw InvalidCastException.
                If AnyData(value) Then result = AnyText(CType(value, String), True)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Public Shared Function AnyData(value As Object) As Boolean
            Try
                Return AnyData(value, True)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Private Shared Function AnyData(value As Object, checkcontainsAnyText As Boolean) As Boolean
            Dim result As Boolean = False
            Try

                If value IsNot Nothing Then
                    If [Is].DBNull(value) = False Then
                        If [Is].DBNull(value) = False Then

                            If checkcontainsAnyText Then
                                ' ToString gives a String, so this picks the String overload of
                                ' AnyText, which trims. A value whose text is blank, such as "
                                ' ", counts as no data, while 0 or False count as data.
                                result = AnyText(value.ToString.ToString)
                            Else
                                result = True
                            End If
                            Return result
                        End If
                    End If
                End If
                result = False
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        Friend Shared Function Time(value As DateTime) As Boolean
            Try
                ' Only an exact midnight, milliseconds included, counts as having no time.
                If value.Hour = 0 _
                    AndAlso value.Minute = 0 _
                    AndAlso value.Second = 0 _
                    AndAlso value.Millisecond = 0 Then
                    Return False
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared Function AnyDate(value As Object, DatabaseKind As SqlSyntax) As Boolean
            Dim result As Boolean = False
            Try
                result = [Is].Date(value, DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        Public Overloads Shared Function AnyText(value As String, TrimSpaces As Boolean) As Boolean
            Dim result As Boolean = False
            Try
                ' AnyData is called with False here on purpose. The True form calls back into
                ' AnyText, so passing True would recurse without end.
                If AnyData(value, False) AndAlso
                    [Is].DBNull(value) = False AndAlso
                    value IsNot Nothing AndAlso
                    value <> String.Empty Then
                    If TrimSpaces Then
                        If value.Trim.Length > 0 Then Return True Else Return False
                    Else
                        Return True
                    End If
                End If
                result = False
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
    End Class
    Public Class [Is]

        Public Shared Function DBNull(value As Object) As Boolean
            Dim result As Boolean = False
            Try
                ' The reference check comes first. A Nothing value returns False.
                If value Is System.DBNull.Value Then
                    result = True
                    Return result
                End If
                result = Microsoft.VisualBasic.IsDBNull(value)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Public Overloads Shared Function [Date](value As Object, DataBaseKind As SqlSyntax) As Boolean
            Dim result As Boolean = False
            Try
                ' IsDate also accepts strings, and CType then parses them with the current
                ' culture. A failed cast returns False instead of throwing.
                If Microsoft.VisualBasic.IsDate(value) Then
                    Try
                        Dim DateItem As DateTime = CType(value, DateTime)
                        If Not DataBaseKind = Formatter.SqlSyntax.nd Then
                            ' Both sentinels of the kind count as no date, so a value stored
                            ' through NullDate reads back as empty. With nd this check is skipped,
                            ' and the 1753 sentinel passes as a real date.
                            If DateItem = Formatter.Constants.NullDate(DataBaseKind, True) OrElse
                                     DateItem = Formatter.Constants.NullDate(DataBaseKind, False) Then
                                Return False
                            End If
                        End If
                        ' Year > 1 rejects DateTime.MinValue, which is what an unset Date holds.
                        If DateItem.Year > 1 AndAlso DateItem.Month > 0 AndAlso DateItem.Day > 0 Then
                            result = True
                        End If
                        ' Midnight of 1899-12-30 is day zero of OLE Automation dates, so a zero
                        ' date coming from Access or COM is treated as no date.
                        If (DateItem.Year = 1899 AndAlso
                       DateItem.Month = 12 AndAlso
                       DateItem.Day = 30 AndAlso
                       DateItem.Hour = 0 AndAlso
                       DateItem.Minute = 0 AndAlso
                       DateItem.Second = 0) Then 'begining of the era
                            Return False
                        End If
                    Catch ex As Exception
                        Return False
                    End Try
                End If
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        Public Overloads Shared Function [Date](value As Date) As Boolean
            Try
                Return [Date](value, SqlSyntax.nd)
            Catch ex As Exception
                Throw ex
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Every result is literal text meant to be placed straight into an SQL statement for the
    ''' chosen kind.
    ''' </summary>
    Public Class Convert


        Public Shared Function [Boolean](value As [Boolean], DatabaseKind As SqlSyntax) As String
            Dim result As String = String.Empty
            Select Case value
                Case True
                    Select Case DatabaseKind
                        Case SqlSyntax.Access
                            result = "True"
                        ' nd is written like SQL Server.
                        Case SqlSyntax.SqlServer, Formatter.SqlSyntax.SqlServerCE, Formatter.SqlSyntax.nd
                            result = "1"
                        Case SqlSyntax.MySql
                            result = "1"
                    End Select
                Case False
                    Select Case DatabaseKind
                        Case SqlSyntax.Access
                            result = "False"
                        Case SqlSyntax.SqlServer, Formatter.SqlSyntax.SqlServerCE, Formatter.SqlSyntax.nd
                            result = "0"
                        Case SqlSyntax.MySql
                            result = "0"
                    End Select
            End Select
            Return result
        End Function
        ''' <summary>
        ''' Converts a Date to String
        ''' </summary>
        ''' <param name="value">il valore (nel formato insert per l'sql in uso, in genere con apici davanti e dietro)</param>
        ''' <param name="DatabaseKind">Il framework Database a cui costruire la query</param>
        Public Shared Function [Date](value As DateTime, DatabaseKind As SqlSyntax) As String
            Dim result As String = String.Empty
            Select Case DatabaseKind
                Case SqlSyntax.Access

                    result = DateFormatAccess(value)

                Case SqlSyntax.MySql
                    ' MySQL gets dashes and no fraction, so milliseconds are dropped.
                    result = "'" & Format(value, "yyyy-MM-dd HH':'mm':'ss") & "'"

                Case SqlSyntax.SqlServer, Formatter.SqlSyntax.SqlServerCE
                    ' SQL Server reads the unseparated yyyyMMdd form the same way whatever the
                    ' session language or date format. The colons are quoted so Format writes them
                    ' literally instead of the culture's time separator.
                    result = "'" & Format(value, "yyyyMMdd HH':'mm':'ss.fff") & "'"
                Case Else
                    ' nd and any other kind get the SQL Server form.
                    result = "'" & Format(value, "yyyyMMdd HH':'mm':'ss.fff") & "'"

            End Select
            Return result
        End Function

        Private Shared Function DateFormatAccess(value As DateTime) As String
            Dim result As String = String.Empty
            Try
                Dim currentDateString As String = "#"
                Dim Actual_DateFormat As DateFormat = DateFormat.mmddyyyyHHMMSS
                Select Case Actual_DateFormat
                    Case DateFormat.ddmmyyyyHHMMSS
                        currentDateString &= Microsoft.VisualBasic.DateAndTime.Day(value) & "/" & Microsoft.VisualBasic.DateAndTime.Month(value) & "/" & Microsoft.VisualBasic.DateAndTime.Year(value)
                    Case DateFormat.mmddyyyyHHMMSS
                        ' Access reads #...# literals in month/day/year order, which is why the
                        ' month comes first. No part is zero-padded.
                        currentDateString &= Microsoft.VisualBasic.DateAndTime.Month(value) & "/" & Microsoft.VisualBasic.DateAndTime.Day(value) & "/" & Microsoft.VisualBasic.DateAndTime.Year(value)
                End Select
                ' Time is appended only when something past midnight is set. Seconds are the
                ' finest part written, so milliseconds are dropped, and 9:07:03 is written as
                ' 9:7:3.
                If Contains.Time(value) Then
                    Dim DelimeterTime As String = Constants.DataBaseStatementTranslation_SeparatoreOra(SqlSyntax.Access)
                    currentDateString &= " " & value.Hour & DelimeterTime & value.Minute & DelimeterTime & value.Second
                End If
                currentDateString &= "#"

                result = currentDateString
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Public Shared Function DateFromStringToDate(value As String, ActualDateFormatWithSlash As DateFormat) As Date
            Dim result As Date

            Dim CurrentMonth As Integer = 0
            Dim CurrentDay As Integer = 0
            Dim CurrentYear As Integer = 0
            Dim Operation_DateIndex As DateTime = Nothing
            Try


                Dim ValueSplitted As String() = value.Split("/")
                Select Case ActualDateFormatWithSlash
                    Case DateFormat.ddmmyyyyHHMMSS
                        CurrentDay = CType(ValueSplitted(0), Integer)
                        CurrentMonth = CType(ValueSplitted(1), Integer)
                    Case DateFormat.mmddyyyyHHMMSS
                        CurrentDay = CType(ValueSplitted(1), Integer)
                        CurrentMonth = CType(ValueSplitted(0), Integer)

                End Select
                ' The year is the first four chars of the third piece, so a time written after the
                ' year stays out of it.
                CurrentYear = CType(ValueSplitted(2).Substring(0, 4).Trim, Integer)

                ' The parts are rebuilt in year-month-day order, which is read the same way in
                ' every culture, and the text is then parsed into a Date on assignment.
                Dim DateEx As String = CurrentYear.ToString("0000") & "-" & CurrentMonth.ToString("00") & "-" & CurrentDay.ToString("00")

                ' Whatever follows the four-digit year in the third piece is taken as the time.
                If ValueSplitted(2).Substring(4).Trim.Length > 0 Then
                    DateEx += ValueSplitted(2).Substring(4)
                End If

                result = DateEx
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Public Overloads Shared Function [Number](value As [Decimal], DatabaseKind As SqlSyntax) As String
            Dim result As String = String.Empty
            Try
                If value = 0 Then
                    result = "0"
                    Return result
                End If

                Select Case DatabaseKind
                    Case SqlSyntax.Access

                        ' ToString follows the current culture, so the separator is forced
                        ' afterwards: comma for Access, dot for SQL Server, SQL Server CE and
                        ' MySQL. nd keeps whatever the culture produced.
                        result = value.ToString.Replace(".", ",")

                    Case SqlSyntax.SqlServer, Formatter.SqlSyntax.SqlServerCE

                        result = value.ToString.Replace(",", ".")

                    Case SqlSyntax.MySql

                        result = value.ToString.Replace(",", ".")

                    Case SqlSyntax.nd

                        result = value.ToString

                End Select

                ' Only values with a fractional part are wrapped in quotes, with apostrophes
                ' doubled; whole values stay bare. With SqlServer, 42 gives 42 and 2.5 gives
                ' '2.5'. A whole value held with scale, such as 1.0, stays bare but keeps its text
                ' "1.0".
                If Math.Truncate(value) <> value Then
                    result = Formatter.Convert.String(result)
                End If
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Converts a double to Number
        ''' </summary>
        ''' <param name="value">il valore (nel formato insert per l'sql in uso, in genere con apici davanti e dietro)</param>
        ''' <param name="DatabaseKind">Il framework Database a cui costruire la query</param>
        Public Overloads Shared Function [Number](value As [Double], DatabaseKind As SqlSyntax) As String
            Dim result As String = String.Empty
            Try
                ' The cast from Double to Decimal keeps at most 15 significant digits. NaN,
                ' infinities and values beyond the Decimal range throw OverflowException.
                result = Formatter.Convert.Number(CType(value, [Decimal]), DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Converts a Long to Number
        ''' </summary>
        ''' <param name="value">il valore (nel formato insert per l'sql in uso, in genere con apici davanti e dietro)</param>
        ''' <param name="DatabaseKind">Il framework Database a cui costruire la query</param>
        Public Overloads Shared Function [Number](value As [Long], DatabaseKind As SqlSyntax) As String
            Dim result As String = String.Empty
            Try
                ' Long, Int32 and Byte fit Decimal exactly.
                result = Formatter.Convert.Number(CType(value, [Decimal]), DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Converts a Integer to Number
        ''' </summary>
        ''' <param name="value">il valore (nel formato insert per l'sql in uso, in genere con apici davanti e dietro)</param>
        ''' <param name="DatabaseKind">Il framework Database a cui costruire la query</param>
        Public Overloads Shared Function [Number](value As [Int32], DatabaseKind As SqlSyntax) As String
            Dim result As String = String.Empty
            Try
                result = Formatter.Convert.Number(CType(value, [Decimal]), DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Converts a Byte to Number
        ''' </summary>
        ''' <param name="value">il valore (nel formato insert per l'sql in uso, in genere con apici davanti e dietro)</param>
        ''' <param name="DatabaseKind">Il framework Database a cui costruire la query</param>
        Public Overloads Shared Function [Number](value As [Byte], DatabaseKind As SqlSyntax) As String
            Dim result As String = String.Empty
            Try
                result = Formatter.Convert.Number(CType(value, [Decimal]), DatabaseKind)
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function
        Friend Shared Function Number_Local(number As String, DecimalSeparator As DecimalSeparator) As Decimal
            Dim result As Decimal
            Try
                ' Nothing reaches ToDecimal and gives 0. Blank text, spaces only included, also
                ' lands here, and ToDecimal throws on it.
                If Contains.AnyText(number) Then
                    Dim DotRepresent As String = "."
                    Dim CommaRepresent As String = ","
                    Dim splitted As String() = Nothing

                    Select Case DecimalSeparator
                        Case DecimalSeparator.Dot
                            number = number.Replace(CommaRepresent, "")
                            If number.Contains(DotRepresent) Then
                                splitted = number.Split(CType(DotRepresent, Char))
                            Else
                                result = System.Convert.ToDecimal(number)
                                Return result
                            End If
                        Case DecimalSeparator.Comma
                            number = number.Replace(DotRepresent, "")
                            If number.Contains(CommaRepresent) Then
                                splitted = number.Split(CType(CommaRepresent, Char))
                            Else
                                result = System.Convert.ToDecimal(number)
                                Return result
                            End If
                        Case Else
                            result = System.Convert.ToDecimal(number)
                            Return result
                    End Select
                    ' The whole part is added to the fraction scaled by its digit count. "3.25"
                    ' gives 3 + 25/100 = 3.25 and "3.05" gives 3 + 5/100 = 3.05, so leading zeros
                    ' in the fraction matter. Each part goes through ToDecimal.
                    result = System.Convert.ToDecimal(splitted(0)) + System.Convert.ToDecimal(splitted(1)) / CDec(Math.Pow(10, splitted(1).Length))
                Else
                    result = System.Convert.ToDecimal(number)
                End If
            Catch ex As Exception
                Throw ex
            End Try
            Return result
        End Function

        Public Overloads Shared Function [String](value As String) As String
            ' Doubling of apostrophes is on by default.
            Return [String](value, True)
        End Function
        ''' <summary>
        ''' Converte una stringa per l'SQL aggiungendo apici anteriori e posteriori e sostituendo l'apice con due apici per metterlo nel database
        ''' </summary>
        ''' <param name="value">il valore (nel formato insert per l'sql in uso, in genere con apici davanti e dietro)</param>
        Public Overloads Shared Function [String](value As String, Use_convert_StringToDoubleCommaChecked As Boolean) As String
            Try
                Dim result As String = String.Empty
                ' Nothing, DBNull or blank text gives '', so input made only of spaces loses its
                ' spaces.
                If Contains.AnyData(value) Then
                    ' Passing False skips the doubling, so the caller must already have escaped
                    ' any apostrophes.
                    If Use_convert_StringToDoubleCommaChecked Then
                        value = StringToDoubleCommaChecked(value)
                    End If
                    result = value
                Else
                    result = String.Empty
                End If
                Return "'" & result & "'"
            Catch ex As Exception
                Throw ex
            End Try
        End Function
        Public Shared Function StringToDoubleCommaChecked(value As String) As String
            Try
                ' Each ' becomes '' so the text stays inside the SQL quotes. A Nothing value
                ' throws.
                Return value.Replace("'", "''")
            Catch ex As Exception
                Throw ex
            End Try
        End Function

    End Class
End Class
End Namespace
