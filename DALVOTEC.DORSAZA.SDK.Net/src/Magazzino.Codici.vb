' Stores article photos and produces article codes, barcodes and price figures for the warehouse
' (Magazzino) table. Each method follows the same frame: it logs entry when SmartInspect logging
' is on, does its work inside Try, rewraps any exception through surroundEX with the class and
' method name, and logs exit in Finally. The Get_Codici overloads all funnel into the two-argument
' version, which fills a typed list and a COM-facing Collection with the same codes. The barcode
' generators loop, regenerating a candidate until it passes the existence and prefix checks.
Imports System.Data.OleDb
Imports DALVOTEC.DF_DBWrapper
Imports DALVOTEC.DF_DBWrapper.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.Web.Sito.Services.Gateway
Imports System.Drawing
Imports System.Web
Imports DALVOTEC.DF_Encryption.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Objects

Partial Public Class Magazzino
    Inherits DALVOTEC.DORSAZA.SDK.Net.Base

#Region "Vars"
#End Region


#Region "MasterEtichette.com"

    ''' <summary>
    ''' Reads the file at FotoFullPath into a byte array and writes it into FotoBin of the row whose
    ''' Codice matches. Only the front article photo is accepted as caller. On success the function
    ''' returns True; on any failure the exception is rethrown, so False is never actually returned
    ''' to a caller.
    ''' </summary>
    Private Function CheckIN_Image(ByVal Codice As String, ByVal FotoFullPath As String, ByVal Chiamante As OggettoFoto) As Boolean
        ' The method name for the log comes from the current stack frame, so the entry and leave
        ' lines name this method without a hard-coded string. The Finally block makes sure the
        ' leave line is written even when an exception escapes.
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        CheckIN_Image = False
        Try
            Dim SQL As String = String.Empty
            ' Any other OggettoFoto value stops the method here, before the file is read or the
            ' database touched. The catch below wraps this exception like any other.
            If Chiamante <> OggettoFoto.ARTICOLO_FotoFront Then Throw New Exception("Chiamante non valido")
            SQL = "UPDATE Magazzino SET FotoBin=? WHERE Codice = ?"
            ' The whole file is loaded into memory before either database branch runs, so a
            ' missing or unreadable file fails before any update is attempted.
            Dim fileContentAsByteArray = DALVOTEC.Business.Utilities.Security.Encryption.Serialization.File.Byte.Read(FotoFullPath)
            If MyBase.Database.DatabaseType = DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax.MySql Then
                ' MySQL goes through the wrapper's client, the photo and the code bound in order.
                MyBase.Database.Wrapper.Execute(SQL, MyBase.Database.BinaryParameter("@Picture", fileContentAsByteArray), MyBase.Database.Wrapper.Parameter("@Codice", Codice))
            Else
            ' Every database other than MySQL is updated through a dedicated OleDb connection
            ' opened from the wrapper's connection string. The Using blocks dispose the connection
            ' and command even when the update throws.
            Using cn As OleDbConnection = New OleDbConnection(MyBase.Database.Wrapper.ConnectionString)
            Using cmd As OleDbCommand = New OleDbCommand(SQL, cn)
            ' OleDb binds parameters by position, not by name, so the photo must be added before
            ' the code to match the order of the two ? placeholders in the UPDATE. The size is set
            ' to the exact byte length so the whole image is sent as LongVarBinary.
            Dim param As OleDbParameter = New OleDbParameter("@Picture", OleDbType.LongVarBinary, fileContentAsByteArray.Length, ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Current, fileContentAsByteArray)
            cmd.Parameters.Add(param)
            ' A Nothing code is bound as DBNull rather than left unset, so the parameter count
            ' still matches the placeholders.
            cmd.Parameters.AddWithValue("@Codice", If(Codice Is Nothing, CObj(DBNull.Value), Codice))
            cn.Open()
            cmd.ExecuteNonQuery()
            cn.Close()
            End Using
            End Using
            End If
            ' Reached only when no exception was thrown, so True means the UPDATE statement ran,
            ' though it may have matched zero rows.
            CheckIN_Image = True
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function
#End Region

