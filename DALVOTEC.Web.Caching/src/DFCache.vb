' Keeps keyed values with an absolute expiry, grouped into named pipelines, either in memory or as
' serialized rows of a database table, and can keep an XML activity log. Every DFCache instance
' works through one shared PipelineHandler. That handler keeps its table of pipelines in the
' ASP.NET application cache under a prefix-based key or, when no HTTP context exists, in a
' process-wide Hashtable. The public set, get, exists and delete methods turn a cacheID and id
' into a lowercased pipeline name, an item key and a full-path row id. They then read or write the
' pipeline's Items and, in Database mode, the table through the OleDB wrapper. get checks expiry
' on each hit and deletes an expired entry, while deleteExpired and deleteStartsWith sweep many
' entries at once.
Imports System.Runtime.Serialization

Imports System.Data.OleDb

Imports System.Threading

Imports System.Web
Imports System.Web.Caching

Imports System.Xml

''' <summary>
''' Classe che gestisce la cache lato ASP.NET e Windows
''' <example>
''' <code>
''' Dim Cache As New DALVOTEC.Web.Caching.DFCache()
''' Cache.set("DF", 4)
''' Response.Write(CInt(Cache.get("DF")) + 4)
''' </code>
''' </example>
''' </summary>
Partial Public Class DFCache

#Region "Classi annidate"

    ''' <summary>
    ''' Owns the table that maps pipeline names to Pipeline objects. Where that table lives depends
    ''' on Target: the ASP.NET application cache under Prefix &amp; "::Pipelines::", or the shared
    ''' windowsCache. A lookup never fails for lack of a table, because the getter hands back an
    ''' empty Hashtable, and nothing is kept until set writes the table back through the setter.
    ''' </summary>
    Private Class PipelineHandler

#Region "Variabili private"

        ''' <summary>
        ''' Shared by the whole process, so every handler in Windows mode reads and replaces this
        ''' same table.
        ''' </summary>
        Private Shared windowsCache As New Hashtable
        Private _target As Targets = Targets.ASPNET_Cache
        ''' <summary>
        ''' Without an explicit prefix, the ASP.NET cache key carries the tick count at
        ''' construction, so handlers built at different ticks use different keys and do not see
        ''' each other's pipelines.
        ''' </summary>
        Private _prefix As String = "generic_" & Now.Ticks.ToString

#End Region

#Region "Costruttori"

        Public Sub New(ByVal Target As Targets)
            Me.New(Target, String.Empty)
        End Sub

        ''' <summary>
        ''' A Prefix without text keeps the tick-based default, and the context check turns an
        ''' ASP.NET target into Windows when no HTTP context exists at construction.
        ''' </summary>
        Public Sub New(ByVal Target As Targets, ByVal Prefix As String)
            _target = Target
            If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText(Prefix) Then
                _prefix = Prefix
            End If
            checkContext()
        End Sub

        Public Sub New()
            Me.New(Targets.ASPNET_Cache)
        End Sub

#End Region

#Region "Proprietà private"

        ''' <summary>
        ''' In ASP.NET mode the table is read again from HttpContext.Current.Cache on every access.
        ''' If the entry is absent or evicted, or there is no context, a new empty Hashtable is
        ''' returned and not stored, so changes to it are lost unless it is assigned back.
        ''' </summary>
        Public Property Pipelines() As Hashtable
            Get
                Dim pps As Hashtable = Nothing
                Select Case Target
                    Case Targets.ASPNET_Cache
                        If Not HttpContext.Current Is Nothing Then
                            pps = CType(HttpContext.Current.Cache.Get(pipelinesName), Hashtable)
                        End If
                    Case Targets.Windows
                        pps = windowsCache
                End Select
                If Not pps Is Nothing Then
                    Return pps
                Else
                    Return New Hashtable
                End If
            End Get
            Set(ByVal value As Hashtable)
                ' A Nothing table is ignored. The ASP.NET branch needs HttpContext.Current on the
                ' calling thread, and each write resets the entry to expire one month from now,
                ' with a zero TimeSpan meaning no sliding expiration.
                If Not value Is Nothing Then
                    Select Case Target
                        Case Targets.ASPNET_Cache
                            HttpContext.Current.Cache.Remove(pipelinesName)
                            HttpContext.Current.Cache.Insert(pipelinesName, value, Nothing, DateTime.UtcNow.AddMonths(1), New TimeSpan)
                        Case Targets.Windows
                            windowsCache = value
                    End Select
                End If
            End Set
        End Property

        Public Property Target() As Targets
            Get
                Return _target
            End Get
            Set(ByVal value As Targets)
                _target = value
                ' Re-checks the context so that asking for ASPNET_Cache outside a request falls
                ' back to Windows.
                checkContext()
            End Set
        End Property

        Public Property Prefix() As String
            Get
                Return _prefix
            End Get
            Set(ByVal value As String)
                ' Changing the prefix moves the ASP.NET cache key, so pipelines stored under the
                ' old prefix are no longer found.
                If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText(value) Then
                    _prefix = value
                End If
            End Set
        End Property

#End Region

#Region "Metodi pubblici"

        ''' <summary>
        ''' Looks up without creating, so it never adds a pipeline; a stored pipeline whose cacheID
        ''' has no text still counts as absent.
        ''' </summary>
        Public Function exists(ByVal cacheID As String) As Boolean
            Dim _exists As Boolean = False
            Dim ppln As Pipeline = [get](cacheID, False)
            If Not ppln Is Nothing Then
                _exists = DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText(ppln.cacheID)
            Else
                _exists = False
            End If
            Return _exists
        End Function

        ''' <summary>
        ''' For an unknown name this creates a Pipeline but only returns it; the table gains it only
        ''' when a caller passes it to set.
        ''' </summary>
        Public Function [get](ByVal cacheID As String) As Pipeline
            Return [get](cacheID, True)
        End Function

        Private Function [get](ByVal cacheID As String, ByVal createIt As Boolean) As Pipeline
            Dim ppln As Pipeline = Nothing
            ppln = CType(Pipelines(cacheID), Pipeline)
            If ppln Is Nothing Then
                If createIt Then
                    Try
                        ppln = New Pipeline(cacheID)
                    Catch ex As Exception
                        Throw ex
                    End Try
                End If
            End If
            Return ppln
        End Function

        Public Sub delete(ByVal cacheID As String)
            If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText(cacheID) Then
                ' Removes in place on the table object. In ASP.NET mode the cache hands back the
                ' same Hashtable instance it holds, so no write-back is needed here.
                SyncLock Me.Pipelines
                    Me.Pipelines.Remove(cacheID)
                End SyncLock
            End If
        End Sub

        Public Sub deleteALL()
            SyncLock Me.Pipelines
                Me.Pipelines.Clear()
            End SyncLock
        End Sub

        ''' <summary>
        ''' Replaces any stored pipeline with the same cacheID and adds this one. It then assigns
        ''' the whole table back through the Pipelines setter, which is what first stores the table
        ''' in ASP.NET mode and refreshes its one-month expiry. A Nothing pipeline, or one whose
        ''' cacheID has no text, is ignored.
        ''' </summary>
        Public Sub [set](ByVal PipelineToAdd As DFCache.Pipeline)
            If Not PipelineToAdd Is Nothing Then
                If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText(PipelineToAdd.cacheID) Then
                    ' Hashtable.Add throws on a duplicate key, so an existing entry under this
                    ' cacheID is removed first.
                    If Me.exists(PipelineToAdd.cacheID) Then
                        Me.delete(PipelineToAdd.cacheID)
                    End If
                    SyncLock Me.Pipelines
                        Dim pps As Hashtable = Me.Pipelines
                        pps.Add(PipelineToAdd.cacheID, PipelineToAdd)
                        Me.Pipelines = pps
                    End SyncLock
                End If
            End If
        End Sub

