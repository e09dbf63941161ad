' Builds SQL literal text and parses loosely formatted values for several database syntaxes,
' chosen by the SqlSyntax value that each helper inherits from BaseClass.Formatter. Each nested
' helper gets that syntax from a constructor argument or from a connection string, then switches
' on it. Constants supplies date function names, interval tokens and sentinel empty dates. Convert
' turns numbers, booleans, dates and strings into literals, and Nothing wraps Convert so that a
' missing or DBNull value is replaced by a caller default. Contains and Is provide the emptiness
' and date checks the others call, and Converter parses numeric text with either decimal mark and
' handles bytes, masks, ADO recordsets and number lists. Each helper holds its own instances of
' the others, so a syntax passed to a constructor reaches only the helpers that constructor
' rebuilds.
Imports DALVOTEC.Business.DataBase.Objects.Enums
Imports DALVOTEC.Business.DataBase.Objects.Structures

Imports System.Data.OleDb

''' <summary>
''' Outer container for the nested helpers and the DecimalSeparator enum; get_Value is its only
''' shared method.
''' </summary>
<Serializable()> _
Public Class Formatter

    ''' <summary>
    ''' Restituisce il valore se contiene dati, altrimenti il valore di default del tipo
    ''' </summary>
    Public Shared Function get_Value(Of ItemType)(ByVal value As ItemType) As ItemType
        ' Contains.Data treats Nothing, DBNull and any value whose text is empty or only spaces as
        ' no data. A string of blanks therefore comes back as Nothing, while an Integer 0 comes
        ' back as 0 because its text is "0".
        Dim containsHelper As Contains = New Contains
        Dim result As ItemType = Nothing
        If containsHelper.Data(value) Then
            result = value
        End If

        Return result
    End Function

    ''' <summary>
    ''' Per-syntax SQL fragments and sentinel dates. Every member switches on the inherited Database
    ''' value, so an instance built without arguments answers for whatever Database the base class
    ''' holds before any assignment.
    ''' </summary>
    <Serializable()> _
   Public Class Constants
        Inherits BaseClass.Formatter

