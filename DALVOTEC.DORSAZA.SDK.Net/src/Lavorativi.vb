' Keeps the list of worked days in the GiorniLavorati table. A day can be added with an optional
' note, checked for, deleted singly or all at once, listed newest first, and the earliest day read
' back. Every query goes straight to the Database wrapper from Base, and unlike Istanza nothing is
' cached. Each method logs entry and exit to SmartInspect when logging is enabled, with the exit
' call in Finally so it is logged on failure too. Inserting calls Exists first and writes only
' when the day is absent, reporting a duplicate through the Message event.
Imports DALVOTEC.DORSAZA.SDK.Net.Core
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports Gurock.SmartInspect

Public Class Lavorativi
    Inherits Base

#Region "Eventi"

    ''' <summary>
    ''' Raised only by Set(DateTime, String) when the day is already recorded.
    ''' </summary>
    Public Event Message(ByVal Message As String)

#End Region

#Region "Costructors"

    Public Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub New()

    End Sub

#End Region

#Region "Methods"

    Public Sub Delete_ALL()

        If smartinspect.LogEnabled Then smartinspect.Logger.EnterMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Try

            ' Removes every row of GiorniLavorati, passing show_error:=False to the wrapper's
            ' Execute.
            Me.Database.Wrapper.Execute("DELETE FROM [GiorniLavorati]" _
                                        , show_error:=False)

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If smartinspect.LogEnabled Then smartinspect.Logger.LeaveMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Cancella il giorno di lavoro specificato
    ''' </summary>
    ''' <param name="Giorno">giorno da cancellare</param>
    Public Sub Delete(ByVal Giorno As DateTime)

        If smartinspect.LogEnabled Then smartinspect.Logger.EnterMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Try

            ' Rows are matched on Data in the same Formatter.Convert.Date form that Set writes, so
            ' a day saved through Set is found again by the same DateTime value.
            Me.Database.Wrapper.Execute("DELETE FROM [GiorniLavorati] WHERE Data = " & Formatter.Convert.Date(Giorno))

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If smartinspect.LogEnabled Then smartinspect.Logger.LeaveMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Verifica se il giorno esiste 
    ''' </summary>
    ''' <param name="Giorno">Giorno da verificare se esiste</param>
    Public Function Exists(ByVal Giorno As DateTime) As Boolean

        If smartinspect.LogEnabled Then smartinspect.Logger.EnterMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)

        Dim result As Boolean = False

        Try


            ' Uses the same Data comparison as Delete; Set relies on this check to avoid storing a
            ' day twice.
            result = Database.Wrapper.Exists("SELECT IDGiorno FROM [GiorniLavorati] WHERE Data = " & Formatter.Convert.Date(Giorno))


        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If smartinspect.LogEnabled Then smartinspect.Logger.LeaveMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Inserisce un giorno di lavoro
    ''' </summary>
    ''' <param name="Giorno">Giorno di lavoro</param>
    Public Function [Set](ByVal Giorno As DateTime) As Boolean

        If smartinspect.LogEnabled Then smartinspect.Logger.EnterMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)

        Dim resultSQL As Boolean = False

        Try

            ' Delegates with an empty note, so the duplicate check and the insert are those of
            ' Set(DateTime, String), and entry and exit are logged for both methods.
            resultSQL = [Set](Giorno, String.Empty)

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If smartinspect.LogEnabled Then smartinspect.Logger.LeaveMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return resultSQL

    End Function

    ''' <summary>
    ''' Inserisce un giorno di lavoro
    ''' </summary>
    ''' <param name="Giorno">Giorno di lavoro</param>
    ''' <param name="Note">note</param>
    Public Function [Set](ByVal Giorno As DateTime, ByVal Note As String) As Boolean

        If smartinspect.LogEnabled Then smartinspect.Logger.EnterMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)

        Dim resultSQL As Boolean = False

        Try

            ' The day is logged before the existence check, so duplicate attempts also appear in
            ' the log.
            If smartinspect.LogEnabled Then smartinspect.Logger.LogDateTime("Giorno", Giorno)

            Dim query As String = String.Empty
            ' When the day already exists, query stays empty, nothing is executed and the
            ' result is False.
            If Not Exists(Giorno) Then

                ' Note is bracketed in the column list, and data_creazione is filled with
                ' Formatter.Constants.Date rather than with a value from the caller.
                query = "INSERT INTO [GiorniLavorati] "
                query &= "("
                query &= "Data,"
                query &= "[Note],"
                query &= "data_creazione"
                query &= ")"
                query &= " VALUES "
                query &= "("
                ' Data uses the same Formatter.Convert.Date form as Exists and Delete, so a stored
                ' day compares equal in later lookups; the note goes through
                ' Formatter.Convert.String.
                query &= Formatter.Convert.Date(Giorno) & ","
                query &= Formatter.Convert.String(Note) & ","
                query &= Formatter.Constants.Date
                query &= ")"

            Else
                RaiseEvent Message("Giorno lavorativo già esistente!")
            End If

            ' [ INSERT SQL ]
            If Formatter.Contains.Text(query) Then resultSQL = Me.Database.Wrapper.Execute(query)

        Catch ex As Exception
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If smartinspect.LogEnabled Then smartinspect.Logger.LeaveMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return resultSQL

    End Function

    ''' <summary>
    ''' Restituisce la lista dei giorni lavorati
    ''' </summary>
    ''' <param name="COM_Results">dati di ritorno, metodo utilizzato per le interfacce COM</param>
    Public Function Get_Giorni(ByRef COM_Results As Collection) As Generic.List(Of DateTime)

        If smartinspect.LogEnabled Then smartinspect.Logger.EnterMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)

        Dim query As String = String.Empty

        Dim items As New Generic.List(Of DateTime)
        ' COM_Results is replaced with a new Collection before the query runs, so the caller's
        ' previous collection is never filled, even when the method fails.
        COM_Results = New Collection

        Try

            Dim count As Integer = 0
            Dim giorno As DateTime

            query = String.Empty
            ' DISTINCT with ORDER BY DESC yields each date once, newest first, and items and
            ' COM_Results both receive the dates in that order.
            query = "SELECT DISTINCT [DATA] FROM [GiorniLavorati] ORDER BY [DATA] DESC"

            count = 0
            ' Get_Collection_Strings returns the dates as strings, and each is turned into a
            ' DateTime by Visual Basic's implicit String-to-Date conversion before
            ' Formatter.Is.Date filters it; a string that cannot be converted throws and ends the
            ' whole listing.
            For Each val As String In Database.Get_Collection_Strings(query, New Collection)
                giorno = val
                If Formatter.Is.Date(giorno) Then
                    count = count + 1
                    items.Add(giorno)
                    COM_Results.Add(giorno)
                End If
            Next

        Catch ex As Exception
            ' This does not go through surroundEX; the new exception's message is only the type
            ' name and method name.
            Throw New Exception(Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If smartinspect.LogEnabled Then smartinspect.Logger.LeaveMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return items

    End Function

    ''' <summary>
    ''' Restituisce il primo giorno lavorativo inserito
    ''' </summary>
    Public Function Get_PrimoGiorno() As Date

        If smartinspect.LogEnabled Then smartinspect.Logger.EnterMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)

        ' NullDate(True) is only a starting value, because the inner Try assigns either the query
        ' result or Date.Now.
        Dim firstDay As DateTime = Formatter.Constants.NullDate(True)

        Try

            Try

                ' [>0.7.539] --------------------------------

                ' Determino il primo giorno lavorativo
                firstDay = Me.Database.Wrapper.Get_SingleData("SELECT Min(GiorniLavorati.Data) AS FirstDay FROM GiorniLavorati")

            Catch ex As Exception
                ' Any failure in running the query or in converting its result to DateTime falls
                ' back to the current date and time instead of raising.
                firstDay = Date.Now()
            End Try

            ' A result that Formatter.Is.Date rejects also becomes Date.Now, so callers get the
            ' current moment rather than a sentinel when no usable first day is stored.
            If Not Formatter.Is.Date(firstDay) Then firstDay = Date.Now()

        Catch ex As Exception
            ' Only failures outside the inner Try, such as in Formatter.Is.Date, reach surroundEX
            ' here.
            Throw Me.surroundEX(ex, Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If smartinspect.LogEnabled Then smartinspect.Logger.LeaveMethod(Enums.DORSAZAApplication.System.ToString & "." & Me.GetType().Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return firstDay

    End Function

#End Region

End Class