#End Region

#Region "Metodi privati"

        ''' <summary>
        ''' Runs only from the constructor and the Target setter, so a context that is missing on a
        ''' later call is not noticed here.
        ''' </summary>
        Private Sub checkContext()
            If HttpContext.Current Is Nothing Then
                If _target <> Targets.Windows Then
                    _target = Targets.Windows
                End If
            End If
        End Sub

        ''' <summary>
        ''' Example: prefix "site1" gives the cache key "site1::Pipelines::".
        ''' </summary>
        Private Function pipelinesName() As String
            Return Prefix & "::Pipelines::"
        End Function

#End Region

    End Class

    ''' <summary>
    ''' A named group of entries. In RAM mode, Items maps the lowercased "cacheid.id" key to an
    ''' Item. In Database mode the same key maps to Nothing and only marks that a row exists.
    ''' </summary>
    Public Class Pipeline

#Region "Variabili private"

        Private _cacheID As String = String.Empty
        Private _items As New Hashtable()
        Private _index As New Hashtable()

#End Region

#Region "Proprietà pubbliche"

        Public Property cacheID() As String
            Get
                Return _cacheID
            End Get
            Set(ByVal value As String)
                _cacheID = value
            End Set
        End Property

        Public Property Items() As Hashtable
            Get
                Return _items
            End Get
            Set(ByVal value As Hashtable)
                _items = value
            End Set
        End Property

        Public Property Index() As Hashtable
            Get
                Return _index
            End Get
            Set(ByVal value As Hashtable)
                _index = value
            End Set
        End Property

#End Region

#Region "Costruttori"

        Public Sub New()
        End Sub

        Public Sub New(ByVal cacheID As String)
            ' A cacheID without text leaves the empty default, and PipelineHandler.set ignores
            ' such a pipeline.
            If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText(cacheID) Then
                Me.cacheID = cacheID
            End If
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Serializable because Database mode stores the whole Item, expiry included, as the bytes of
    ''' the value column.
    ''' </summary>
    <Serializable()> Public Class Item

#Region "Variabili private"

        Private _key As String = String.Empty
        Private _value As Object = New Object()
        ''' <summary>
        ''' This default is local time, while the expiry DFCache assigns through calculateTime and
        ''' the check in isExpired both use UTC.
        ''' </summary>
        Private _absoluteExpiration As Date = Now

#End Region

#Region "Proprietà pubbliche"

        Public Property Key() As String
            Get
                Return _key
            End Get
            Set(ByVal value As String)
                _key = value
            End Set
        End Property

        Public Property Value() As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                _value = value
            End Set
        End Property

        Public Property AbsoluteExpiration() As Date
            Get
                Return _absoluteExpiration
            End Get
            Set(ByVal value As Date)
                _absoluteExpiration = value
            End Set
        End Property

#End Region

#Region "Costruttori"

        Public Sub New()

        End Sub

        Public Sub New(ByVal key As String, ByVal value As Object, ByVal absoluteExpiration As Date)
            Me.Key = key
            Me.Value = value
            Me.AbsoluteExpiration = absoluteExpiration
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' One row of Enumerate: a pipeline name and how many item keys it holds, which in Database
    ''' mode counts key markers whose value is Nothing.
    ''' </summary>
    Public Structure Report
        Public Container As String
        Public Count As Integer
    End Structure

    ''' <summary>
    ''' Hour and Hours share the value 2, so both take the Hour branch of calculateTime.
    ''' </summary>
    Public Enum Scale
        Second = 0
        Minute = 1
        Hour = 2
        Hours = 2
        Day = 3
        Week = 4
        Month = 5
        Year = 6
    End Enum

    ''' <summary>
    ''' RAM and Memory share a value, so either one selects the in-memory branches.
    ''' </summary>
    Public Enum Store
        RAM = 0
        Memory = 0
        Database = 10
    End Enum

    Public Enum Targets
        Windows = 0
        ASPNET_Cache = 10
    End Enum

#End Region

#Region "variabili private principali"

    ''' <summary>
    ''' Pipeline used when either cacheID or id has no text; format_names lowercases it to
    ''' "genericcacheid".
    ''' </summary>
    Private Const genericCacheID As String = "genericCacheID"

    ''' <summary>
    ''' Shared by every DFCache instance. Target and Prefix read and write this one handler, so
    ''' setting either on one instance changes it for all of them.
    ''' </summary>
    Private Shared pHandler As PipelineHandler = Nothing

#End Region

#Region "Costruttori"

    ''' <summary>
    ''' Every constructor ends in the four-argument one; when no timeout is given, the defaults are
    ''' 24 with Scale.Hour.
    ''' </summary>
    Public Sub New()
        Me.New(String.Empty)
    End Sub

    Public Sub New(ByVal Prefix As String)
        Me.New(Targets.ASPNET_Cache, Prefix)
    End Sub

    Public Sub New(ByVal Target As Targets)
        Me.New(Target, String.Empty)
    End Sub

    Public Sub New(ByVal Target As Targets, ByVal Prefix As String)
        Me.New(24, Scale.Hour, Target, Prefix)
    End Sub

    Public Sub New(ByVal TimeOut As Long, ByVal TimeOutScale As Scale)
        Me.New(TimeOut, TimeOutScale, String.Empty)
    End Sub

    Public Sub New(ByVal TimeOut As Long, ByVal TimeOutScale As Scale, ByVal Prefix As String)
        Me.New(TimeOut, TimeOutScale, Targets.ASPNET_Cache, Prefix)
    End Sub

    Public Sub New(ByVal TimeOut As Long, ByVal TimeOutScale As Scale, ByVal Target As Targets)
        Me.new(TimeOut, TimeOutScale, Target, String.Empty)
    End Sub

    ''' <summary>
    ''' Creates the shared handler once, under a type-wide lock, and then applies Prefix (only if it
    ''' has text) and Target to it. Target goes last so that the handler's context check runs on the
    ''' final value. A prefix given here replaces whatever prefix an earlier instance set.
    ''' </summary>
    Public Sub New(ByVal TimeOut As Long, ByVal TimeOutScale As Scale, ByVal Target As Targets, ByVal Prefix As String)
        _timeOut = TimeOut
        _timeOutScale = TimeOutScale
        SyncLock GetType(DFCache)
            If pHandler Is Nothing Then
                pHandler = New PipelineHandler()
            End If
        End SyncLock
        If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText(Prefix) Then
            Me.Prefix = Prefix
        End If
        Me.Target = Target
    End Sub