#Region "Private"
        ''' <summary>
        ''' Separator written between hour, minute and second when Convert builds an Access date
        ''' literal. It is Friend, so only this assembly reads it.
        ''' </summary>
        Friend ReadOnly Property DataBaseStatementTranslation_SeparatoreOra() As String
            Get
                Return ":"
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Leaves _Database as the base class sets it.
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' Specifica il database che si vuole usare
        ''' </summary>
        Sub New(ByVal Database As Objects.Enums.SqlSyntax)
            _Database = Database
        End Sub

        Sub New(ByVal ConnectionString As String)
            ' The syntax is derived from the connection string by Helper.Database.
            _Database = Helper.Database(ConnectionString)
        End Sub

        ''' <summary>
        ''' Returns the SQL expression for today's date in the selected syntax. Any syntax not
        ''' listed gets an empty string rather than an error, so the caller must check for "".
        ''' </summary>
        Function [Date]() As String
            Dim Value As String = String.Empty
            Select Case MyBase.Database
                Case SqlSyntax.Access_JET_OLEDB, SqlSyntax.Access_ACE_OLEDB
                    Value = "date()"
                Case SqlSyntax.SqlServer_OLEDB, SqlSyntax.SqlServer_Native, SqlSyntax.SqlServerCE_OLEDB, SqlSyntax.SqlServerCE_SqlCeConnection
                    Value = "getdate()"
                Case SqlSyntax.MySql_OLEDB
                    Value = "CURDATE()"
            End Select
            Return Value
        End Function

        ''' <summary>
        ''' Returns the day token for date functions: Access expects a quoted string ('d'), while
        ''' SQL Server and MySQL take a bare keyword. Unlisted syntaxes give "".
        ''' </summary>
        Function [Day]() As String
            Dim Value As String = String.Empty
            Select Case MyBase.Database
                Case SqlSyntax.Access_JET_OLEDB, SqlSyntax.Access_ACE_OLEDB
                    Value = "'d'"
                Case SqlSyntax.SqlServer_OLEDB, SqlSyntax.SqlServer_Native, SqlSyntax.SqlServerCE_OLEDB, SqlSyntax.SqlServerCE_SqlCeConnection
                    Value = "day"
                Case SqlSyntax.MySql_OLEDB
                    Value = "DAY"
            End Select
            Return Value
        End Function

        ''' <summary>
        ''' Same split as Day, for the second token: quoted 's' for Access, a bare keyword for SQL
        ''' Server and MySQL, "" otherwise.
        ''' </summary>
        Function [Second]() As String
            Dim Value As String = String.Empty
            Select Case MyBase.Database
                Case SqlSyntax.Access_JET_OLEDB, SqlSyntax.Access_ACE_OLEDB
                    Value = "'s'"
                Case SqlSyntax.SqlServer_OLEDB, SqlSyntax.SqlServer_Native, SqlSyntax.SqlServerCE_OLEDB, SqlSyntax.SqlServerCE_SqlCeConnection
                    Value = "second"
                Case SqlSyntax.MySql_OLEDB
                    Value = "SECOND"
            End Select
            Return Value
        End Function

        ''' <summary>
        ''' Restituisce la data minima ammittibile
        ''' </summary>
        Function NullDate(Optional ByVal useMinimumValue As Boolean = True) As Date
            ' SQL Server syntaxes give 1753-01-01 by default and 1900-01-01 when useMinimumValue
            ' is False. Access and any unlisted syntax always give 1753-01-01. MySQL gives
            ' 1000-01-01, the only case that falls through to the final Return. Is.Date_local
            ' compares against both variants to refuse these values as real dates.
            Dim Value As New Date
            Dim _defaultserviceReferenceDate = New Date(1753, 1, 1)

            Select Case MyBase.Database
                Case SqlSyntax.SqlServer_OLEDB, SqlSyntax.SqlServer_Native, SqlSyntax.SqlServerCE_OLEDB, SqlSyntax.SqlServerCE_SqlCeConnection
                    If useMinimumValue Then
                        Return _defaultserviceReferenceDate
                    Else
                        Return New Date(1900, 1, 1, 0, 0, 0, 0)
                    End If

                Case SqlSyntax.Access_JET_OLEDB, SqlSyntax.Access_ACE_OLEDB
                    Return _defaultserviceReferenceDate

                Case SqlSyntax.MySql_OLEDB
                    Value = New Date(1000, 1, 1, 0, 0, 0, 0)
                Case Else
                    Return _defaultserviceReferenceDate

            End Select
            Return Value

        End Function


        ''' <summary>
        ''' Restituisce una stringa vuota
        ''' </summary>
        Function NullString() As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' Restituisce il valore Null assegnato da VisualBasic.Net
        ''' </summary>
        Function NullValue() As DBNull
            Return DBNull.Value
        End Function

    End Class

    ''' <summary>
    ''' Emptiness checks shared by the other helpers. A value counts as data only when it is not
    ''' Nothing, not DBNull and, for the public overloads, its text has at least one non-blank
    ''' character.
    ''' </summary>
    <Serializable()> _
    Public Class Contains
        Inherits BaseClass.Formatter

        ''' <summary>
        ''' Parameterless [Is] used for its DBNull and Date checks; this class never gives it a
        ''' syntax.
        ''' </summary>
        Dim isHelper As New [Is]

        ''' <summary>
        ''' Controlla se il testo è diverso da nodi e vengono eliminati gli spazi iniziali e finali
        ''' </summary>
        Overloads Function Text(ByVal Value As String) As Boolean
            ' Delegates with trimming on, so "   " is not text while " a " is.
            Return Text(Value, True)
        End Function

        ''' <summary>
        ''' Controlla se il testo è diverso da nodi e vengono eliminati gli spazi iniziali e finali
        ''' </summary>
        Overloads Function Text(ByVal Value As Object) As Boolean
            ' Data already refuses Nothing, DBNull and blank text, so the second call repeats the
            ' check on the converted text.
            Dim result As Boolean = False
            If Data(Value) Then
                result = Text(Value, True)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Controlla se il valore è diverso da nodi e contiene del testo, eliminati gli spazi iniziali e finali
        ''' </summary>
        Overloads Function Data(ByVal Value As Object) As Boolean
            ' Always asks for the text check, so an empty string or a string of spaces is not
            ' data, while a number 0 or a False is, since their text is "0" and "False".
            Return Data(Value, True)
        End Function


        ''' <summary>
        ''' Text(String, Boolean) must call this with checkContainsText False. With True, the two
        ''' methods would call each other without end.
        ''' </summary>
        Private Overloads Function Data(ByVal value As Object, checkContainsText As Boolean) As Boolean
            Dim isData As Boolean = False
            If value Is Nothing _
           OrElse isHelper.DBNull(value) Then
                isData = False
            Else
                isData = True

                ' isData is already True before the Try, so a ToString that throws leaves the
                ' value counted as data.
                Try
                    If checkContainsText Then
                        isData = Text(value.ToString)
                    Else
                        isData = True
                    End If

                Catch ex As Exception

                End Try
            End If
            Return isData
        End Function

        ''' <summary>
        ''' restituisce true se la data passata, contiene ore-minuti-secondi maggiori di zero.
        ''' </summary>
        Friend Overloads Function Time(ByVal value As Date) As Boolean
            ' Returns False only when hour, minute, second and millisecond are all zero. Exact
            ' midnight is treated as a date with no time, while one millisecond past midnight
            ' counts as a time.
            If value.Hour = 0 Then
                If value.Minute = 0 Then
                    If value.Second = 0 Then
                        If value.Millisecond = 0 Then
                            Return False
                        End If
                    End If
                End If

            End If

            Return True
        End Function


        ''' <summary>
        ''' controlla se il testo di input è un tipo Data
        ''' </summary>
        Overloads Function [Date](ByVal Value As Object) As Boolean
            ' Delegates to Is.Date, so the sentinel empty dates and every year-1 date count as no
            ' date.
            Return isHelper.Date(Value)
        End Function

        ''' <summary>
        ''' Controlla se il testo è diverso da nodi e trattamento testo specificato.
        ''' </summary>
        Overloads Function Text(ByVal Value As String, ByVal TrimSpaces As Boolean) As Boolean
            ' Data(Value, False) already fails for Nothing and DBNull, so the later checks add
            ' only the empty-string test. Trimming then decides for strings made only of spaces.
            Dim ret As Boolean = Data(Value, False) AndAlso Not isHelper.DBNull(Value) AndAlso Not Value Is Nothing _
                                        AndAlso Not Value = String.Empty

            If ret Then
                If TrimSpaces Then
                    If Value.Trim.Length > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return True
                End If
            End If

            Return False

        End Function

    End Class

    ''' <summary>
    ''' Turns .NET values into SQL literal text for the selected syntax. Numbers, booleans and dates
    ''' are written per syntax, and strings are quoted with apostrophes doubled. Number routes
    ''' fractional results through String, so those come back quoted.
    ''' </summary>
    <Serializable()> _
    Public Class Convert
        Inherits BaseClass.Formatter

        ''' <summary>
        ''' Supplies the Access time separator; the SqlSyntax constructor replaces it with an
        ''' instance built for the same syntax.
        ''' </summary>
        Dim constantsHelper As New Constants()
        ''' <summary>
        ''' Used for the time check in Access dates and for the data and text checks in String and
        ''' Number_Local.
        ''' </summary>
        Dim containsHelper As New Contains()

        Sub New()

        End Sub

        Sub New(ByVal Database As SqlSyntax)
            _Database = Database
            Me.constantsHelper = New Constants(Database)
        End Sub

        Sub New(ByVal ConnectionString As String)
            _Database = Helper.Database(ConnectionString)
        End Sub


        ''' <summary>
        ''' Access gets the words True and False, and SQL Server and MySQL get 1 and 0. An unlisted
        ''' syntax yields an empty string for either value.
        ''' </summary>
        Function [Boolean](ByVal Value As Boolean) As String
            Dim Result As String = String.Empty
            Select Case Value
                Case True
                    Select Case MyBase.Database
                        Case SqlSyntax.Access_JET_OLEDB, SqlSyntax.Access_ACE_OLEDB
                            Result = "True"
                        Case SqlSyntax.SqlServer_OLEDB, SqlSyntax.SqlServer_Native, SqlSyntax.SqlServerCE_OLEDB, SqlSyntax.SqlServerCE_SqlCeConnection
                            Result = "1"
                        Case SqlSyntax.MySql_OLEDB
                            Result = "1"
                    End Select

                Case False
                    Select Case MyBase.Database
                        Case SqlSyntax.Access_JET_OLEDB, SqlSyntax.Access_ACE_OLEDB
                            Result = "False"
                        Case SqlSyntax.SqlServer_OLEDB, SqlSyntax.SqlServer_Native, SqlSyntax.SqlServerCE_OLEDB, SqlSyntax.SqlServerCE_SqlCeConnection
                            Result = "0"
                        Case SqlSyntax.MySql_OLEDB
                            Result = "0"
                    End Select

            End Select
            Return Result
        End Function

        ''' <summary>
        ''' Restituisce la data corretta per essere filtrata su una query
        ''' per l'anno 2000 
        ''' access imposta un numero limite oltre il quale si mette a scrivere i numeri da capo
        ''' </summary>
        Function [Date](ByVal Value As Date) As String
            ' Access literals come from DateFormatAccess between # signs. MySQL gets a quoted
            ' year-month-day date-time with seconds. SQL Server and any other syntax get the
            ' unseparated yyyyMMdd form with milliseconds, also quoted.
            Dim _valueInText As String = String.Empty
            Select Case MyBase.Database
                Case SqlSyntax.Access_JET_OLEDB, SqlSyntax.Access_ACE_OLEDB
                    _valueInText = DateFormatAccess(Value)
                Case SqlSyntax.MySql_OLEDB

                    ' Quoting ':' in the pattern writes a literal colon instead of the current
                    ' culture's time separator, so the literal does not change with regional
                    ' settings.
                    _valueInText = "'" & Format(Value, "yyyy-MM-dd HH':'mm':'ss") & "'"
                Case SqlSyntax.SqlServer_OLEDB, SqlSyntax.SqlServer_Native, SqlSyntax.SqlServerCE_OLEDB, SqlSyntax.SqlServerCE_SqlCeConnection
                    _valueInText = "'" & Format(Value, "yyyyMMdd HH':'mm':'ss.fff") & "'"
                Case Else

                    _valueInText = "'" & Format(Value, "yyyyMMdd HH':'mm':'ss.fff") & "'"
            End Select

            Return _valueInText
        End Function

        ''' <summary>
        ''' Builds #month/day/year# with no zero padding, then adds hour, minute and second joined
        ''' by the Constants separator when the value has a time. Month 3, day 5 at 14:07:09 gives
        ''' #3/5/yyyy 14:7:9# with the four-digit year in place of yyyy.
        ''' </summary>
        Private Function DateFormatAccess(ByVal value As Date) As String
            Dim _separatoreOra As String

            Dim newString As String = "#"

            ' The style is fixed to month first, the order Access reads inside # date literals.
            Dim currentDateStyle As Objects.Enums.DateFormat = Objects.Enums.DateFormat.mmddyyyyHHMMSS
            Select Case currentDateStyle
                Case Objects.Enums.DateFormat.ddmmyyyyHHMMSS
                    newString &= Microsoft.VisualBasic.Day(value) & "/" & Microsoft.VisualBasic.Month(value) & "/" & Microsoft.VisualBasic.Year(value)
                Case Objects.Enums.DateFormat.mmddyyyyHHMMSS
                    newString &= Microsoft.VisualBasic.Month(value) & "/" & Microsoft.VisualBasic.Day(value) & "/" & Microsoft.VisualBasic.Year(value)
            End Select

            ' A value whose only non-zero part is its milliseconds still passes this test and gets
            ' 0:0:0 appended, because milliseconds are never written.
            If containsHelper.Time(value) Then
                _separatoreOra = constantsHelper.DataBaseStatementTranslation_SeparatoreOra
                newString &= " " & value.Hour & _separatoreOra & value.Minute & _separatoreOra & value.Second
            End If

            newString &= "#"

            Return newString
        End Function

        ''' <summary>
        ''' converte una data in formato stringa in formato date in base al formato date della lingua corrente
        ''' </summary>
        Function DateFromStringToDate(ByVal [Value] As String, _
                                      ByVal ActualDateFormatWithSlash As Microsoft.VisualBasic.DateFormat) As Date


            ' Value carries the date with "/" between the parts; whatever follows the four-digit
            ' year is taken as the time.
            Dim arrDateParts() As String = [Value].Split("/")
            Dim dataIntermedia As String
            Dim giorno As Integer = 0
            Dim mese As Integer = 0
            Dim anno As Integer = 0

            ' GeneralDate reads the first part as the day, and mmddyyyyHHMMSS (10) cast to this
            ' type reads it as the month. Any other format leaves day and month at 0.
            Select Case ActualDateFormatWithSlash
                Case Microsoft.VisualBasic.DateFormat.GeneralDate
                    ' GetValue returns Object, converted to Integer when assigned, so the first
                    ' two parts must be numeric text.
                    giorno = arrDateParts.GetValue(0)
                    mese = arrDateParts.GetValue(1)
                Case CType(Objects.Enums.DateFormat.mmddyyyyHHMMSS, Microsoft.VisualBasic.DateFormat)
                    giorno = arrDateParts.GetValue(1)
                    mese = arrDateParts.GetValue(0)
            End Select

            ' The year is the first four characters of the third part, so the input must carry a
            ' four-digit year; shorter text makes Substring throw.
            anno = CType(arrDateParts.GetValue(2).ToString.Substring(0, 4).Trim, Integer)
            ' The parts are always rebuilt as day/month/year and parsed day first, with the
            ' current culture's other settings.
            dataIntermedia = giorno.ToString & "/" & mese.ToString & "/" & anno.ToString


            ' The text after the year is appended with its leading space, so a time part
            ' survives the rebuild.
            If arrDateParts.GetValue(2).ToString.Substring(4).Trim.Length > 0 Then
                dataIntermedia &= arrDateParts.GetValue(2).ToString.Substring(4)
            End If

            ' A clone is changed so the shared current culture is left untouched. Only the short
            ' date pattern and the separator are forced on the copy.
            Dim dayFirst As System.Globalization.CultureInfo = CType(System.Globalization.CultureInfo.CurrentCulture.Clone(), System.Globalization.CultureInfo)
            dayFirst.DateTimeFormat.ShortDatePattern = "d/M/yyyy"
            dayFirst.DateTimeFormat.DateSeparator = "/"
            Return Date.Parse(dataIntermedia, dayFirst)
        End Function


        ''' <summary>
        ''' Every nullable Number overload returns an empty string for a missing value and otherwise
        ''' defers to its non-nullable twin. All of those twins end in Number(Decimal).
        ''' </summary>
        Overloads Function Number(ByVal Value As Decimal?) As String
            If Value.HasValue Then
                Return Number(Value.Value)
            End If
            Return String.Empty
        End Function

        Overloads Function Number(ByVal Value As Decimal) As String
            Dim valueString As String = String.Empty

            ' Zero short-circuits to "0" before any separator handling, so it is never quoted.
            If Value = 0 Then
                valueString = "0"
                Return valueString
            End If

            Select Case MyBase.Database

                Case SqlSyntax.Access_JET_OLEDB, SqlSyntax.Access_ACE_OLEDB
                    ' Access output has any dot turned into a comma, and SQL Server and MySQL
                    ' output has any comma turned into a dot. ToString follows the current
                    ' culture, so 1234.5 may first print either way, but it ends as 1234,5 for
                    ' Access and 1234.5 for the others.
                    valueString = Value.ToString.Replace(".", ",")

                Case SqlSyntax.SqlServer_OLEDB, SqlSyntax.SqlServerCE_OLEDB, SqlSyntax.SqlServerCE_SqlCeConnection, SqlSyntax.SqlServer_Native
                    valueString = Value.ToString.Replace(",", ".")

                Case SqlSyntax.MySql_OLEDB
                    valueString = Value.ToString.Replace(",", ".")

                ' nd keeps the culture's own text; a syntax not listed at all leaves valueString
                ' empty.
                Case SqlSyntax.nd
                    valueString = Value.ToString

            End Select

            ' A value with a fractional part is passed to String, which wraps it in apostrophes.
            ' 1.5 under SQL Server becomes '1.5', while 15 stays a bare 15.
            If Math.Truncate(Value) <> Value Then
                valueString = [String](valueString)
            End If

            Return valueString

        End Function

        Overloads Function Number(ByVal Value As Double?) As String
            If Value.HasValue Then
                Return Number(Value.Value)
            End If

            Return String.Empty
        End Function

        Overloads Function Number(ByVal Value As Double) As String
            ' New Decimal(Double) keeps about 15 significant digits and throws OverflowException
            ' for NaN, infinities and values beyond Decimal's range.
            Return Number(New Decimal(Value))
        End Function

        Overloads Function Number(ByVal Value As Long?) As String
            If Value.HasValue Then
                Return Number(Value.Value)
            End If

            Return String.Empty
        End Function

        Overloads Function Number(ByVal Value As Long) As String
            Return Number(New Decimal(Value))
        End Function


        Overloads Function Number(ByVal Value As Integer?) As String
            If Value.HasValue Then
                Return Number(Value.Value)
            End If

            Return String.Empty

        End Function

        Overloads Function Number(ByVal Value As Integer) As String
            Return Number(New Decimal(Value))
        End Function

        Overloads Function Number(ByVal Value As Byte?) As String
            If Value.HasValue Then
                Return Number(Value.Value)
            End If
            Return String.Empty
        End Function

        Overloads Function Number(ByVal Value As Byte) As String
            Return Number(New Decimal(Value))
        End Function


        ''' <summary>
        ''' Parses a number whose decimal mark is known. The other mark is removed as grouping, the
        ''' text is split at the decimal mark, and the result is the integer part plus the fraction
        ''' digits over 10 raised to their count. "1.234,56" with Comma gives 1234 + 56/100 =
        ''' 1234.56.
        ''' </summary>
        Friend Function Number_Local(ByVal number As String,
                                     ByVal DecimalSeparator As DecimalSeparator) As Decimal
            Dim result As New Decimal
            If containsHelper.Text(number) Then
                Dim dot, comma As String
                Dim somme() As String = Nothing
                dot = "."
                comma = ","

                Select Case DecimalSeparator
                    Case Formatter.DecimalSeparator.Dot
                        number = number.Replace(comma, "")
                        If number.Contains(dot) = False Then
                            result = System.Convert.ToDecimal(number)
                        Else
                            somme = number.Split(dot)
                        End If

                    Case Formatter.DecimalSeparator.Comma
                        number = number.Replace(dot, "")
                        If number.Contains(comma) = False Then
                            result = System.Convert.ToDecimal(number)
                        Else
                            somme = number.Split(comma)
                        End If

                    Case Else
                        result = System.Convert.ToDecimal(number)
                End Select

                ' An empty integer part gives 0 whatever follows. Converter.Number prefixes a 0 to
                ' a leading mark first, so ".5" arrives here as "0.5".
                If somme(0).Length > 0 Then
                    If somme(0).Length > 0 AndAlso somme(1).Length > 0 Then
                        ' Only the first two pieces are read, so "1.2.3" in Dot mode gives 1.2.
                        ' The fraction is computed in Double before it becomes Decimal, and a
                        ' piece beyond Int64's range makes Parse throw.
                        result = (Int64.Parse(somme(0)) + (Int64.Parse(somme(1)) / 10 ^ somme(1).Length))
                    Else
                        ' A trailing mark, as in "12.", leaves an empty fraction and yields the
                        ' integer part alone.
                        result = Int64.Parse(somme(0))
                    End If
                Else
                    result = 0
                End If
            Else

                ' Text without a non-blank character goes to Convert.ToDecimal, which returns 0
                ' for Nothing and throws FormatException for an empty or blank string.
                result = System.Convert.ToDecimal(number)
            End If


            Return result
        End Function


        ''' <summary>
        ''' Defaults to doubling apostrophes, the form the other methods here use.
        ''' </summary>
        Overloads Function [String](ByVal Value As String) As String
            Return [String](Value, True)
        End Function

        Overloads Function [String](ByVal Value As String, _
                                     ByVal Use_convert_StringToDoubleCommaChecked As Boolean) As String
            Dim result As String = String.Empty
            ' Nothing, DBNull and blank text all produce '', an empty quoted string, never the
            ' NULL keyword.
            If containsHelper.Data(Value) Then
                If Use_convert_StringToDoubleCommaChecked Then
                    Value = StringToDoubleCommaChecked(Value)
                End If
                result = Value
                ' MySQL and MariaDB also read a backslash as an escape: doubled, it is stored as typed.
                If MyBase.Database = SqlSyntax.MySql Then result = result.Replace("\", "\\")
            Else
                result = String.Empty
            End If

            Return "'" & result & "'"

        End Function

        Function StringToDoubleCommaChecked(ByVal Value As String) As String
            ' Doubling each apostrophe keeps it inside a single-quoted SQL literal: it's becomes
            ' it''s.
            Return Value.Replace("'", "''")
        End Function


    End Class

    ''' <summary>
    ''' Parses and reshapes values. It turns numeric text with either decimal mark into Decimal,
    ''' converts bytes to and from text, masks strings, loads ADO recordsets into DataSets and joins
    ''' number lists into delimited text.
    ''' </summary>
    <Serializable()> _
    Public Class Converter
        Inherits BaseClass.Formatter

        Dim containsHelper As New Contains()
        ''' <summary>
        ''' Supplies Number_Local; the SqlSyntax and connection-string constructors rebuild it with
        ''' the same syntax.
        ''' </summary>
        Dim convertHelper As New Convert()


        Sub New()

        End Sub

        Sub New(ByVal Database As SqlSyntax)
            _Database = Database
            Me.convertHelper = New Convert(Database)
        End Sub

        Sub New(ByVal ConnectionString As String)
            _Database = Helper.Database(ConnectionString)
            Me.convertHelper = New Convert(Database)
        End Sub

        Function IPAdddress(ByVal IP As System.Net.IPAddress) As String
            Dim Result As String = String.Empty

            If IP.Address = 16777343L Then
                Result = "127.0.0.1"
            Else
                Dim IPAddressString As String = System.Convert.ToString(IP)
                Dim IPAddressArray() As String = IPAddressString.Split(".")
                System.Array.Reverse(IPAddressArray)
                Result = String.Join(".", IPAddressArray)
            End If

            Return Result
        End Function

        ''' <summary>
        ''' Trasforma un numero stringa nel valore numerico decimal che esso rappresenta
        ''' </summary>
        ''' <param name="numberValue">numero stringa da convertire</param>
        ''' <returns>decimal</returns>
        Overloads Function Number(ByVal numberValue As String) As Decimal

            ' Reads text that may use either comma or dot as the decimal mark. The sign is
            ' stripped and reapplied at the end, a leading mark gets a 0, and when both marks
            ' appear the one further right is taken as decimal. "-1.234,5" becomes "1.234,5", is
            ' read in Comma mode as 1234.5, and is returned as -1234.5.
            Dim result As New Decimal()
            Dim moltiplicazione As Integer

            ' Toglie gli spazi in eccesso
            numberValue = numberValue.Trim

            ' Trim above throws for Nothing, so callers must pass a string; blank text returns 0.
            If Not containsHelper.Text(numberValue) Then
                Return 0
            End If

            moltiplicazione = 1

            If Left(numberValue, 1) = "-" Then
                numberValue = Microsoft.VisualBasic.Right(numberValue, Len(numberValue) - 1)
                moltiplicazione = -1
            Else
                moltiplicazione = 1
            End If

            ' Aggiunge 0 se il numero inizia con . o ,
            If numberValue.Substring(0, 1) = "." Or numberValue.Substring(0, 1) = "," Then
                numberValue = "0" + numberValue
            End If

            If Left(numberValue, 1) = "." Or Left(numberValue, 1) = "," Then
                numberValue = "0" + numberValue
            End If

            If numberValue.Contains(".") AndAlso numberValue.Contains(",") Then
                ' Comparing the two indexes gives a Boolean, stored as -1 for True and 0 for
                ' False, so point <> 0 means the dot comes after the comma and is the decimal
                ' mark. In "1,234.5" the dot sits at 5 and the comma at 1, so Dot mode gives
                ' 1234.5.
                Dim point As Integer = numberValue.IndexOf(".") > numberValue.IndexOf(",")
                If point <> 0 Then
                    result = convertHelper.Number_Local(numberValue, Formatter.DecimalSeparator.Dot)
                Else
                    result = convertHelper.Number_Local(numberValue, Formatter.DecimalSeparator.Comma)
                End If
            ElseIf numberValue.Contains(".") Then
                ' A single kind of mark is always read as decimal, so both "1.234" and "1,234"
                ' give 1.234, never 1234.
                result = convertHelper.Number_Local(numberValue, Formatter.DecimalSeparator.Dot)
            ElseIf numberValue.Contains(",") Then
                result = convertHelper.Number_Local(numberValue, Formatter.DecimalSeparator.Comma)
            Else
                ' With no mark, the digits go straight to Convert.ToDecimal under the current
                ' culture.
                result = System.Convert.ToDecimal(numberValue)
            End If

            Return result * moltiplicazione

        End Function


        Overloads Function Number(ByVal numberValue As Object) As Decimal

            ' GetType on Nothing throws, so numberValue must not be Nothing.
            Dim tipo As SysType = SysType.GetType(numberValue.GetType.ToString)
            Dim result As New Decimal()

            If tipo Is SysType.String Then
                result = Number(numberValue.ToString)
            ElseIf tipo Is SysType.Byte OrElse _
                    tipo Is SysType.Decimal OrElse _
                    tipo Is SysType.Double OrElse _
                    tipo Is SysType.Single OrElse _
                    tipo Is SysType.Int16 OrElse _
                    tipo Is SysType.Int32 OrElse _
                    tipo Is SysType.Int64 Then


                ' Numeric types go through CDec. A type matching none of the listed ones leaves
                ' the result 0.
                result = CDec(numberValue)
            End If

            Return result
        End Function

        ''' <summary>
        ''' Maps each byte to the char with the same code, from 0 to 255, so bytes 72 and 105 give
        ''' "Hi". Nothing or an empty array throws.
        ''' </summary>
        Function BytesToString(ByVal bytes() As Byte) As String

            If (bytes IsNot Nothing) AndAlso (bytes.Length > 0) Then

                Return System.Convert.ToString(New String _
                                        (Array.ConvertAll(Of Byte, Char) _
                                         (bytes, New System.Converter(Of Byte, Char) _
                                          (AddressOf System.Convert.ToChar))))

            Else

                Throw New Exception("'value' can't be an emtpy array of bytes")

            End If

        End Function

        ''' <summary>
        ''' Maps each char back to its code, and Convert.ToByte(Char) throws OverflowException for a
        ''' char above 255. Nothing, an empty string and blank text are refused before any
        ''' conversion.
        ''' </summary>
        Function StringToBytes(ByVal value As String) As Byte()

            If Not containsHelper.Text(value) Then
                Throw New Exception("'value' can't be nothing")
            End If

            Return Array.ConvertAll(Of Char, Byte) _
                                     (value.ToCharArray(),
                                      New System.Converter(Of Char, Byte) _
                                      (AddressOf System.Convert.ToByte))
        End Function

        Function MaskText(ByVal value As String) As String
            ' Uses an asterisk, so "abc" becomes "***".
            Return MaskText(value, "*")
        End Function

        Function MaskText(ByVal value As String, ByVal MaskChar As String) As String
            ' A blank string of the same length is built and each space replaced, so a
            ' multi-character MaskChar repeats per position: "ab" with "#-" gives "#-#-".
            Return Replace(Space(Len(value)), " ", MaskChar)
        End Function

        Function ConvertToAdoNet(ByVal Recordset As Object) As DataSet
            ' Names the filled table WrapperTable.
            Return ConvertToAdoNet(Recordset, "WrapperTable")
        End Function

        Function ConvertToAdoNet(ByVal Recordset As Object,
                                 ByVal TableName As String) As DataSet

            ' Recordset is late bound and must expose Requery, as an ADO Recordset does. It is
            ' requeried before OleDbDataAdapter.Fill reads its rows into a table named TableName
            ' in a new DataSet.
            Recordset.Requery()
            Dim adap As New OleDbDataAdapter
            Dim l_ds As New DataSet

            adap.Fill(l_ds, Recordset, TableName)
            ' Only the local parameter is cleared; the caller's reference is untouched because it
            ' was passed ByVal.
            Recordset = Nothing

            Return l_ds

        End Function

        ''' <summary>
        ''' This and the next two helpers exist as method targets for Array.ConvertAll in
        ''' JoinNumbers.
        ''' </summary>
        Private Function ConvertIntegerToString(ByVal number As Integer) As String
            Return number.ToString()
        End Function

        Private Function ConvertSingleToString(ByVal number As Single) As String
            Return number.ToString()
        End Function


        Private Function ConvertLongToString(ByVal number As Long) As String
            Return number.ToString
        End Function


        ''' <summary>
        ''' Each value becomes text with ToString and the texts are joined. An empty list gives "",
        ''' and 1, 2 and 3 give "1,2,3". A list of Nothing makes ToArray throw.
        ''' </summary>
        Function JoinNumbers(ByVal values As List(Of Integer),
                             Optional ByVal separator As String = ","
                             ) As String
            Dim list As String() = Array.ConvertAll(Of Integer, String)(values.ToArray, _
                                                                           AddressOf ConvertIntegerToString)
            Return String.Join(separator, list)
        End Function

        ''' <summary>
        ''' Single text follows the current culture, so 1.5 prints as 1,5 where the culture's
        ''' decimal mark is a comma, the same character as the default separator.
        ''' </summary>
        Function JoinNumbers(ByVal values As List(Of Single),
                          Optional ByVal separator As String = ","
                          ) As String
            Dim list As String() = Array.ConvertAll(Of Single, String)(values.ToArray, _
                                                                           AddressOf ConvertSingleToString)
            Return String.Join(separator, list)
        End Function

        ''' <summary>
        ''' Same as the Integer version for 64-bit values, which print without any decimal mark.
        ''' </summary>
        Function JoinNumbers(ByVal values As List(Of Long),
                         Optional ByVal separator As String = ","
                         ) As String
            Dim list As String() = Array.ConvertAll(Of Long, String)(values.ToArray, _
                                                                           AddressOf ConvertLongToString)
            Return String.Join(separator, list)

        End Function


    End Class

    ''' <summary>
    ''' Validity checks: DBNull detection, and a date test that refuses the sentinel dates Constants
    ''' supplies.
    ''' </summary>
    <Serializable()> _
    Public Class [Is]
        Inherits BaseClass.Formatter

        ''' <summary>
        ''' Parameterless, so NullDate here answers for whatever Database this Constants instance
        ''' holds.
        ''' </summary>
        Dim constantsHelper As New Constants

        ''' <summary>
        ''' Controlla se il testo è DBNull
        ''' </summary>
        Function DBNull(ByVal value As Object) As Boolean
            ' The reference test catches DBNull.Value directly; IsDBNull covers the remaining
            ' cases and gives False for Nothing.
            Dim result As Boolean = False
            If value Is System.DBNull.Value Then
                result = True
            Else
                result = IsDBNull(value)
            End If

            Return result
        End Function

        Overloads Function [Date](ByVal value As Object) As Boolean
            Return Date_local(value)
        End Function

        ''' <summary>
        ''' A Date? without a value boxes to Nothing, which IsDate refuses.
        ''' </summary>
        Overloads Function [Date](ByVal value As Date?) As Boolean
            Return Date_local(value)
        End Function

        Overloads Function [Date](ByVal value As String) As Boolean
            Return Date_local(value)
        End Function


        ''' <summary>
        ''' controlla se la data che viene passata è una data corretta. diverso dai nulla date
        ''' </summary>
        Private Overloads Function Date_local(ByVal value As Object) As Boolean

            ' IsDate accepts Date values and strings that parse as dates under the current
            ' culture.
            If IsDate(value) = True Then

                Dim dateValue As Date = CType(value, Date)

                ' With a syntax set, both NullDate variants of the held Constants are refused, and
                ' the match includes the time of day.
                If MyBase.Database <> SqlSyntax.nd Then
                    If dateValue = constantsHelper.NullDate OrElse dateValue = constantsHelper.NullDate(False) Then
                        Return False
                    End If
                End If

                ' 1753-01-01 (SQL Server) and 1000-01-01 (MySQL) are rejected at any time of day,
                ' whatever the syntax.
                If dateValue.Year = 1753 AndAlso dateValue.Month = 1 AndAlso dateValue.Day = 1 Then
                    Return False
                End If
                If dateValue.Year = 1000 AndAlso dateValue.Month = 1 AndAlso dateValue.Day = 1 Then
                    Return False
                End If

                ' 1899-12-30 is refused only at exact midnight; the same day with any time passes.
                If dateValue.Year = 1899 AndAlso dateValue.Month = 12 AndAlso dateValue.Day = 30 _
               AndAlso dateValue.Hour = 0 AndAlso dateValue.Minute = 0 AndAlso dateValue.Second = 0 Then
                    Return False
                End If

                ' A Date's month and day are never below 1, so this accepts every date after year
                ' 1 that reached here. Dates in year 1 fall to the checks below and end as False
                ' either way.
                If dateValue.Year > 1 AndAlso dateValue.Month > 0 AndAlso dateValue.Day > 0 Then
                    Return True
                End If

                If dateValue.Year = 1 AndAlso dateValue.Month = 1 AndAlso dateValue.Day = 1 Then
                    Return False
                End If

                If DateAndTime.DateDiff(DateInterval.Day, constantsHelper.NullDate(False), dateValue) < 0 Then
                    Return False
                End If

            Else
                Return False
            End If

            Return False
        End Function

    End Class

    ''' <summary>
    ''' Formats values that may be missing as SQL literals. Each pair of overloads takes either a
    ''' typed Nullable with a typed default or an Object with an Object default. The value is
    ''' written through Convert when present, and the default when it is absent.
    ''' </summary>
    <Serializable()> _
    Public Class [Nothing]
        Inherits BaseClass.Formatter

        Dim constantsHelper As New Constants
        Dim convertHelper As New Convert
        Dim containsHelper As New Contains
        Dim isHelper As New [Is]
        ''' <summary>
        ''' Set to True and assigned nowhere in this class, so every method takes its Convert
        ''' branch. The other branches would return the raw value converted to String.
        ''' </summary>
        Dim databaseFormatted As Boolean = True

        ''' <summary>
        ''' Constructor con Database assente, proprietà Database assente
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' Selector for Object. Members number from 0 in order, from Decimal = 0 to nd = 9.
        ''' </summary>
        Enum Type As Int32
            [Decimal]
            [Integer]
            [Single]
            [Long]
            [Double]
            [String]
            [Boolean]
            [DateTime]
            [DBNull]
            nd
        End Enum


        ''' <summary>
        ''' Constructor con Database formattazione corretta di tutti i formatsa gestiti
        ''' </summary>
        ''' <param name="Database">Specifica il database usato </param>
        Sub New(ByVal Database As SqlSyntax)
            _Database = Database
            ' Both helpers are rebuilt with this syntax, while isHelper and containsHelper keep
            ' their parameterless instances.
            Me.constantsHelper = New Constants(Database)
            Me.convertHelper = New Convert(Database)
        End Sub

        ''' <summary>
        ''' Constructor con Database formattazione corretta di tutti i formatsa gestiti
        ''' </summary>
        ''' <param name="ConnectionString">Stringa di connessione contenente il nome del database</param>
        Sub New(ByVal ConnectionString As String)
            _Database = Helper.Database(ConnectionString)
            Me.constantsHelper = New Constants(Database)
            Me.convertHelper = New Convert(Database)
        End Sub

        ''' <summary>
        ''' Resituisce un integerString formattato, in caso di Nothing ritorna un valore di default
        ''' </summary>
        ''' <param name="Value">Valore Integer Nullable</param>
        ''' <param name="Default"> Valore di ritrono in caso di Nothing</param>
        ''' <returns>Valore Integer Formattato</returns>
        Overloads Function [Integer](ByVal Value As Integer?, ByVal [Default] As Integer) As String
            ' A missing value writes the default through Convert.Number, so a default of 0 gives
            ' "0" and a default of 7 gives "7".
            Dim values As Object = [Default]

            If Value.HasValue AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Number(CInt(Value))
                Else
                    values = Value
                End If
            Else
                If databaseFormatted Then
                    values = convertHelper.Number([Default])
                Else
                    values = [Default]
                End If
            End If

            Return values
        End Function

        ''' <summary>
        ''' Resituisce un integerString formattato, in caso di Nothing ritorna un valore di default
        ''' </summary>
        ''' <param name="Value">Valore Integer</param>
        ''' <param name="Default">Valore di ritorno in caso di Nothing</param>
        ''' <returns>Valore Integer Formattato</returns>
        Overloads Function [Integer](ByVal Value As Object, ByVal [Default] As Object) As String
            ' The default is compared to "null" without regard to case and, when it matches,
            ' returned as given, so a caller passing "NULL" gets the SQL keyword unquoted. Any
            ' other default is converted and formatted, so (Nothing, 5) gives "5". The default
            ' must not be Nothing when Value is missing, because its ToString is read.
            Dim values As Object = [Default]
            If Not Value Is Nothing AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    ' Convert.ToInt32 rounds a fractional value half to even, so 2.5 gives "2" and
                    ' 3.5 gives "4". String input is parsed with the current culture.
                    values = convertHelper.Number(System.Convert.ToInt32(Value))
                Else
                    values = Value
                End If

            Else

                If [Default].ToString.ToLower <> "null" Then
                    If databaseFormatted Then
                        values = convertHelper.Number(System.Convert.ToInt32([Default]))
                    Else
                        values = [Default]
                    End If
                Else
                    values = [Default]
                End If

            End If

            Return values
        End Function

        ''' <summary>
        ''' Resituisce un singleString formattato, in caso di Nothing ritorna un valore di default
        ''' </summary>
        ''' <param name="Value">Valore single</param>
        ''' <param name="Default">Valore di ritorno in caso di Nothing</param>
        ''' <returns>Valore single Formattato</returns>
        Overloads Function [Single](ByVal Value As Single?, ByVal [Default] As Single) As String

            ' Convert has no Single overload of Number, so the value widens to Double first: 0.1F
            ' reaches Decimal as 0.100000001490116 and is written quoted, since it has a fraction.
            Dim values As Object = [Default]
            If Value.HasValue AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Number(CSng(Value))
                Else
                    values = Value
                End If

            Else
                If databaseFormatted Then
                    values = convertHelper.Number([Default])
                Else
                    values = [Default]
                End If
            End If

            Return values
        End Function

        ''' <summary>
        ''' Resituisce un singleString formattato, in caso di Nothing ritorna un valore di default
        ''' </summary>
        ''' <param name="Value">Valore single </param>
        ''' <param name="Default">Valore di ritorno in caso di Nothing</param>
        ''' <returns>Valore single Formattato</returns>
        Overloads Function [Single](ByVal Value As Object, ByVal [Default] As Object) As String
            Dim values As Object = [Default]
            If Not Value Is Nothing AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Number(System.Convert.ToSingle(Value))
                Else
                    values = Value
                End If

            Else
                If [Default].ToString.ToLower <> "null" Then
                    If databaseFormatted Then
                        values = convertHelper.Number(System.Convert.ToSingle([Default]))
                    Else
                        values = [Default]
                    End If
                Else
                    values = [Default]
                End If

            End If
            Return values

        End Function

        ''' <summary>
        ''' Resituisce un longString formattato, in caso di Nothing ritorna un valore di default
        ''' </summary>
        ''' <param name="Value">Valore Long Nullable</param>
        ''' <param name="Default"> Valore di ritrono in caso di Nothing</param>
        ''' <returns>Valore Long Formattato</returns>
        Overloads Function [Long](ByVal Value As Long?, ByVal [Default] As Long) As String
            ' Same pattern as Integer, for 64-bit values; whole numbers always come back unquoted.
            Dim values As Object = [Default]

            If Value.HasValue AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Number(CLng(Value))
                Else
                    values = Value
                End If

            Else
                If databaseFormatted Then
                    values = convertHelper.Number([Default])
                Else
                    values = [Default]
                End If
            End If

            Return values
        End Function

        ''' <summary>
        ''' Resituisce un longString formattato, in caso di Nothing ritorna un valore di default
        ''' </summary>
        ''' <param name="Value">Valore Long </param>
        ''' <param name="Default">Valore di ritorno in caso di Nothing</param>
        ''' <returns>Valore Long Formattato</returns>
        Overloads Function [Long](ByVal Value As Object, ByVal [Default] As Object) As String
            Dim values As Object = [Default]

            If Not Value Is Nothing AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Number(System.Convert.ToInt64(Value))
                Else
                    values = Value
                End If

            Else
                If [Default].ToString.ToLower <> "null" Then
                    If databaseFormatted Then
                        values = convertHelper.Number(System.Convert.ToInt64([Default]))
                    Else
                        values = [Default]
                    End If
                Else
                    values = [Default]
                End If

            End If
            Return values
        End Function

        ''' <summary>
        ''' Resituisce un doubleString formattato, in caso di Nothing ritorna un valore di default
        ''' </summary>
        ''' <param name="Value">Valore Double Nullable</param>
        ''' <param name="Default">Valore di ritrono in caso di Nothing</param>
        ''' <returns>Valore Double Formattato</returns>
        Overloads Function [Double](ByVal Value As Double?, ByVal [Default] As Double) As String
            ' Fractional values come back quoted from Number and whole ones bare: 2.5 gives '2.5'
            ' under SQL Server and 2 gives 2.
            Dim values As Object = [Default]

            If Value.HasValue AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Number(CDbl(Value))
                Else
                    values = Value
                End If

            Else
                If databaseFormatted Then
                    values = convertHelper.Number([Default])
                Else
                    values = [Default]
                End If
            End If

            Return values

        End Function


        ''' <summary>
        ''' Resituisce un doubleString formattato, in caso di Nothing ritorna un valore di default
        ''' </summary>
        ''' <param name="Value">Valore Double </param>
        ''' <param name="Default">Valore di ritrono in caso di Nothing</param>
        ''' <returns>Valore Double Formattato</returns>
        Overloads Function [Double](ByVal Value As Object, ByVal [Default] As Object) As String
            Dim values As Object = [Default]

            If Not Value Is Nothing AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Number(System.Convert.ToDouble(Value))
                Else
                    values = Value
                End If

            Else
                If [Default].ToString.ToLower <> "null" Then
                    If databaseFormatted Then
                        values = convertHelper.Number(System.Convert.ToDouble([Default]))
                    Else
                        values = [Default]
                    End If
                Else
                    values = [Default]
                End If
            End If

            Return values

        End Function

        ''' <summary>
        ''' Metodo che restituisce un decimalString formattato, se c'è Nothing stampa il Default
        ''' </summary>
        ''' <param name="Value">Valore Decimal Nullable</param>
        ''' <param name="Default">Valore di default se c'è Nothing</param>
        ''' <returns>Valore string Formattato</returns>
        Overloads Function [Decimal](ByVal Value As Decimal?, ByVal [Default] As Decimal) As String
            ' A missing value formats the default, so a default of 0 always gives the bare "0"
            ' from the zero short-circuit in Number.
            Dim values As Object = [Default]

            If Value.HasValue AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Number(CDec(Value))
                Else
                    values = Value
                End If

            Else
                If databaseFormatted Then
                    values = convertHelper.Number([Default])
                Else
                    values = [Default]
                End If
            End If

            Return values
        End Function

        ''' <summary>
        ''' Metodo che restituisce un decimalString formattato, se c'è Nothing stampa il Default
        ''' </summary>
        ''' <param name="Value">Valore Object o string </param>
        ''' <param name="Default">Valore di default se c'è Nothing</param>
        ''' <returns>Valore string Formattato</returns>
        Overloads Function [Decimal](ByVal Value As Object, ByVal [Default] As Object) As String
            Dim values As Object = [Default]

            If Not Value Is Nothing AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    ' Convert.ToDecimal parses string input with the current culture only, unlike
                    ' Converter.Number, which accepts either mark.
                    values = convertHelper.Number(System.Convert.ToDecimal(Value))
                Else
                    values = Value
                End If

            Else
                If [Default].ToString.ToLower <> "null" Then
                    If databaseFormatted Then
                        values = convertHelper.Number(System.Convert.ToDecimal([Default]))
                    Else
                        values = [Default]
                    End If
                Else
                    values = [Default]
                End If
            End If

            Return values
        End Function


        ''' <summary>
        ''' Resituisce un byteString formattato, in caso di Nothing ritorna un valore di default
        ''' </summary>
        ''' <param name="Value">Valore Byte Nullable</param>
        ''' <param name="Default">Valore di ritorno in caso di Nothing</param>
        ''' <returns>Valore Byte Formattato</returns>
        Overloads Function [Byte](ByVal Value As Byte?, ByVal [Default] As Byte) As String
            ' Byte values never have a fraction, so the result is always a bare number.
            Dim values As Object = [Default]
            If Value.HasValue AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Number(CByte(Value))
                Else
                    values = Value
                End If

            Else
                If databaseFormatted Then
                    values = convertHelper.Number([Default])
                Else
                    values = [Default]
                End If
            End If

            Return values
        End Function


        ''' <summary>
        ''' Resituisce un byteString formattato, in caso di Nothing ritorna un valore di default
        ''' </summary>
        ''' <param name="Value">Valore Byte</param>
        ''' <param name="Default">Valore di ritorno in caso di Nothing</param>
        ''' <returns>Valore Byte Formattato</returns>
        Overloads Function [Byte](ByVal Value As Object, ByVal [Default] As Object) As String
            Dim values As Object = [Default]
            If Not Value Is Nothing AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Number(System.Convert.ToByte(Value))
                Else
                    values = Value
                End If

            Else
                If [Default].ToString.ToLower <> "null" Then
                    If databaseFormatted Then
                        values = convertHelper.Number(System.Convert.ToByte([Default]))
                    Else
                        values = [Default]
                    End If
                Else
                    values = [Default]
                End If

            End If

            Return values
        End Function


        ''' <summary>
        ''' Restituisce un testo formattato, in Caso di Nothing ritorna un testo Default
        ''' </summary>
        ''' <param name="Value">Valore string</param>
        ''' <param name="Default">Valore default string</param>
        ''' <returns>Testo formattato</returns>
        Overloads Function [String](ByVal Value As String, ByVal [Default] As String) As String
            ' Blank Value counts as missing here because Contains.Text trims. A default other than
            ' "null" is quoted too, so (Nothing, "") gives ''.
            Dim values As String = [Default]
            If containsHelper.Text(Value) Then
                If databaseFormatted Then
                    values = convertHelper.String(Value)
                Else
                    values = Value
                End If
            Else
                If [Default].ToString.ToLower <> "null" Then
                    If databaseFormatted Then
                        values = convertHelper.String([Default])
                    Else
                        values = [Default]
                    End If
                Else
                    values = [Default]
                End If

            End If
            Return values
        End Function

        ''' <summary>
        ''' Restituisce un testo formattato, in Caso di Nothing ritorna un testo Default
        ''' </summary>
        ''' <param name="Value">Valore object</param>
        ''' <param name="Default">Valore default object</param>
        ''' <returns>Testo formattato</returns>
        Overloads Function [String](ByVal Value As Object, ByVal [Default] As Object) As String
            Dim values As Object = [Default]
            ' Unlike the String-typed overload, only Nothing and DBNull count as missing here. A
            ' blank string is therefore written as '' and the default is not used.
            If Not Value Is Nothing AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.String(System.Convert.ToString(Value))
                Else
                    values = Value
                End If
            Else
                If [Default].ToString.ToLower <> "null" Then
                    If databaseFormatted Then
                        values = convertHelper.String(System.Convert.ToString([Default]))
                    Else
                        values = [Default]
                    End If
                Else
                    values = [Default]
                End If

            End If
            Return values
        End Function

        ''' <summary>
        ''' Restituisce uno tring boolean formattato
        ''' </summary>
        ''' <param name="Value">Valore di Boolean Nullable</param>
        ''' <param name="Default">Valore di default  della busse dati</param>
        ''' <returns>Valore Boolean, nei formati richiesti</returns>
        Overloads Function [Boolean](ByVal Value As Boolean?, ByVal [Default] As Boolean) As String
            Dim values As Object = [Default]

            ' Under SQL Server, True gives 1, and a missing value gives the default as 1 or 0.
            If Value.HasValue AndAlso Not isDbNull(Value) AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    values = convertHelper.Boolean(CBool(Value))
                Else
                    values = Value
                End If

            Else
                If databaseFormatted Then
                    values = convertHelper.Boolean([Default])
                Else
                    values = [Default]
                End If
            End If

            Return values
        End Function

        ''' <summary>
        ''' Restituisce uno tring boolean formattato
        ''' </summary>
        ''' <param name="Value">Valore di Boolean</param>
        ''' <param name="Default">Valore di default  della busse dati</param>
        ''' <returns>Valore Boolean, nei formati richiesti</returns>
        Overloads Function [Boolean](ByVal Value As Object, ByVal [Default] As Object) As String
            Dim values As Object = [Default]
            If Not Value Is Nothing AndAlso Not isDbNull(Value) Then
                If databaseFormatted Then
                    ' Convert.ToBoolean accepts "True" and "False" in any case and treats any
                    ' non-zero number as True; other strings throw FormatException.
                    values = convertHelper.Boolean(System.Convert.ToBoolean(Value))
                Else
                    values = Value
                End If
            Else
                If [Default].ToString.ToLower <> "null" Then
                    If databaseFormatted Then
                        values = convertHelper.Boolean(System.Convert.ToBoolean([Default]))
                    Else
                        values = [Default]
                    End If
                Else
                    values = [Default]
                End If

            End If
            Return values
        End Function

        ''' <summary>
        ''' Restituisce uno tring dateTime formattato
        ''' </summary>
        ''' <param name="Value">Valore di Date Nullable</param>
        ''' <param name="Default">Valore di default Dalla base dati</param>
        ''' <returns>Valore Date, nei formati richiesti</returns>
        Overloads Function DateTime(ByVal Value As Date?, ByVal [Default] As Date) As String
            Dim values As Object = [Default]

            ' A value that fails Is.Date, such as a NullDate sentinel or a year-1 date, is
            ' replaced by the default without formatting. A missing value gets the default
            ' formatted through Convert.Date.
            If Value.HasValue AndAlso Not isDbNull(Value) Then
                If isHelper.Date(Value) Then
                    If databaseFormatted Then
                        values = convertHelper.Date(CDate(Value))
                    Else
                        values = Value
                    End If
                Else
                    values = [Default]
                End If
            Else
                If databaseFormatted Then
                    values = convertHelper.Date([Default])
                Else
                    values = [Default]
                End If
            End If

            Return values
        End Function

        ''' <summary>
        ''' Restituisce uno tring dateTime formattato
        ''' </summary>
        ''' <param name="Value">Valore di Object</param>
        ''' <param name="Default">Valore di default Dalla base dati</param>
        ''' <returns>Valore Date string, nei formati richiesti</returns>
        Overloads Function DateTime(ByVal Value As Object, ByVal [Default] As Object) As String
            Dim values As Object = [Default]
            If Not Value Is Nothing AndAlso Not isDbNull(Value) Then
                ' Here a failing date returns the default as given. A missing value formats the
                ' default through CDate unless the default is "null".
                If isHelper.Date(Value) Then
                    If databaseFormatted Then
                        values = convertHelper.Date(CDate(Value))
                    Else
                        values = Value
                    End If
                Else
                    values = [Default]
                End If
            Else
                If [Default].ToString.ToLower <> "null" Then
                    If databaseFormatted Then
                        values = convertHelper.Date(CDate([Default]))
                    Else
                        values = [Default]
                    End If
                Else
                    values = [Default]
                End If
            End If

            Return values
        End Function

        ''' <summary>
        ''' Maps a runtime type to the Type enum. All three integer widths become Decimal and
        ''' DBNull.Value becomes DBNull. Any type not listed, Double and Decimal included, throws,
        ''' and Nothing makes GetType throw.
        ''' </summary>
        Private Function lookType(ByVal Value As Object) As Type
            Dim result As Type = Type.nd


            If Value Is System.DBNull.Value Then
                result = Type.DBNull
                Return result
            End If

            Select Case Value.GetType().Name
                Case "Int16", "Int32", "Int64"
                    result = Type.[Decimal]
                Case "String"
                    result = Type.String
                Case "Boolean"
                    result = Type.Boolean
                Case "DateTime"
                    result = Type.DateTime
                Case Else
                    Throw New Exception("Base object not defined: " & Value.GetType().Name)

            End Select


            Return result
        End Function


        ''' <summary>
        ''' Returns the neutral default for a Type as text: False, "", 0, or the held Constants'
        ''' NullDate. Single and nd throw.
        ''' </summary>
        Private Function defaultValues(ByVal tipo As Type) As String
            Dim values As Object = Nothing
            Select Case tipo
                Case Type.Boolean
                    values = False
                Case Type.String
                    values = ""
                Case Type.Decimal, Type.Integer, Type.Long, Type.Double
                    values = 0
                Case Type.DateTime
                    values = constantsHelper.NullDate
                Case Type.DBNull
                    values = System.DBNull.Value
                Case Else
                    Throw New Exception("Base object not defined: " & tipo.ToString)
            End Select

            Return values
        End Function

        ''' <summary>
        ''' restrituisce il valore formattato in accordo con il formato e con il valore di default.
        ''' la formattazione usa la classe convert
        ''' </summary>
        Overloads Function [Object](ByVal Value As Object, _
                                    ByVal Type As [Nothing].Type, _
                                    ByVal [Default] As Object) As String

            Dim values As Object = [Default]
            ' Missing input returns the default as given, never formatted. Present input is cast
            ' by Type and formatted, with DBNull yielding the unquoted keyword null. Single and nd
            ' reach Case Else and throw.
            If Value Is Nothing OrElse isDbNull(Value) Then
                values = [Default]
            Else


                Select Case Type
                    Case Formatter.[Nothing].Type.[Integer]
                        values = convertHelper.Number(CInt(Value))
                    Case Formatter.[Nothing].Type.[Long]
                        values = convertHelper.Number(CLng(Value))
                    Case Formatter.[Nothing].Type.[Double]
                        values = convertHelper.Number(CDbl(Value))
                    Case Formatter.[Nothing].Type.[Decimal]
                        values = convertHelper.Number(CDec(Value))
                    Case Formatter.[Nothing].Type.[Boolean]
                        values = convertHelper.Boolean(CBool(Value))
                    Case Formatter.[Nothing].Type.[String]
                        values = convertHelper.String(CStr(Value))
                    Case Formatter.[Nothing].Type.DateTime
                        values = convertHelper.Date(CDate(Value))
                    Case Formatter.[Nothing].Type.DBNull
                        values = "null"
                    Case Else
                        Throw New Exception("Type not defined: " & Type.GetType.Name)
                End Select

            End If

            Return values
        End Function

        ''' <summary>
        ''' Controlla se il valore passato è un DBNull
        ''' </summary>
        Private Function isDbNull(ByVal Value As Object) As Boolean
            ' Two checks run in turn, and the second overwrites the first when it succeeds. The
            ' first is Convert.IsDBNull on the value; the second is a late-bound read of a member
            ' named value. An object without that member throws, the error is caught, and the
            ' first result stands. Nothing gives False.
            Dim result As Boolean = False
            If Not Value Is Nothing Then
                Try
                    result = System.Convert.IsDBNull(Value)
                Catch ex As Exception
                End Try

                Try
                    result = System.Convert.IsDBNull(Value.value)
                Catch ex As Exception
                End Try
            End If


            Return result
        End Function

    End Class

    ''' <summary>
    ''' Tells Number_Local which mark is the decimal one; the other mark is dropped as grouping.
    ''' </summary>
    Friend Enum DecimalSeparator As Integer
        Comma = 0
        Dot = 1
    End Enum

End Class