#Region "Codici"

    ''' <summary>
    ''' Recupera l'elenco di tutti i codici articolo nel magazzino
    ''' </summary>
    ''' <returns>Elenco di tutti i codici articolo nel magazzino</returns>
    Public Function Get_Codici() As List(Of String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Get_Codici = New List(Of String)
        Try
            ' Passing -1 means no limit, because the full overload applies TOP only when top is
            ' greater than zero.
            Get_Codici = Get_Codici(-1)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Recupera l'elenco di tutti i codici articolo nel magazzino
    ''' </summary>
    ''' <param name="top">Num max di records da restituire - Se passato minore di zero non ci sono limiti</param>
    ''' <returns>Elenco di tutti i codici articolo nel magazzino</returns>
    Public Function Get_Codici(ByVal top As Integer) As List(Of String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Get_Codici = New List(Of String)
        Try
            ' Nothing is passed for the COM collection because the full overload replaces it with
            ' a new Collection on entry.
            Get_Codici = Get_Codici(top, Nothing)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Recupera l'elenco di tutti i codici articolo nel magazzino
    ''' </summary>
    ''' <param name="COM_Results">Proprietà per dll Com</param>
    ''' <returns>Elenco di tutti i codici articolo nel magazzino</returns>
    Public Function Get_Codici(ByRef COM_Results As Collection) As List(Of String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Get_Codici = New List(Of String)
        ' The collection is also reset here, so the caller gets a new, empty Collection even if
        ' the inner call fails early.
        COM_Results = New Collection
        Try
            Get_Codici = Get_Codici(-1, COM_Results)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Recupera l'elenco di tutti i codici articolo nel magazzino
    ''' </summary>
    ''' <param name="top">Num max di records da restituire - Se passato minore di zero non ci sono limiti</param>
    ''' <param name="COM_Results">Proprietà per dll Com</param>
    ''' <returns>Elenco di tutti i codici articolo nel magazzino</returns>
    Public Function Get_Codici(ByVal top As Integer, ByRef COM_Results As Collection) As List(Of String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        ' Both outputs start empty, so a query with no rows returns an empty list and an empty
        ' Collection rather than Nothing.
        Get_Codici = New List(Of String)
        COM_Results = New Collection
        Try
            Dim SQL As String = String.Empty
            If (top > 0) Then
                ' The limit is raised by one before the query is built. For example, top 5 sends
                ' TOP 6 and returns at most 5 codes.
                top += 1
                SQL = "SELECT DISTINCT TOP " & top & " [Codice] FROM [Magazzino] order by Codice"
            Else
                ' With no positive limit, every distinct code is requested, sorted by Codice.
                SQL = "SELECT DISTINCT [Codice] FROM [Magazzino] order by Codice"
            End If
            Dim recordValido = 0
            ' The query goes through Sql.PerDialetto together with the database's syntax before it
            ' is run. DISTINCT means the database has already removed duplicate codes.
            For Each codice As String In Database.Get_Collection_Strings(Global.DALVOTEC.DORSAZA.SDK.Net.Sql.PerDialetto(SQL, Database.SqlSyntax), New Collection)
                ' Codes that fail Formatter.Contains.Text, and codes that are a single tab
                ' character, are skipped and do not count toward the limit. So with top 2 and rows
                ' "A", tab, "B", the result is A and B.
                If Formatter.Contains.Text(codice) AndAlso codice <> vbTab Then
                    recordValido = recordValido + 1
                    ' The count is checked before the add. With the raised limit of 6, the sixth
                    ' valid code triggers the exit and is not added.
                    If (top > 0 AndAlso recordValido >= top) Then Exit For
                    Get_Codici.Add(codice)
                    COM_Results.Add(codice)
                End If
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Recupera l'elenco di tutti i codici articolo nel magazzino
    ''' </summary>
    ''' <param name="top">Num max di records da restituire - Se passato minore di zero non ci sono limiti</param>
    ''' <returns>Elenco di tutti i codici articolo nel magazzino</returns>
    Private Function Get_CodiciDescrizioni(ByVal top As Integer, ByRef COM_Results As Collection) As List(Of Articolo)
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Get_CodiciDescrizioni = New List(Of Articolo)
        COM_Results = New Collection
        Try
            ' [TOP] is a placeholder that the next lines either replace with a TOP clause or
            ' remove. Unlike Get_Codici there is no DISTINCT, so rows with the same Codice each
            ' become a separate Articolo.
            Dim SQL As String = "SELECT [TOP] [IDCodice] , [Codice] , [DescrizionesuEtichetta] FROM [Magazzino] order by Codice"
            If (top > 0) Then
                top += 1
                SQL = SQL.Replace("[TOP]", "TOP " & top.ToString)
            Else
                SQL = SQL.Replace("[TOP]", String.Empty)
            End If
            Dim recordValido = 0
            ' Each row becomes a new Articolo. A field is copied only when Formatter.Contains.Data
            ' accepts its value, otherwise the Articolo keeps its default for that property.
            For Each row As DataRow In Database.Wrapper.Get_DataRows(Global.DALVOTEC.DORSAZA.SDK.Net.Sql.PerDialetto(SQL, Database.SqlSyntax))
                Dim oggetto As New Articolo
                If Formatter.Contains.Data(row("IDCodice")) Then oggetto.ID = Convert.ToInt32(row("IDCodice"))
                If Formatter.Contains.Data(row("Codice")) Then oggetto.Codice = Convert.ToString(row("Codice"))
                If Formatter.Contains.Data(row("DescrizionesuEtichetta")) Then oggetto.Descrizione = Convert.ToString(row("DescrizionesuEtichetta"))
                ' Validity is judged on the code alone: a row with an unusable code is dropped
                ' even if its ID and description are present. Limit counting works as in
                ' Get_Codici.
                If Formatter.Contains.Text(oggetto.Codice) AndAlso oggetto.Codice <> vbTab Then
                    recordValido = recordValido + 1
                    If (top > 0 AndAlso recordValido >= top) Then Exit For
                    Get_CodiciDescrizioni.Add(oggetto)
                    COM_Results.Add(oggetto)
                End If
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function


    ''' <summary>
    ''' Generates EAN-13 codes with the given first digit until Identita.Exists reports one as
    ''' unused, and returns that code. The digit arrives as a string and is converted with CInt on
    ''' every attempt, so non-numeric input throws and is rewrapped by surroundEX.
    ''' </summary>
    Public Function Get_NewIdentita(ByVal firstDigitEAN13 As String) As String
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Get_NewIdentita = String.Empty
        Try
            Dim oGen As New Barcode.EAN13
            Dim ean13 As String = oGen.Generate(CInt(firstDigitEAN13))
            While DALVOTEC.DORSAZA.SDK.Net.Classi.Identita.Exists(ean13)
                ean13 = oGen.Generate(CInt(firstDigitEAN13))
            End While
            Get_NewIdentita = ean13
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' Writes three stock totals into the caller's variables: quantity times list price, quantity
    ''' times the average of current and last list price, and quantity times public price, all
    ''' without VAT.
    ''' </summary>
    Public Sub ValorizzaMagazzino(ByRef NOIVA As Double, ByRef PrezzoMedio As Double, ByRef PubblicoNOIVA As Double)
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Dim SQL As String = String.Empty
        Try
            ' Totale_2 is half the quantity times the sum of the list price and the last list
            ' price. For example, 10 pieces at 12 with a last price of 8 give 10 * 20 / 2 = 100.
            Dim row As DataRow = Database.Wrapper.Get_DataRow("SELECT Sum([Quantità]*[ListinosenzaIVA]) AS Totale_1, Sum([Quantità]*([ListinosenzaIVA]+[UltimoListinosenzaIVA])/2) AS Totale_2, Sum([Quantità]*[PubblicosenzaIVA]) AS Totale_3 FROM Magazzino")
            ' A SUM over no rows, or over only NULLs, yields NULL, which Formatter.Contains.Data
            ' is expected to reject. In that case the matching ByRef argument is left exactly as
            ' the caller passed it, not reset to zero.
            If Not row Is Nothing Then
                If Formatter.Contains.Data(row("Totale_1")) Then NOIVA = CDbl(row("Totale_1"))
                If Formatter.Contains.Data(row("Totale_2")) Then PrezzoMedio = CDbl(row("Totale_2"))
                If Formatter.Contains.Data(row("Totale_3")) Then PubblicoNOIVA = CDbl(row("Totale_3"))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an EAN-13 code that does not yet exist and does not start with the prefix that
    ''' bl.Get_Prefix reports. A caller-chosen first digit is used when
    ''' Funzioni.check_firstDigitEAN13 accepts it.
    ''' </summary>
    Public Function Get_Nuovo_EAN13(Optional ByVal firstDigitEAN13 As Integer = -1) As String
        'Eventuale primo digit rifiutato
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Get_Nuovo_EAN13 = String.Empty
        Try
            ' A rejected digit is not an error: it is replaced by -1, the same value as when no
            ' digit is given, and passed on to the generator as is.
            If Not Funzioni.check_firstDigitEAN13(firstDigitEAN13) Then
                firstDigitEAN13 = -1
            End If

            ' The nullable result lets every later check distinguish between having no prefix and
            ' having one.
            Dim PrefissoBilancia As Integer? = bl.Get_Prefix()

            'Controllo compatibilità eventuale firstDigitEAN13 selezionato con Prefisso articoli bilancia (Default:2)
            If firstDigitEAN13 <> -1 AndAlso PrefissoBilancia IsNot Nothing Then
                If PrefissoBilancia = firstDigitEAN13 Then
                    Throw New Exception("Primo digit incompatibile con codice prefisso bilancia elettronica")
                End If
            End If

            Dim oGen As New Barcode.EAN13
            Dim ean13 As String = String.Empty
            While (True)
                'Leggo barcode generato nell'immediato uscendo dal ciclo e valorizzando il return altrimenti proseguo alla generazione del successivo
                'Check Prefisso  bilancia elettronica sui barcode
                ean13 = oGen.Generate(firstDigitEAN13)
                ' With no prefix, the only test is that Exists_EAN13 does not find the candidate.
                If PrefissoBilancia Is Nothing Then
                    'Verifico solo che il barcode non sia già esistente
                    If Not Exists_EAN13(ean13, "") Then
                        Get_Nuovo_EAN13 = ean13
                        Exit While
                    End If
                Else
                    'Verifico che non sia corrispondente al barcode prefisso e che non esista
                    If Not CDbl(ean13.Substring(0, 1)) = CDbl(PrefissoBilancia) AndAlso Not Exists_EAN13(ean13, "") Then
                        Get_Nuovo_EAN13 = ean13
                        Exit While
                    End If
                End If

                ' End Check Prefisso  bilancia elettronica
            End While
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Markup is computed as a percentage of list price and rounded to two decimals. For example,
    ''' list 80 and public 100 give 100 * 20 / 80 = 25. A list price of zero or less returns 0,
    ''' which also avoids dividing by zero.
    ''' </summary>
    Public Function Get_RicaricoPercentuale(ByVal Listino As Double, ByVal PubblicosenzaIVA As Double) As Single
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Get_RicaricoPercentuale = 0
        Try
            If Listino > 0 Then Get_RicaricoPercentuale = CSng(Math.Round(100 * (PubblicosenzaIVA - Listino) / Listino, 2))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

    ''' <summary>
    ''' This reverses Get_RicaricoPercentuale: list 80 with markup 25 gives 80 + 80 * 25 / 100 =
    ''' 100. A list price of zero or less returns 0 whatever the markup, and a negative markup
    ''' lowers the price.
    ''' </summary>
    Public Function Get_PubblicoRicaricato(ByVal Listino As Double, ByVal Ricarico As Single) As Double
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Get_PubblicoRicaricato = 0
        Try
            If Listino > 0 Then Get_PubblicoRicaricato = Listino + (Listino * Ricarico / 100)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(DORSAZAApplication.FashionDMS.ToString & "." & Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Try
    End Function

End Class