#End Region

#Region "Proprietà pubbliche"

    Private _timeOut As Long = 24
    ''' <summary>
    ''' Specifica il valore temporale entro cui i dati presenti in cache sono validi.
    ''' Il valore specificato dipende dalla proprietà TimeOutScale.
    ''' Ex. se TimeOutScale e' di tipo Hour e TimeOut ha un valore pari a 4, allora gli oggetti 
    ''' salvati nella cache verranno rimossi dopo 4 ore.
    ''' </summary>
    Public Property TimeOut() As Long
        Get
            Return _timeOut
        End Get
        Set(ByVal value As Long)
            _timeOut = value
        End Set
    End Property

    Private _timeOutScale As Scale = Scale.Hour
    ''' <summary>
    ''' Specifica la scala temporale da utilizzare per il timeout.
    ''' </summary>
    Public Property TimeOutScale() As Scale
        Get
            Return _timeOutScale
        End Get
        Set(ByVal value As Scale)
            _timeOutScale = value
        End Set
    End Property

    ''' <summary>
    ''' Specifica la locazione dei dati da recuperare
    ''' </summary>
    Public Property Target() As Targets
        Get
            Return pHandler.Target
        End Get
        Set(ByVal value As Targets)
            ' Locks the shared handler so that a target change does not interleave with set,
            ' delete or the sweeps, which all hold the same lock.
            SyncLock pHandler
                pHandler.Target = value
            End SyncLock
        End Set
    End Property

    ''' <summary>
    ''' Specifica il prefisso attribuito alla cache.
    ''' </summary>
    Public Property Prefix() As String
        Get
            Return pHandler.Prefix
        End Get
        Set(ByVal value As String)
            If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText(value) Then
                pHandler.Prefix = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Restituisce il numero totale di elementi nella cache
    ''' </summary>
    Public ReadOnly Property Count() As Long
        Get
            ' Adds up Items.Count over the stored pipelines, which in Database mode counts key
            ' markers rather than loaded values. Any exception stops the sum and the partial total
            ' is returned.
            Dim i As Long = 0
            Try
                For Each cacheID As String In pHandler.Pipelines.Keys
                    If Not Pipelines(cacheID) Is Nothing Then
                        i += CType(pHandler.Pipelines(cacheID), Pipeline).Items.Count
                    End If
                Next
            Catch ex As Exception
                'do nothing
            End Try
            Return i
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il numero totale di elementi in cache e il numero di elementi contenuti in ogni pipeline
    ''' </summary>
    Public ReadOnly Property AdvancedCount() As String
        Get
            ' Builds one line for the total item count, one for the pipeline count and one per
            ' pipeline from Enumerate, each starting with the cache prefix. An exception leaves
            ' the text built so far, and addLog writes this text as the periodic count entry.
            Dim info As String = String.Empty
            Try
                info = "Cache prefix:" & Prefix & " Elementi totali in cache:" & Count.ToString & " - " & vbCrLf
                info &= "Cache prefix:" & Prefix & " Pipeline totali in cache:" & Pipelines.Count & " - " & vbCrLf
                For Each report As Report In Enumerate
                    If Not Pipelines(report.Container) Is Nothing Then
                        Dim ppln As Pipeline = Pipelines(report.Container)
                        If Not ppln Is Nothing Then
                            info &= "Cache prefix:" & Prefix & " Pipeline:" & report.Container & " Items totali in pipeline:" & ppln.Items.Count & vbCrLf
                        End If
                    End If
                Next
            Catch ex As Exception
                'do nothing
            End Try
            Return info
        End Get
    End Property

    ''' <summary>
    ''' Restituisce la lista delle cache (se esse sono presenti)
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Enumerate() As List(Of DFCache.Report)
        Get
            ' Unlike Count, this lets exceptions propagate. In ASP.NET mode each Pipelines access
            ' here reads the cache again.
            Dim objs As New List(Of Report)
            For Each cacheID As String In Pipelines.Keys
                Dim obj As New Report
                obj.Container = cacheID
                If Not Pipelines(cacheID) Is Nothing Then
                    obj.Count = CType(Pipelines(cacheID), Pipeline).Items.Count
                Else
                    obj.Count = 0
                End If
                objs.Add(obj)
            Next
            Return objs
        End Get
    End Property

#End Region

#Region "Proprietà pubbliche"

    Public ReadOnly Property Pipelines() As Hashtable
        Get
            ' The lock covers only fetching the table; callers that enumerate or change the
            ' returned Hashtable are not protected by it.
            SyncLock pHandler
                Return pHandler.Pipelines
            End SyncLock
        End Get
    End Property

#End Region

#Region "Variabili private"

    ''' <summary>
    ''' Replaced whenever ConnectionString is set. Database mode uses it for every statement except
    ''' the non-MySQL insert, which opens its own OleDbConnection from the same connection string.
    ''' </summary>
    Private myWrapper As New DALVOTEC.Business.DataBase.OleDB.Wrapper

    Private _Repository As Store = Store.RAM
    ''' <summary>
    ''' Specifica la modalita' di fruizione della memoria
    ''' </summary>
    Public Property Repository() As Store
        Get
            Return _Repository
        End Get
        Set(ByVal Value As Store)
            _Repository = Value
        End Set
    End Property

    ''' <summary>
    ''' Placed inside square brackets in every statement that set, get, delete and the sweeps build.
    ''' </summary>
    Private _tableName As String = "dalvotecCache"
    ''' <summary>
    ''' Specifica il nome della tabella contenente le informazioni relative alle pipelines
    ''' </summary>
    Public Property TableName() As String
        Get
            Return _tableName
        End Get
        Set(ByVal value As String)
            _tableName = value
        End Set
    End Property

    ''' <summary>
    ''' Specifica la connection string per il database SQL o ACCESS 
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return myWrapper.ConnectionString
        End Get
        Set(ByVal value As String)
            ' Each assignment replaces the wrapper. A value containing the Jet OLE DB provider
            ' name, in any case, selects Jet syntax, a MySQL one MySql syntax, and anything else
            ' selects SQL Server syntax.
            ' A Nothing value throws on ToLower.
            myWrapper = New DALVOTEC.Business.DataBase.OleDB.Wrapper(value)
            If value.ToLower.Contains("Microsoft.Jet.OLEDB".ToLower) Then
                myWrapper.Database = DALVOTEC.Business.DataBase.Utilities.Formatter.SqlSyntax.Jet4X
            ElseIf DALVOTEC.Business.DataBase.Utilities.Helper.Database(value) = DALVOTEC.Business.DataBase.Utilities.Formatter.SqlSyntax.MySql Then
                myWrapper.Database = DALVOTEC.Business.DataBase.Utilities.Formatter.SqlSyntax.MySql
            Else
                myWrapper.Database = DALVOTEC.Business.DataBase.Utilities.Formatter.SqlSyntax.SqlServer
            End If
        End Set
    End Property

