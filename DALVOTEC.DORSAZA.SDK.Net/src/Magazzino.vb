' Looks up stock items (Articolo) in the Magazzino table by code, EAN13, original code or
' description, and offers several list-returning Get_Articoli shortcuts. Each public Get overload
' funnels into one private Get, which calls lookup to collect matching IDCodice values, then loads
' either one item or a list and puts the same results in a COM-style Collection. When the searched
' EAN13 is valid, lookup returns only the technical item's ID, and a technical item whose Codice
' is "*" is turned into a new saved item carrying that barcode. Each constructor builds the bl
' helper from the base class's connection string, so Database must be ready before any search.
' Each Get, Get_Articoli and lookup method logs entry and exit through SmartInspect when logging
' is enabled, and rethrows failures wrapped by surroundEX with its type and method name.
Imports System.IO
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.DORSAZA.SDK.Net.BLL
Partial Public Class Magazzino
  Inherits Base

#Region "Dichiarazioni"
  Public Event Message As MessageEventHandler
  ''' <summary>
  ''' Helper created by each constructor on the same connection string as Database; the Get methods
  ''' use it for is_EAN13 checks, Get_Prefix and prepare_Item, so it must exist before any search
  ''' runs.
  ''' </summary>
  Dim bl As BilanciaElettronica
#End Region ''Dichiarazioni

#Region "New"
  Sub New(ByVal connectionString As String)
    MyBase.New(connectionString)
    bl = New BilanciaElettronica(Me.Database.Wrapper.ConnectionString)
  End Sub

  ''' <summary>
  ''' No explicit MyBase.New here, so the parameterless base constructor runs first and must leave
  ''' Me.Database usable, or the next line fails.
  ''' </summary>
  Sub New()

    bl = New BilanciaElettronica(Me.Database.Wrapper.ConnectionString)
  End Sub

  Public Sub New(ByVal configFile As FileInfo)
    MyBase.New(configFile)
    bl = New BilanciaElettronica(Me.Database.Wrapper.ConnectionString)
  End Sub

#End Region ''New

#Region "Get"

  ''' <summary>
  ''' Restituisce il primo articolo che trova con uno qualsiasi dei campi passati.
  ''' </summary>
  Public Function [Get](ByVal CaricaVarianti As Boolean, _
                          Optional ByVal codice As String = "", _
                          Optional ByVal EAN13 As String = "", _
                          Optional ByVal codiceOriginale As String = "", _
                          Optional ByVal Descrizione As String = "") As Articolo
    ' The logged name comes from frame 0 of a new StackTrace, which is this method itself. It is
    ' built only when logging is on, so the stack walk is skipped otherwise.
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    ' Default result is a blank Articolo, so a search with no match returns an empty item rather
    ' than Nothing.
    [Get] = New Articolo

    Try
      ' Passing Nothing for the list and the collection sends those ByRef outputs to temporaries
      ' that are thrown away. Top keeps its default of 1.
      [Get] = [Get](CaricaVarianti, Nothing, Nothing, codice, EAN13, codiceOriginale, Descrizione)

    Catch ex As Exception
      ' The original exception is wrapped with "type.method" context and rethrown. The Finally
      ' block below still runs and logs whatever [Get] holds at that moment.
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then
        SmartInspect.LogObjects.Articolo([Get])
        SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
      End If
    End Try

  End Function

  ''' <summary>
  ''' Restituisce il primo articolo che trova con uno qualsiasi dei campi passati.
  ''' </summary>
  Public Function [Get](Optional ByVal codice As String = "", _
                          Optional ByVal EAN13 As String = "", _
                          Optional ByVal codiceOriginale As String = "", _
                          Optional ByVal Descrizione As String = "") As Articolo
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    [Get] = New Articolo

    Try
      ' Same as the first overload, but variants are always loaded (CaricaVarianti True).
      [Get] = [Get](True, Nothing, Nothing, codice, EAN13, codiceOriginale, Descrizione)

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then
        SmartInspect.LogObjects.Articolo([Get])
        SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
      End If
    End Try

  End Function

  ''' <summary>
  ''' Restituisce il PRIMO articolo incontrato
  ''' </summary>
  Public Function [Get](ByRef COM_Results As Collection, _
                          Optional ByVal codice As String = "", _
                          Optional ByVal EAN13 As String = "", _
                          Optional ByVal codiceOriginale As String = "", _
                          Optional ByVal Descrizione As String = "", _
                          Optional ByVal Top As Integer = 1) As Articolo
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    [Get] = New Articolo

    Try
      ' The private Get replaces COM_Results with a new Collection, so anything the caller put in
      ' it is lost. With the default Top of 1, lookup returns at most one ID, so the multi-item
      ' path is reached only when Top is 0 or greater than 1.
      [Get] = [Get](True, Nothing, COM_Results, codice, EAN13, codiceOriginale, Descrizione, Top)

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then
        SmartInspect.LogObjects.Articolo([Get])
        SmartInspect.Logger.LogCollection("toReturn", COM_Results)
        SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
      End If
    End Try

  End Function

  ''' <summary>
  ''' Restituisce il PRIMO articolo incontrato
  ''' </summary>
  Public Function [Get](ByRef Articoli As List(Of Articolo), _
                        Optional ByVal codice As String = "", _
                        Optional ByVal EAN13 As String = "", _
                        Optional ByVal codiceOriginale As String = "", _
                        Optional ByVal Descrizione As String = "", _
                        Optional ByVal Top As Integer = 1) As Articolo
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    [Get] = New Articolo

    Try
      ' Articoli is reassigned only when more than one ID is found. With zero or one match, the
      ' caller's list is left as it was.
      [Get] = [Get](True, Articoli, Nothing, codice, EAN13, codiceOriginale, Descrizione, Top)

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then
        SmartInspect.LogObjects.Articolo([Get])
        SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
      End If
    End Try

  End Function

  ''' <summary>
  ''' Restituisce il PRIMO articolo incontrato
  ''' </summary>
  Private Function [Get](ByVal CaricaVarianti As Boolean, _
                         ByRef Articoli As List(Of Articolo), _
                         ByRef COM_Results As Collection, _
                         Optional ByVal codice As String = "", _
                         Optional ByVal EAN13 As String = "", _
                         Optional ByVal codiceOriginale As String = "", _
                         Optional ByVal Descrizione As String = "", _
                         Optional ByVal Top As Integer = 1) As Articolo
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    [Get] = New Articolo

    Dim IDs As List(Of Integer)

    Try
      ' The collection is replaced before lookup runs, so when nothing matches the caller receives
      ' an empty Collection and the blank Articolo.
      COM_Results = New Collection()

      IDs = lookup(codice, EAN13, codiceOriginale, Descrizione, Top)
      If SmartInspect.LogEnabled Then SmartInspect.Logger.LogInt("Trovati articoli", IDs.Count)

      'NOTA BENE: se hanno inserito solo il codice, e per caso i primi 12 caratteri 
      'dell'EAN13 sono presenti sul db (prefisso da foxpro)... ne prendo uno a caso e gli creo l'articolo EAN13
      If IDs.Count = 1 Then
        ' With exactly one ID, the item is loaded through the [Get](Integer, Boolean) overload,
        ' which passes CaricaVarianti on.
        [Get] = [Get](IDs(0), CaricaVarianti)

        ' Both conditions together hold only when lookup took its EAN13 branch. That branch
        ' returns just the technical item's ID, so this block runs when that item has Codice "*".
        If [Get].Codice = "*" AndAlso bl.is_EAN13(EAN13) Then
          'assegno il codice ean13 al codice 
          [Get].EAN13 = EAN13

          'lookup fa tutti i controlli sull'EAN13 ma non l'ean13 ma nei risultati restituisce un articolo "sporco" inizilizzato diversamente
          [Get] = bl.prepare_Item([Get])

          ' If the scanned barcode is already taken, the first 12 digits are kept and the last
          ' digit is tried from 0 to 9. For example, "800123456789" & i gives "8001234567890" up
          ' to "8001234567899", and the first free one is used. The exclusion "*" looks the code
          ' up in the table (a scale code alone would count as taken) among the other items.
          If Exists_EAN13(EAN13, "*") Then
            ' Becomes True as soon as one of the ten last-digit candidates is free.
            ' EAN13.Substring(0, 12) needs at least 12 characters, otherwise it throws.
            Dim trovatoLibero As Boolean = False
            For i As Integer = 0 To 9
              If Classi.Magazzino.Exists_EAN13(EAN13.Substring(0, 12) & i, "*") = False Then
                [Get].EAN13 = EAN13.Substring(0, 12) & i
                trovatoLibero = True
                Exit For
              End If
            Next
            ' All ten variants from "…0" to "…9" are taken, so a fresh code comes from
            ' Get_Nuovo_EAN13 instead.
            If trovatoLibero = False Then
              [Get].EAN13 = Classi.Magazzino.Get_Nuovo_EAN13()
            End If
          End If

          'Adesso ricalcolo il prezzo no iva . altrimenti tengo quello non formatto che arriva da foxpro = IVATO
          Dim m As New Math()
          ' Derived from PubblicoIVA and the IVA rate only after the barcode is settled. This
          ' keeps the net price of the new item consistent with its gross price.
          [Get].PubblicoNoIVA = m.Percentuale_Scorpora(CDbl([Get].PubblicoIVA), [Get].IVA)
          ' Saves the new item before it is added to COM_Results. It must come after the EAN13 and
          ' price assignments so that the stored row carries both.
          Classi.Magazzino.Set([Get])

        End If
        ' The single item goes into the collection whether or not the "*" branch ran.
        COM_Results.Add([Get])

      ElseIf IDs.Count > 1 Then
        ' The other Get_Articoli overload loads every ID and fills COM_Results. The first entry is
        ' returned; outside the EAN13 branch, lookup's IDs come ordered by Codice.
        Articoli = Get_Articoli(IDs, COM_Results)
        ' Guards against an empty list, in which case the blank Articolo stays as the result.
        If Articoli.Count > 0 Then [Get] = Articoli.Item(0)
      End If

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then
        SmartInspect.LogObjects.Articolo([Get])
        SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
      End If
    End Try

  End Function

  ''' <summary>
  ''' Returns the IDCodice values to load, in one of two modes: a valid EAN13 selects only the
  ''' technical item; otherwise the text fields are OR-combined into a filtered, optionally limited
  ''' query.
  ''' </summary>
  Private Function lookup(Optional ByVal codice As String = "", _
                         Optional ByVal EAN13 As String = "", _
                         Optional ByVal codiceOriginale As String = "", _
                         Optional ByVal descrizione As String = "", _
                         Optional ByVal Top As Integer = 1) As List(Of Integer)
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    lookup = New List(Of Integer)

    Try
      If SmartInspect.LogEnabled Then
        SmartInspect.Logger.LogString("codice", codice)
        SmartInspect.Logger.LogString("EAN13", EAN13)
        SmartInspect.Logger.LogString("codiceOriginale", codiceOriginale)
        SmartInspect.Logger.LogString("descrizione", descrizione)
        SmartInspect.Logger.LogInt("Top", Top)
      End If

      Dim Sql As String = String.Empty
      ' A valid EAN13 overrides everything else. Codice, the descriptions and Top are ignored, and
      ' the result is just the technical item's ID if its row exists.
      If bl.is_EAN13(EAN13) Then

        Dim prefix As Integer? = bl.Get_Prefix
        Sql = "SELECT [IDCodice] FROM Magazzino WHERE [IDCodice] = " & Me.Get_ArticoloTecnico.ID

      Else

        ' Every criterion is appended as "OR …" inside the parentheses. Seeding them with 1<>1
        ' means that when no field is filled the condition is false and no rows come back, rather
        ' than the whole table.
        Sql = "SELECT [TOP] IDCodice FROM Magazzino WHERE 1=1 AND ( 1<>1 [WHERE] )"

        ' Top 5 gives "SELECT  TOP 5 IDCodice …". A Top of 0 or below removes the placeholder, so
        ' there is no row limit.
        If Top > 0 Then
          Sql = Sql.Replace("[TOP]", " TOP " & Top.ToString)
        Else
          Sql = Sql.Replace("[TOP]", String.Empty)
        End If

        Dim WHERE_CUSTOM As String = String.Empty
        ' A codice made of a single tab character is the only criterion used in this case. The
        ' EAN13, original-code and description fields are then ignored.
        If codice = Chr(9) Then ' TAB
          WHERE_CUSTOM &= " OR Codice = '" & codice & "'"
        Else

          ' Each field that Formatter.Contains.Text accepts adds one OR term, so a row qualifies
          ' if any field matches. For example, codice "A1" plus descrizione "vite" yields "( 1<>1
          ' OR Codice = <A1> OR DescrizionesuEtichetta LIKE <%vite%> OR DescrizioneSecondaria LIKE
          ' <%vite%> )".
          If Formatter.Contains.Text(codice) Then WHERE_CUSTOM &= " OR Codice = " & Formatter.Convert.String(codice)
          If Formatter.Contains.Text(EAN13) Then WHERE_CUSTOM &= " OR EAN13 = " & Formatter.Convert.String(EAN13)
          If Formatter.Contains.Text(codiceOriginale) Then WHERE_CUSTOM &= " OR CodiceOriginale = " & Formatter.Convert.String(codiceOriginale)
          If Formatter.Contains.Text(descrizione) Then
            ' The description is wrapped in % on both sides, so it matches anywhere within either
            ' description column.
            WHERE_CUSTOM &= " OR DescrizionesuEtichetta LIKE " & Formatter.Convert.String("%" & descrizione & "%")
            WHERE_CUSTOM &= " OR DescrizioneSecondaria LIKE " & Formatter.Convert.String("%" & descrizione & "%")
          End If

        End If

        ' Sorting by Codice decides which rows survive a TOP limit and the order of the returned
        ' IDs.
        Sql = Sql.Replace("[WHERE]", WHERE_CUSTOM) & " order by Codice"

      End If

      ' Both SQL shapes pass through Sql.PerDialetto with the database's SqlSyntax before they are
      ' executed.
      Dim dt As DataTable = Me.Database.Wrapper.Get_DataTable(Global.DALVOTEC.DORSAZA.SDK.Net.Sql.PerDialetto(Sql, Database.SqlSyntax))
      If SmartInspect.LogEnabled Then SmartInspect.Logger.LogDataTable(dt)

      For Each dr As DataRow In Me.Database.Wrapper.Get_DataRows(dt)
        ' Only the IDCodice column is read from each row, converted with CInt, in the order the
        ' query returned.
        lookup.Add(CInt(dr("IDCodice")))
      Next

      If SmartInspect.LogEnabled Then SmartInspect.Logger.LogCollection("toReturn", lookup)

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    End Try

  End Function

  ''' <summary>
  ''' [IMPORTANTE] Mi serve il DescrizioneSuEtichetta
  ''' </summary>
  Public Function Get_Articoli(soloCodiciDescrizioni As Boolean, top As Integer) As List(Of Articolo)
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    Get_Articoli = New List(Of Articolo)

    Try
      ' Forwards with no collection, so no COM results are produced for the caller.
      Get_Articoli = Get_Articoli(soloCodiciDescrizioni, top, Nothing)

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    End Try

  End Function

  ''' <summary>
  ''' [IMPORTANTE] Mi serve il DescrizioneSuEtichetta
  ''' </summary>
  Public Function Get_Articoli(top As Integer) As List(Of Articolo)
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    Get_Articoli = New List(Of Articolo)

    Try
      ' Forwards an empty string as the first argument, together with the given top and no
      ' collection.
      Get_Articoli = Get_Articoli(String.Empty, top, Nothing)

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    End Try

  End Function

  ''' <summary>
  ''' [IMPORTANTE] Mi serve il DescrizioneSuEtichetta
  ''' </summary>
  Public Function Get_Articoli() As List(Of Articolo)
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    Get_Articoli = New List(Of Articolo)

    Try
      ' Forwards an empty string and no collection to the two-argument overload, without any top
      ' value.
      Get_Articoli = Get_Articoli(String.Empty, Nothing)

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    End Try

  End Function

  ''' <summary>
  ''' [IMPORTANTE] Mi serve il DescrizioneSuEtichetta
  ''' </summary>
  Public Function Get_Articoli(soloCodiciDescrizioni As Boolean) As List(Of Articolo)
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    Get_Articoli = New List(Of Articolo)

    Try
      ' Passes a top of 0 together with the flag.
      Get_Articoli = Get_Articoli(soloCodiciDescrizioni, 0)

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    End Try

  End Function

  ''' <summary>
  ''' [IMPORTANTE] Mi serve il DescrizioneSuEtichetta
  ''' </summary>
  Public Function Get_Articoli(soloCodiciDescrizioni As Boolean, top As Integer, ByRef COM_Results As Collection) As List(Of Articolo)
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    Get_Articoli = New List(Of Articolo)

    Try
      ' True sends the request to Get_CodiciDescrizioni with the same top and collection. False
      ' goes to the general overload with an empty string as the first argument.
      If soloCodiciDescrizioni Then
        Get_Articoli = Get_CodiciDescrizioni(top, COM_Results)
      Else
        Get_Articoli = Get_Articoli(String.Empty, top, COM_Results)
      End If

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    End Try

  End Function

  ''' <summary>
  ''' [IMPORTANTE] Mi serve il DescrizioneSuEtichetta
  ''' </summary>
  Public Function Get_Articoli(ByRef COM_Results As Collection) As List(Of Articolo)
    If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    Get_Articoli = New List(Of Articolo)

    Try
      ' The caller's collection is passed on ByRef, so the called overload may fill it or replace
      ' it.
      Get_Articoli = Get_Articoli(String.Empty, COM_Results)

    Catch ex As Exception
      Throw surroundEX(ex, Me.GetType.Name & "." & New StackTrace().GetFrame(0).GetMethod.Name)

    Finally
      If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
    End Try

  End Function

#End Region 'ENDREGION Get

End Class
