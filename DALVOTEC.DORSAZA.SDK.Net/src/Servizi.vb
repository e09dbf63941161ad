' Loads service records from the Servizi table into Servizio objects, looked up by numeric ID or
' by service code, and checks whether a code is present. The public get overloads build a SELECT,
' fetch one DataRow through the inherited Database wrapper and hand it to the private get, which
' maps its columns onto a new Servizio. Every method logs entry and exit through SmartInspect when
' logging is enabled, and rethrows any exception wrapped by surroundEX with the class and method
' name.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Public Class Servizi
    Inherits Base


    Public Event Message(ByVal Message As String)


    ''' <summary>
    ''' Hands the connection string to Base, which owns the Database wrapper the queries below use.
    ''' </summary>
    Sub New(ByVal connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Sub New()

    End Sub

    ''' <summary>
    ''' Maps one DataRow onto a Servizio, copying each column only when DF.Formatter.Contains.Data
    ''' accepts its value, so absent columns keep the object's defaults.
    ''' </summary>
    Private Function [get](ByVal dr As DataRow) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Servizio
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)

        ' Assigned before the Try, so a Nothing row yields an empty Servizio rather than Nothing.
        [get] = New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Servizio

        Try
            If Not dr Is Nothing Then

                If DF.Formatter.Contains.Data(dr("IDServizio")) Then [get].ID = Convert.ToInt32(dr("IDServizio"))

                ' The cache key is read after ID is set, so it reflects IDServizio when that
                ' column holds data.
                Dim cacheID As Integer = [get].ID
                ' With Cache set to False here, the condition below is true and the row is mapped
                ' from its columns; the cache lookup and store depend on Cache being True.
                Me.Cache = False

                If Not Me.Cache OrElse (Me.Cache AndAlso Not DF_cache.exists(Objects.Enums.cacheIDs.SERVIZIO.ToString, cacheID)) Then


                    If DF.Formatter.Contains.Data(dr("Codice_Servizio")) Then [get].Codice = Convert.ToString(dr("Codice_Servizio"))
                    If DF.Formatter.Contains.Data(dr("Descrizione")) Then [get].Descrizione = Convert.ToString(dr("Descrizione"))

                    If DF.Formatter.Contains.Data(dr("ListinosenzaIVA")) Then [get].ListinoNoIVA = Convert.ToDecimal(dr("ListinosenzaIVA"))
                    If DF.Formatter.Contains.Data(dr("PubblicosenzaIVA")) Then [get].PubblicoNoIVA = Convert.ToDecimal(dr("PubblicosenzaIVA"))
                    ' IVA goes through Decimal before Single, so the column is read as a Decimal
                    ' and then narrowed to Single.
                    If DF.Formatter.Contains.Data(dr("IVA")) Then [get].IVA = Convert.ToSingle(Convert.ToDecimal(dr("IVA")))
                    If DF.Formatter.Contains.Data(dr("Note")) Then [get].Note = Convert.ToString(dr("Note"))

                    ' The associated user is resolved by passing the raw iduser value to
                    ' Classi.Sicurezza.Get_Utente, which adds a second lookup per row.
                    If DF.Formatter.Contains.Data(dr("iduser")) Then [get].UtenteAssociato = Classi.Sicurezza.Get_Utente(dr("iduser"))
                    If Not [get] Is Nothing AndAlso Me.Cache Then DF_cache.set(Objects.Enums.cacheIDs.SERVIZIO.ToString, cacheID, [get])

                Else
                    [get] = DF_cache.get(Objects.Enums.cacheIDs.SERVIZIO.ToString, cacheID)
                End If

            End If

        Catch ex As Exception
            ' Wrapping keeps the failing method's name in the exception; the Finally block still
            ' logs the exit.
            Throw surroundEX(ex, Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)
        End Try
    End Function

    Public Function [get](ByVal codice As String) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Servizio
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)

        [get] = New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Servizio
        Try
            ' The code is formatted by DF.Formatter.Convert.String before it is joined into the
            ' WHERE clause, while the integer overload below appends id directly.
            [get] = Me.get(Me.Database.Wrapper.Get_DataRow("SELECT * FROM [Servizi] WHERE Codice_Servizio = " & DF.Formatter.Convert.String(codice)))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)

        End Try

    End Function

    Public Function [get](ByVal id As Integer) As DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Servizio
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)

        [get] = New DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Servizio
        Try

            [get] = Me.get(Me.Database.Wrapper.Get_DataRow("SELECT * FROM [Servizi] WHERE IDServizio = " & id))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)

        End Try

    End Function

    Public Function Exists(ByVal codice As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Objects.Enums.DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)

        Exists = False
        Try
            Dim query As String = "SELECT IDServizio FROM [Servizi] WHERE [Codice_servizio] = " & DF.Formatter.Convert.String(codice)
            ' The result comes only from the wrapper's Exists; the False set above is returned
            ' only if that call returns False, since errors are rethrown.
            Exists = Me.Database.Wrapper.Exists(query)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Objects.Enums.DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & (New System.Diagnostics.StackTrace()).GetFrame(0).GetMethod().Name)

        End Try


    End Function


End Class