#End Region

#Region "Metodi pubblici"

    ''' <summary>
    ''' Core write. With directWrite False, an existing entry is first removed through exists and
    ''' delete. With True, which get uses when it reloads a row, the removal and the database insert
    ''' are skipped and only the pipeline key is recorded. Everything runs under the handler lock,
    ''' and the nested calls take that lock again without blocking because it is reentrant.
    ''' </summary>
    Private Sub [set](ByVal cacheID As String, ByVal id As String, ByVal [object] As Object, ByVal directWrite As Boolean)
        If Me.Log_Active Then
            ' With logging on, a Nothing object throws here, because ToString is called on it.
            addLog(logActions.set, cacheID, id, [object].ToString)
        End If
        SyncLock pHandler
            If Not directWrite Then
                ' exists goes through get, so an expired entry is deleted and logged as expired
                ' before it is overwritten.
                If Me.exists(cacheID, id) Then
                    Me.delete(cacheID, id)
                End If
            End If
            ' Example: cacheID "Users" and id " 42 " select pipeline "users" and item key
            ' "users.42"; with an empty id the pipeline is "genericcacheid" and the key is
            ' "users.".
            Dim pln As Pipeline = get_RightPipeline(cacheID, id)
            If pln Is Nothing Then
                pln = New Pipeline(cacheID)
            End If
            ' Expiry is computed now, in UTC, from TimeOut and TimeOutScale; with the defaults it
            ' is 24 hours ahead.
            Dim itm As New Item(calculate_object_name(cacheID, id), [object], calculateTime)
            Select Case Repository
                Case Store.RAM
                    ' Assigning through the indexer replaces any entry already under the key,
                    ' including one holding Nothing, which exists reports as absent, so the
                    ' delete above was skipped.
                    pln.Items(calculate_object_name(cacheID, id)) = itm
                Case Store.Database
                    Try
                        If Not directWrite Then
                            ' Removes any row with the full-path id, for example "users.users.42",
                            ' so the insert below does not meet an old row.
                            myWrapper.execute("delete from [" & TableName & "] where [id] = " & New DALVOTEC.Business.DataBase.Utilities.Formatter.Convert(myWrapper.Database).String(calculate_object_name_fullPath(cacheID, id)))
                            Dim b() As Byte = Nothing
                            ' Serializes the whole Item into b, so the row carries its own expiry.
                            DALVOTEC.Business.Utilities.Security.Encryption.Serialization.Memory.Do(itm, b)
                            ' The MySQL client takes the row through the wrapper, the id and the item
                            ' bound in order.
                            If myWrapper.Database = DALVOTEC.Business.DataBase.Utilities.Formatter.SqlSyntax.MySql Then
                                myWrapper.execute("INSERT INTO [" & TableName & "] ([id] , [value]) VALUES (?,?)", myWrapper.Parameter("@id", calculate_object_name_fullPath(cacheID, id)), myWrapper.Parameter("@Data", b))
                            Else
                            Dim cn As New OleDbConnection(Me.ConnectionString)
                            ' The id goes into the SQL text through a Convert built without the
                            ' wrapper's syntax, while the item bytes are bound as one
                            ' LongVarBinary parameter.
                            Dim cmd As New OleDbCommand("INSERT INTO [" & TableName & "] ([id] , [value]) VALUES (" & New DALVOTEC.Business.DataBase.Utilities.Formatter.Convert().String(calculate_object_name_fullPath(cacheID, id)) & ",?)", cn)
                            Dim p As New OleDbParameter("@Data", OleDb.OleDbType.LongVarBinary, b.Length, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Current, b)
                            cmd.Parameters.Add(p)
                            Try
                                cn.Open()
                                cmd.ExecuteNonQuery()
                            Finally
                                cn.Close()
                            End Try
                            End If
                        End If
                        ' In Database mode the pipeline keeps only the key, with a Nothing value;
                        ' get and deleteExpired read the value back from the table.
                        pln.Items(calculate_object_name(cacheID, id)) = Nothing
                    Catch ex As Exception
                        Throw ex
                    End Try
            End Select
            ' The thread is started only after pHandler.set has stored the pipeline and written
            ' the handler's table back.
            Dim t As New Thread(AddressOf set_asynchWriting)
            pHandler.set(pln)
            t.Start()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Overwriting write; the index and no-id overloads route here with index.ToString or an empty
    ''' id.
    ''' </summary>
    Public Sub [set](ByVal cacheID As String, ByVal id As String, ByVal [object] As Object)
        [set](cacheID, id, [object], False)
    End Sub

    Public Sub [set](ByVal cacheID As String, ByVal index As Integer, ByVal [object] As Object)
        [set](cacheID, index.ToString, [object])
    End Sub

    ''' <summary>
    ''' With no id, the entry lands in the genericcacheid pipeline under the lowercased cacheID
    ''' followed by a dot.
    ''' </summary>
    Public Sub [set](ByVal cacheID As String, ByVal [object] As Object)
        [set](cacheID, String.Empty, [object])
    End Sub

    Public Function [get](ByVal cacheID As String) As Object
        Return [get](cacheID, String.Empty)
    End Function

    ''' <summary>
    ''' Resolves the pipeline and loads the Item from Items or from the table. It returns the Value
    ''' only while the Item has not expired; an expired entry is deleted and Nothing is returned.
    ''' get_RightPipeline creates, but does not store, a pipeline for an unknown name.
    ''' </summary>
    Public Function [get](ByVal cacheID As String, ByVal id As String) As Object
        Dim value As Object = Nothing
        If Me.Log_Active Then
            addLog(logActions.get, cacheID, id)
        End If
        Dim pln As Pipeline = get_RightPipeline(cacheID, id)
        Dim itm As Item = Nothing
        If Not pln Is Nothing Then
            ' In RAM mode a pipeline just created by get_RightPipeline has no items, so nothing is
            ' read and the result is Nothing. Database mode always reads the table.
            If pln.Items.Count > 0 OrElse Repository = Store.Database Then
                Select Case Repository
                    Case Store.RAM
                        ' A missing key gives Nothing, and the result is logged as itemNothing.
                        itm = CType(pln.Items(calculate_object_name(cacheID, id)), Item)
                    Case Store.Database
                        Try
                            ' Reads the serialized Item by its full-path id and deserializes it; a
                            ' missing row or an empty value column leaves itm Nothing.
                            Dim dr As DataRow = myWrapper.get_DataRow("SELECT [value] FROM [" & TableName & "] WHERE [id] = " & New DALVOTEC.Business.DataBase.Utilities.Formatter.Convert(myWrapper.Database).String(calculate_object_name_fullPath(cacheID, id)))
                            If Not dr Is Nothing Then
                                If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyData(dr("value")) Then
                                    itm = CType(Dalvotec.Business.Utilities.Security.Encryption.Serialization.Memory.UnDo(dr("value")), Item)
                                End If
                            End If
                        Catch ex As Exception
                            Throw ex
                        End Try
                End Select
            End If
        Else
            ' When no pipeline comes back, Database mode still reads the row and then records the
            ' key through a directWrite set, which does not write the row again.
            If Repository = Store.Database Then
                Try
                    Dim dr As DataRow = myWrapper.get_DataRow("SELECT [value] FROM [" & TableName & "] WHERE [id] = " & New DALVOTEC.Business.DataBase.Utilities.Formatter.Convert(myWrapper.Database).String(calculate_object_name_fullPath(cacheID, id)))
                    If Not dr Is Nothing Then
                        If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyData(dr("value")) Then
                            itm = CType(Dalvotec.Business.Utilities.Security.Encryption.Serialization.Memory.UnDo(dr("value")), Item)
                            [set](cacheID, id, itm, True)
                        End If
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End If
        End If
        If Not itm Is Nothing Then
            ' The item is returned while UtcNow is at or before AbsoluteExpiration and treated as
            ' expired only once UtcNow is strictly later.
            If Not isExpired(itm) Then
                If Me.Log_Active Then
                    addLog(logActions.value, cacheID, id, "key:=" & itm.Key & " // " & "value:=" & itm.Value.ToString)
                End If
                value = itm.Value
            Else
                If Me.Log_Active Then
                    addLog(logActions.expired, cacheID, id, "key:=" & itm.Key & " // " & "value:=" & itm.Value.ToString)
                End If
                ' Removes both the key and, in Database mode, the row, so the next get finds
                ' nothing.
                delete(cacheID, id)
            End If
        Else
            If Me.Log_Active Then
                addLog(logActions.itemNothing, cacheID, id)
            End If
        End If
        Return value
    End Function

    Public Function [get](ByVal cacheID As String, ByVal index As Integer) As Object
        Return [get](cacheID, index.ToString)
    End Function

    ''' <summary>
    ''' Under the handler lock, the key leaves the pipeline and the pipeline is stored back.
    ''' get_RightPipeline always returns a pipeline, so deleting from an unknown cacheID stores a
    ''' new empty pipeline under that name. The row delete runs afterwards, outside the lock.
    ''' </summary>
    Public Sub delete(ByVal cacheID As String, ByVal id As String)
        SyncLock pHandler
            Dim pln As Pipeline = get_RightPipeline(cacheID, id)
            If Not pln Is Nothing Then
                If Me.Log_Active Then
                    addLog(logActions.delete, cacheID, id)
                End If
                ' Hashtable.Remove does nothing for a key that is not present.
                pln.Items.Remove(calculate_object_name(cacheID, id))
                Dim t As New Thread(AddressOf delete_asynchWriting)
                pHandler.set(pln)
                t.Start()
            End If
        End SyncLock
        Select Case Repository
            Case Store.RAM
                'do nothing
            Case Store.Database
                Try
                    ' Deletes by the full-path id whether or not the pipeline held the key.
                    myWrapper.execute("delete from [" & TableName & "] where [id] = " & New DALVOTEC.Business.DataBase.Utilities.Formatter.Convert(myWrapper.Database).String(calculate_object_name_fullPath(cacheID, id)))
                Catch ex As Exception
                    Throw ex
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Targets the no-id entry, which lives in the genericcacheid pipeline.
    ''' </summary>
    Public Sub delete(ByVal cacheID As String)
        Me.delete(cacheID, String.Empty)
    End Sub

    Public Sub delete(ByVal cacheID As String, ByVal index As Integer)
        Me.delete(cacheID, index.ToString)
    End Sub

    ''' <summary>
    ''' Removes the items whose key starts with typeOf; in RAM mode it skips the pipelines named in
    ''' excludePipelines, in Database mode it also deletes their rows.
    ''' </summary>
    Private Sub deleteStartsWith(ByVal [typeOf] As String, ByVal excludePipelines As List(Of String))
        Select Case Repository
            Case Store.RAM
                SyncLock pHandler
                    ' A typeOf without text removes nothing.
                    If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText([typeOf]) Then
                        For Each cacheID As String In Pipelines.Keys
                            Dim ppln As Pipeline = CType(pHandler.Pipelines(cacheID), Pipeline)
                            Dim isExcluded As Boolean = False
                            ' Exclusions are matched on the pipeline's cacheID, which is also its
                            ' key in the table because PipelineHandler.set adds it under that key.
                            For Each pplnToSkip As String In excludePipelines
                                If ppln.cacheID = pplnToSkip Then
                                    isExcluded = True
                                    Exit For
                                End If
                            Next
                            If Not isExcluded Then
                                Dim started As Boolean = False
                                Dim exit_ As Boolean = True
                                ' A Hashtable cannot lose keys during For Each, so each pass
                                ' removes the first matching key and starts the scan again. The
                                ' loop ends when a full pass finds no match or the pipeline is
                                ' empty. Example: typeOf "Users" with keys users.1, users.2 and
                                ' orders.1 takes three passes and removes the first two.
                                Do
                                    If ppln.Items.Keys.Count = 0 Then
                                        Exit Do
                                    End If
                                    For Each key As String In ppln.Items.Keys
                                        ' Keys are lowercased "cacheid.id" strings and StartsWith
                                        ' is case-sensitive, so the prefix is lowercased too.
                                        If key.StartsWith([typeOf].ToLower) Then
                                            ppln.Items.Remove(key)
                                            started = True
                                            exit_ = False
                                            Exit For
                                        Else
                                            exit_ = True
                                        End If
                                    Next
                                Loop Until exit_
                                ' pHandler.Set removes and re-adds this pipeline in the very table
                                ' the outer loop enumerates, which breaks that enumeration. So the
                                ' sweep restarts by recursion with this pipeline excluded, and the
                                ' current loop is left. The recursion is at most as deep as the
                                ' number of pipelines that had matches.
                                If started Then
                                    pHandler.Set(ppln)
                                    excludePipelines.Add(ppln.cacheID)
                                    deleteStartsWith([typeOf], excludePipelines)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End SyncLock
            Case Store.Database
                Try
                    ' Same match as in RAM mode. Each matching row is deleted by the full-path id
                    ' that deleteExpired also builds, then its key leaves the pipeline. The loops
                    ' run over copies, because the tables change under them.
                    SyncLock pHandler
                        If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText([typeOf]) Then
                            For Each ppln As Pipeline In New ArrayList(pHandler.Pipelines.Values)
                                For Each key As String In New ArrayList(ppln.Items.Keys)
                                    If key.StartsWith([typeOf].ToLower) Then
                                        myWrapper.execute("delete from [" & TableName & "] where [id] = ?", myWrapper.Parameter("@id", calculate_object_name(ppln.cacheID, key)))
                                        ppln.Items.Remove(key)
                                    End If
                                Next
                            Next
                        End If
                    End SyncLock
                Catch ex As Exception
                    Throw ex
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Elimina gli elementi in cache che cominciano in un certo modo (value)
    ''' </summary>
    ''' <param name="typeOf"></param>
    ''' <remarks></remarks>
    Public Sub deleteStartsWith(ByVal [typeOf] As String)
        ' Starts with no exclusions, and the private overload fills the list as it recurses.
        ' Because keys begin with the lowercased cacheID, passing "users." removes every entry of
        ' cacheID "Users", both in pipeline "users" and the no-id entry in genericcacheid.
        deleteStartsWith([typeOf], New List(Of String))
    End Sub

    ''' <summary>
    ''' Elimina gli elementi in cache che sono scaduti
    ''' </summary>
    Public Sub deleteExpired()
        ' Holds the handler lock for the whole sweep, which in Database mode includes one query
        ' per marker key and one delete per expired row.
        SyncLock pHandler
            Dim pps As Hashtable = pHandler.Pipelines
            For Each entry As DictionaryEntry In pps
                Dim ppln As Pipeline = CType(entry.Value, Pipeline)
                Dim ppln_List As New List(Of String)
                Dim ppln_Items_id As New List(Of String)
                For Each key As String In ppln.Items.Keys
                    Dim itm As Item = CType(ppln.Items(key), Item)
                    ' Database-mode markers hold Nothing, so the Item is loaded from the row by
                    ' its full-path id. A missing or empty row leaves itm Nothing, and isExpired
                    ' treats Nothing as not expired, so such keys stay.
                    If itm Is Nothing AndAlso Repository = Store.Database Then
                        Dim value As Object = myWrapper.get_SingleData("SELECT [value] FROM [" & TableName & "] WHERE [id] = ?", myWrapper.Parameter("@id", calculate_object_name(ppln.cacheID, key)))
                        If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyData(value) Then
                            itm = CType(Dalvotec.Business.Utilities.Security.Encryption.Serialization.Memory.UnDo(value), Item)
                        End If
                    End If
                    If isExpired(itm) Then
                        ppln_List.Add(key)
                        ppln_Items_id.Add(calculate_object_name(ppln.cacheID, key))
                    End If
                Next
                ' Keys are removed after the scan, since the Items table cannot change while its
                ' keys are being enumerated.
                For Each key As String In ppln_List
                    ppln.Items.Remove(key)
                Next
                Select Case Repository
                    Case Store.RAM
                        'do nothing
                    Case Store.Database
                        Try
                            For Each key As String In ppln_Items_id
                                ' Rows are deleted by the ids collected during the scan, each
                                ' rendered for the wrapper's SQL syntax.
                                myWrapper.execute("delete from [" & TableName & "] where [id] = " & New DALVOTEC.Business.DataBase.Utilities.Formatter.Convert(myWrapper.Database).String(key))
                            Next
                        Catch ex As Exception
                            Throw ex
                        End Try
                End Select
            Next
            ' Writing the table back refreshes its one-month expiry in ASP.NET mode. If no table
            ' was stored, this stores the empty one that the getter returned.
            pHandler.Pipelines = pps
        End SyncLock
    End Sub

    ''' <summary>
    ''' Defined as get returning something, so it carries get's side effects: an expired entry is
    ''' deleted, Database mode may read a row, and an entry holding Nothing reads as absent.
    ''' </summary>
    Public Function exists(ByVal cacheID As String, ByVal id As String) As Boolean
        Dim _exists As Boolean = False
        _exists = Not [get](cacheID, id) Is Nothing
        If Me.Log_Active Then
            addLog(logActions.exist, cacheID, id, _exists.ToString)
        End If
        Return _exists
    End Function

    Public Function exists(ByVal cacheID As String, ByVal index As Integer) As Boolean
        Return Me.exists(cacheID, index.ToString)
    End Function

    Public Function exists(ByVal cacheID As String) As Boolean
        Return Me.exists(cacheID, String.Empty)
    End Function

#End Region

#Region "Metodi privati"

    Private Function get_RightPipeline(ByVal cacheID As String, ByVal id As String) As Pipeline
        ' Passes createIt True through the handler's public get, so a pipeline always comes back,
        ' stored or not.
        Return pHandler.get(calculate_pipeline_name(cacheID, id))
    End Function

    ''' <summary>
    ''' Example: TimeOut 2 with Scale.Week gives UtcNow plus 14 days. Month and Year convert TimeOut
    ''' with CInt, so values beyond the Integer range throw. A Scale value outside the enum leaves
    ''' DateTime.MinValue, which isExpired always reports as expired.
    ''' </summary>
    Private Function calculateTime() As DateTime
        Dim t As New DateTime
        Select Case TimeOutScale
            Case Scale.Second
                t = DateTime.UtcNow.AddSeconds(TimeOut)
            Case Scale.Minute
                t = DateTime.UtcNow.AddMinutes(TimeOut)
            Case Scale.Hour
                t = DateTime.UtcNow.AddHours(TimeOut)
            Case Scale.Day
                t = DateTime.UtcNow.AddDays(TimeOut)
            Case Scale.Week
                t = DateTime.UtcNow.AddDays(TimeOut * 7)
            Case Scale.Month
                t = DateTime.UtcNow.AddMonths(CInt(TimeOut))
            Case Scale.Year
                t = DateTime.UtcNow.AddYears(CInt(TimeOut))
        End Select
        Return t
    End Function

    ''' <summary>
    ''' Nothing counts as not expired. The comparison is against UTC, which matches calculateTime.
    ''' </summary>
    Private Function isExpired(ByVal item As Item) As Boolean
        Dim expired As Boolean = False
        If Not item Is Nothing Then
            If DateTime.UtcNow > item.AbsoluteExpiration Then
                expired = True
            Else
                expired = False
            End If
        End If
        Return expired
    End Function

    ''' <summary>
    ''' Trimming and lowercasing make "Users " and "users" the same name; a Nothing value throws.
    ''' </summary>
    Private Function format_names(ByVal value As String) As String
        Return value.Trim.ToLower
    End Function

    ''' <summary>
    ''' Example: ("Users","7") gives "users", while ("Users","") and ("","7") both give
    ''' "genericcacheid".
    ''' </summary>
    Private Function calculate_pipeline_name(ByVal cacheID As String, ByVal id As String) As String
        Dim pipe_name As String = String.Empty
        If DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText(id) AndAlso DALVOTEC.Business.DataBase.Utilities.Formatter.Contains.AnyText(cacheID) Then
            pipe_name = format_names(cacheID)
        Else
            pipe_name = format_names(genericCacheID)
        End If
        Return pipe_name
    End Function

    ''' <summary>
    ''' Example: ("Users"," 7 ") gives "users.7"; the pipeline name is not part of this key.
    ''' </summary>
    Private Function calculate_object_name(ByVal cacheID As String, ByVal id As String) As String
        Return format_names(cacheID) & "." & format_names(id)
    End Function

    ''' <summary>
    ''' Exposes the full-path id that Database mode uses as the row key.
    ''' </summary>
    Public Function get_ObjectID(ByVal cacheID As String, ByVal id As String) As String
        Return calculate_object_name_fullPath(cacheID, id)
    End Function

    ''' <summary>
    ''' Example: ("Users","7") gives "users.users.7", and ("Users","") gives
    ''' "genericcacheid.users.".
    ''' </summary>
    Private Function calculate_object_name_fullPath(ByVal cacheID As String, ByVal id As String) As String
        Return calculate_pipeline_name(cacheID, id) & "." & calculate_object_name(cacheID, id)
    End Function

#End Region

#Region "logger"

    ''' <summary>
    ''' Each name is written as the Message text of a log entry; count marks the periodic
    ''' AdvancedCount snapshot.
    ''' </summary>
    Public Enum logActions
        exist
        [get]
        [set]
        expired
        delete
        pipelineNothing
        itemNothing
        value
        count
    End Enum

    ''' <summary>
    ''' all writes every entry and expired writes only expired entries; the count snapshot is
    ''' written in both modes.
    ''' </summary>
    Public Enum LogVerbose
        all
        expired
    End Enum

    ''' <summary>
    ''' Start value meaning that this instance has written no snapshot yet; addLog compares against
    ''' the same NullDate call to detect its first run.
    ''' </summary>
    Private lastAdvancedlog As Date = DALVOTEC.Business.DataBase.Utilities.Formatter.Constants.NullDate(DALVOTEC.Business.DataBase.Utilities.Formatter.SqlSyntax.Undefined, True)

#Region "Variabili private"

    Private _log_Active As Boolean = False
    ''' <summary>
    ''' Specifica se attivare il logger
    ''' </summary>
    Public Property Log_Active() As Boolean
        Get
            Return _log_Active
        End Get
        Set(ByVal value As Boolean)
            _log_Active = value
        End Set
    End Property

    Private _log_Verbose As LogVerbose = LogVerbose.all
    ''' <summary>
    ''' Specifica la modalita' di scrittura del logger: verbosa, solo gli eventi di errore..
    ''' </summary>
    Public Property Log_Verbose() As LogVerbose
        Get
            Return _log_Verbose
        End Get
        Set(ByVal value As LogVerbose)
            _log_Verbose = value
        End Set
    End Property

    ''' <summary>
    ''' The default has no trailing separator, unlike any value passed through the setter.
    ''' </summary>
    Private _LogFolderName As String = "~/applicationLog"
    ''' <summary>
    ''' Specifica la locazione dell'xml di log
    ''' </summary>
    Public Property logFolderName() As String
        Get
            ' In ASP.NET mode the virtual path is mapped with Server.MapPath, which needs a
            ' current request. In Windows mode the stored text is returned as given, so the
            ' default "~/applicationLog" is used literally.
            If Target = Targets.ASPNET_Cache Then
                Return HttpContext.Current.Server.MapPath(_LogFolderName)
            End If
            Return _LogFolderName
        End Get
        Set(ByVal value As String)
            _LogFolderName = fixSlash(value)
        End Set
    End Property

    Private _logFileNamePrefix As String = "dfCache_"
    ''' <summary>
    ''' Prefisso del file di log
    ''' </summary>
    Public Property logFileNamePrefix() As String
        Get
            Return _logFileNamePrefix
        End Get
        Set(ByVal value As String)
            _logFileNamePrefix = value
        End Set
    End Property

#End Region

#Region "Proprietà private"

    ''' <summary>
    ''' Adds a trailing separator in the style the path already uses. "C:\logs" becomes "C:\logs\",
    ''' while "~/logs" and "logs" get "/". A path that already ends in either slash is returned
    ''' unchanged.
    ''' </summary>
    Private Function fixSlash(ByVal path As String) As String
        Dim UnixPath As String = path
        Try
            If Not (Microsoft.VisualBasic.Right(UnixPath, 1) = "\") And Not (Microsoft.VisualBasic.Right(UnixPath, 1) = "/") Then
                If UnixPath.Contains("\") Then
                    UnixPath &= "\"
                Else
                    If UnixPath.Contains("/") Then
                        UnixPath &= "/"
                    Else
                        UnixPath &= "/"
                    End If
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return UnixPath
    End Function

    ''' <summary>
    ''' Creates the folder and, when the day's file is missing, an XML file with an empty root, so
    ''' that writeLog can always Load it.
    ''' </summary>
    Private Sub controllaTarget(ByVal FolderName As String, ByVal XmlFileName As String)
        Try
            If IO.Directory.Exists(FolderName) = False Then
                MkDir(FolderName)
            End If
            If IO.File.Exists(XmlFileName) = False Then
                createXmlFile(XmlFileName)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The root is named ExceptionCollection; writeLog adds its entries under whatever root element
    ''' the file has.
    ''' </summary>
    Private Sub createXmlFile(ByVal XmlFileName As String)
        Try
            Dim xDoc As XmlDocument = New XmlDocument
            SyncLock xDoc
                Dim xdecl As XmlDeclaration = xDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing)
                'Create the root element
                Dim rootNode As XmlElement = xDoc.CreateElement("ExceptionCollection")
                xDoc.InsertBefore(xdecl, xDoc.DocumentElement)
                xDoc.AppendChild(rootNode)
                xDoc.Save(XmlFileName)
                xDoc = Nothing
            End SyncLock
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' One file per local day: the log folder joined with the prefix, Now as yyyyMMdd and ".xml",
    ''' for example "dfCache_" followed by the eight digits.
    ''' </summary>
    Private Function get_fileName() As String
        Return IO.Path.Combine(logFolderName, logFileNamePrefix & calculateFileName() & ".xml")
    End Function

    Private Function calculateFileName() As String
        Dim file As String = "df_errorLogger"
        Try
            file = Now.ToString("yyyyMMdd")
        Catch ex As Exception
            Throw ex
        End Try
        Return file
    End Function

#End Region

#Region "Metodi privati"

    Private Sub addLog(ByVal log As logActions, ByVal cacheID As String, ByVal id As String)
        Try
            addLog(log, cacheID, id, String.Empty)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Filters by Log_Verbose before writing. Then, regardless of that filter, it writes an
    ''' AdvancedCount snapshot on this instance's first call and again whenever DateDiff reports
    ''' more than five minutes since the last one. The snapshot time lives on the instance, so each
    ''' DFCache keeps its own five-minute rhythm.
    ''' </summary>
    Private Sub addLog(ByVal log As logActions, ByVal cacheID As String, ByVal id As String, ByVal AdditionalInformation As String)
        Try
            Dim writeThis As Boolean = False
            If Me.Log_Verbose = LogVerbose.all Then
                writeLog(log, cacheID, id, AdditionalInformation)
            Else
                If Me.Log_Verbose = LogVerbose.expired Then
                    If log = logActions.expired Then
                        writeLog(log, cacheID, id, AdditionalInformation)
                    End If
                End If
            End If
            If writeThis Then
                writeLog(log, cacheID, id, AdditionalInformation)
            End If
            'count
            Dim Go As Boolean = False
            If lastAdvancedlog = DALVOTEC.Business.DataBase.Utilities.Formatter.Constants.NullDate(DALVOTEC.Business.DataBase.Utilities.Formatter.SqlSyntax.Undefined, True) Then
                Go = True
            Else
                If DateDiff(DateInterval.Minute, lastAdvancedlog, Now) > 5 Then
                    Go = True
                End If
            End If
            If Go Then
                lastAdvancedlog = Now
                ' AdvancedCount walks every pipeline, so each snapshot costs a full pass over the
                ' table.
                writeLog(logActions.count, String.Empty, String.Empty, AdvancedCount)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Loads the day's file, prepends a cacheLog element holding Message, DateTime,
    ''' AdditionalInformation, CacheID and ID, and saves the whole file again. Any exception inside
    ''' is swallowed, so a logging failure here does not reach the cache call.
    ''' </summary>
    Private Sub writeLog(ByVal log As logActions, ByVal cacheID As String, ByVal id As String, ByVal AdditionalInformation As String)
        Try
            Dim fileName As String = get_fileName()
            controllaTarget(logFolderName, fileName)
            Dim xDoc As XmlDocument = New XmlDocument
            xDoc.Load(fileName)
            Dim xdecl As XmlDeclaration = xDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing)
            'Create the root element
            Dim rootNode As XmlElement = xDoc.CreateElement("cacheLog")
            ' PrependChild places each new entry first under the root, so the file reads newest
            ' first.
            xDoc.DocumentElement.PrependChild(rootNode)
            Dim MessageEl As XmlElement = xDoc.CreateElement("Message")
            Dim DateEl As XmlElement = xDoc.CreateElement("DateTime")

            Dim AdditionalInformationEl As XmlElement = xDoc.CreateElement("AdditionalInformation")
            Dim CacheIDEl As XmlElement = xDoc.CreateElement("CacheID")
            Dim IDEl As XmlElement = xDoc.CreateElement("ID")

            Dim Message As XmlText = xDoc.CreateTextNode(log.ToString)
            Dim logCacheID As XmlText = xDoc.CreateTextNode(cacheID)
            Dim logID As XmlText = xDoc.CreateTextNode(id)
            ' Local time in day/month/year order, unlike the UTC expiry times kept in each Item.
            Dim _DateTime As XmlText = xDoc.CreateTextNode(Now.ToString("dd/MM/yyyy HH:mm:ss"))
            Dim RequestReferer As XmlText = Nothing
            Dim FormContents As XmlText = Nothing
            Dim Querystring As XmlText = Nothing
            Dim AdditionalInformationText As XmlText = xDoc.CreateTextNode(AdditionalInformation)
            Dim PageReference As HttpContext = HttpContext.Current
            Try
                If Not PageReference.Request.ServerVariables("HTTP_REFERER") Is Nothing Then
                    RequestReferer = xDoc.CreateTextNode(PageReference.Request.ServerVariables("HTTP_REFERER"))
                Else
                    RequestReferer = xDoc.CreateTextNode(String.Empty)
                End If
            Catch ex As Exception
                RequestReferer = xDoc.CreateTextNode(String.Empty)
            End Try
            Try
                If Not PageReference.Request.Form Is Nothing Then
                    FormContents = xDoc.CreateTextNode(PageReference.Request.Form.ToString)
                Else
                    FormContents = xDoc.CreateTextNode(String.Empty)
                End If
            Catch ex As Exception
                FormContents = xDoc.CreateTextNode(String.Empty)
            End Try
            Try
                If Not PageReference.Request.QueryString Is Nothing Then
                    Querystring = xDoc.CreateTextNode(PageReference.Request.QueryString.ToString)
                Else
                    Querystring = xDoc.CreateTextNode(String.Empty)
                End If
            Catch ex As Exception
                Querystring = xDoc.CreateTextNode(String.Empty)
            End Try

            rootNode.AppendChild(MessageEl)
            rootNode.AppendChild(DateEl)
            rootNode.AppendChild(AdditionalInformationEl)
            rootNode.AppendChild(CacheIDEl)
            rootNode.AppendChild(IDEl)

            MessageEl.AppendChild(Message)
            DateEl.AppendChild(_DateTime)
            CacheIDEl.AppendChild(logCacheID)
            IDEl.AppendChild(logID)
            AdditionalInformationEl.AppendChild(AdditionalInformationText)

            xDoc.Save(fileName)
            xDoc = Nothing
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

#End Region

#End Region

End Class
