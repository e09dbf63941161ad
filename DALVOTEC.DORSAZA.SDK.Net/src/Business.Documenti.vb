' Loads invoice article rows and lookup lists from [Fatture Dati] and the product-line tables, and
' maps them into SDK structures. Each public method builds a SQL string, runs it through Database
' or Database.Wrapper, and returns a Generic.List. Most of them also fill a ByRef Collection with
' the same items for COM callers. Row mapping is done by the private DataRow overloads: the
' ID-based Get_ArticoloInIngresso fetches one row and hands it to its DataRow overload, and
' Get_ArticoliIngresso calls that ID overload once for each matching line. Each method logs entry
' and exit through SmartInspect when logging is enabled, and rethrows any failure wrapped by
' surroundEX with the method name.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects

Partial Public Class Documenti
    Inherits Base

    ''' <summary>
    ''' Maps one outgoing-document line row onto an ArticoloInDocumentoUscita. A Nothing row yields
    ''' a fresh object with default values. Any column that fails the Formatter.Contains.Data check
    ''' leaves its property at the default. Columns are read by name, so a row lacking one of these
    ''' columns raises an exception, which is wrapped and rethrown.
    ''' </summary>
    Private Function Get_ArticoloInUscita(ByVal dr As DataRow) As Objects.Strutture.Documento.ArticoloInDocumentoUscita
        ' The name comes from frame 0 of a new StackTrace, which is this method itself, so the
        ' entry and leave log lines name the running function.
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Dim objARTdoc As New Objects.Strutture.Documento.ArticoloInDocumentoUscita
        Try
            If Not dr Is Nothing Then

                If Formatter.Contains.Data(dr("IDProdottuUscita")) = True Then objARTdoc.ID = CInt(dr("IDProdottuUscita"))
                If Formatter.Contains.Data(dr("IDFattura")) = True Then
                    objARTdoc.IDFattura = CInt(dr("IDFattura"))
                    ' The document number is fetched with a separate query for each row, and only
                    ' when IDFattura holds data; otherwise NumeroDocumento keeps its default.
                    objARTdoc.NumeroDocumento = Database.Wrapper.Get_SingleData("SELECT Numero FROM [Fatture Dati]  WHERE IDFattura = " & objARTdoc.IDFattura)
                End If

            If Formatter.Contains.Data(dr("Aggiornato")) = True Then objARTdoc.Aggiornato = CBool(dr("Aggiornato"))
            If Formatter.Contains.Data(dr("Codice")) = True Then objARTdoc.Codice = CStr(dr("Codice"))
            If Formatter.Contains.Data(dr("Descrizione")) = True Then objARTdoc.Descrizione = CStr(dr("Descrizione"))
            If Formatter.Contains.Data(dr("IVA")) = True Then objARTdoc.IVA = CDec(dr("IVA"))
            If Formatter.Contains.Data(dr("IVA_calcolata")) = True Then objARTdoc.IVA_calcolata = CDec(dr("IVA_calcolata"))
            If Formatter.Contains.Data(dr("PrezzoFinaleIvato")) = True Then objARTdoc.PrezzoFinaleIvato = CDec(dr("PrezzoFinaleIvato"))
            If Formatter.Contains.Data(dr("PrezzoFinaleNoIva")) = True Then objARTdoc.PrezzoFinaleNoIva = CDec(dr("PrezzoFinaleNoIva"))
            If Formatter.Contains.Data(dr("PrezzoUnitario")) = True Then objARTdoc.PrezzoUnitario = CDec(dr("PrezzoUnitario"))

            If Formatter.Contains.Data(dr("PubblicosenzaIVA")) = True Then objARTdoc.PubblicoNOIVA = CDec(dr("PubblicosenzaIVA"))

            ' CInt rounds to the nearest integer with ties to even, so a stored 2.5 becomes 2 and
            ' 3.5 becomes 4; Sconto on the next line is converted the same way.
            If Formatter.Contains.Data(dr("Quantità")) = True Then objARTdoc.Quantita = CInt(dr("Quantità"))
            If Formatter.Contains.Data(dr("Sconto")) = True Then objARTdoc.Sconto = CInt(dr("Sconto"))
            If Formatter.Contains.Data(dr("Seriale_codice")) = True Then objARTdoc.CodiceSeriale = CStr(dr("Seriale_codice"))
            ' The stored text is not assigned directly: it is passed through
            ' Objects.Costanti.Defaults.TipoRiga to obtain the Tipo_riga value.
            If Formatter.Contains.Data(dr("Tipo_riga")) = True Then objARTdoc.Tipo_riga = Objects.Costanti.Defaults.TipoRiga(CStr(dr("Tipo_riga")))
            If Formatter.Contains.Data(dr("FidelityAssegnati")) = True Then objARTdoc.FidelityAssegnati = CBool(dr("FidelityAssegnati"))

            If Formatter.Contains.Data(dr("DocumentoRiferimento")) = True Then objARTdoc.DocumentoRiferimento = CStr(dr("DocumentoRiferimento"))
            If Formatter.Contains.Data(dr("data_creazione")) = True Then objARTdoc.DataCreazione = CDate(dr("data_creazione"))
            End If

        Catch ex As Exception
            ' Wrapping adds the class and method name to the rethrown exception, and the Finally
            ' block still runs, so the leave log is written on failure too.
            Throw surroundEX(ex, Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        ' This is returned outside the Try, so any call that completes without an exception hands
        ' back a non-null object.
        Return objARTdoc
    End Function

    ''' <summary>
    ''' Loads one incoming-document line by its IDProdottoingresso. The fetched row goes straight to
    ''' the private DataRow overload, which does all the field mapping, and its result replaces the
    ''' object created on the declaration line.
    ''' </summary>
    Public Function Get_ArticoloInIngresso(ByVal IDArticolo As Integer) As Objects.Strutture.Documento.ArticoloInDocumentoIngresso
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Dim objARTdocIng As New Objects.Strutture.Documento.ArticoloInDocumentoIngresso
        Try

            objARTdocIng = Get_ArticoloInIngresso(Database.Wrapper.Get_DataRow("SELECT * FROM [Fatture Prodotti ingresso] WHERE IDProdottoingresso = " & IDArticolo))

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return objARTdocIng
    End Function

    ''' <summary>
    ''' Uses the same mapping pattern as the outgoing variant, but for [Fatture Prodotti ingresso]
    ''' columns. A Nothing row yields a default object, and each field is set only when its column
    ''' passes Formatter.Contains.Data. Unlike the outgoing mapper, it runs no extra query.
    ''' </summary>
    Private Function Get_ArticoloInIngresso(ByVal dr As DataRow) As Objects.Strutture.Documento.ArticoloInDocumentoIngresso
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Dim objARTdocIng As New Objects.Strutture.Documento.ArticoloInDocumentoIngresso
        Try
            If Not dr Is Nothing Then

                If Formatter.Contains.Data(dr("IDProdottoingresso")) = True Then objARTdocIng.ID = CInt(dr("IDProdottoingresso"))
                If Formatter.Contains.Data(dr("Aggiornato")) = True Then objARTdocIng.Aggiornato = CBool(dr("Aggiornato"))
                If Formatter.Contains.Data(dr("CN1")) = True Then objARTdocIng.CN1 = CInt(dr("CN1"))
                If Formatter.Contains.Data(dr("CN2")) = True Then objARTdocIng.CN2 = CInt(dr("CN2"))
                If Formatter.Contains.Data(dr("Codice")) = True Then objARTdocIng.Codice = CStr(dr("Codice"))
                If Formatter.Contains.Data(dr("IDFattura")) = True Then objARTdocIng.IDFattura = CInt(dr("IDFattura"))
                If Formatter.Contains.Data(dr("IVA")) = True Then objARTdocIng.IVA = CDec(dr("IVA"))
                ' Quantità goes through CInt, so a fractional stored quantity is rounded
                ' ties-to-even before assignment.
                If Formatter.Contains.Data(dr("Quantità")) = True Then objARTdocIng.Quantita = CInt(dr("Quantità"))
                If Formatter.Contains.Data(dr("Tipo_riga")) = True Then objARTdocIng.Tipo_riga = Objects.Costanti.Defaults.TipoRiga(CStr(dr("Tipo_riga")))
                If Formatter.Contains.Data(dr("UnitaMisura1")) = True Then objARTdocIng.UnitaDiMisura1 = CStr(dr("UnitaMisura1"))
                If Formatter.Contains.Data(dr("UnitaMisura2")) = True Then objARTdocIng.UnitaDiMisura2 = CStr(dr("UnitaMisura2"))
                If Formatter.Contains.Data(dr("ListinosenzaIVA")) = True Then objARTdocIng.ListinoNoIVA = CDec(dr("ListinosenzaIVA"))


            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return objARTdocIng

    End Function

    ''' <summary>
    ''' Returns the distinct Causale values of [Fatture Dati] that start with WildCard, sorted
    ''' ascending. The pattern is WildCard followed by %, so the default empty WildCard gives % and
    ''' lists every non-null Causale, while VEN lists only those starting with VEN. COM_Results is
    ''' replaced by a new Collection before the query runs, so the caller's previous collection is
    ''' dropped even if the query fails; the new one is handed to Get_Collection_Strings together
    ''' with the query.
    ''' </summary>
    Public Function Get_Causali(ByRef COM_Results As Collection, Optional ByVal WildCard As String = "") As Generic.List(Of String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Dim listOBJ As New Generic.List(Of String)
        COM_Results = New Collection

        Try

            listOBJ = Database.Get_Collection_Strings("SELECT Distinct Causale FROM [Fatture Dati] WHERE Causale LIKE " & Formatter.Convert.String(WildCard & "%") & " Order By Causale", COM_Results)

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return listOBJ

    End Function

    ''' <summary>
    ''' Returns the distinct years of [Data] for documents whose [Proprietà] equals the member name
    ''' of Proprieta. They come newest first, because order by 1 desc sorts on the single year
    ''' column.
    ''' </summary>
    Public Function Get_AnniDocumenti(ByRef COM_Results As Collection, ByVal Proprieta As Enums.DocumentoFlusso) As Generic.List(Of Integer)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Dim listOBJ As New Generic.List(Of Integer)
        COM_Results = New Collection
        Dim strSQL As String
        Dim COMresultsTmp As New Collection
        Try
            strSQL = "select distinct (year([Data])) as anno from [Fatture Dati] where [Proprietà] = " & Formatter.Convert.String(Proprieta.ToString) & " order by 1 desc"
            ' The helper receives COMresultsTmp, which is never returned. COM_Results is instead
            ' filled here with each converted year, so both outputs hold the same values in the
            ' same order.
            For Each item As String In Database.Get_Collection_Strings(strSQL, COMresultsTmp)
                ' Convert.ToInt16 throws for text that is not a number or lies outside
                ' -32768..32767. A year such as 2023 fits and is widened to Integer for the list,
                ' while COM_Results holds the boxed Int16.
                listOBJ.Add(Convert.ToInt16(item))
                COM_Results.Add(Convert.ToInt16(item))
            Next
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return listOBJ

    End Function

    ''' <summary>
    ''' Works like Get_Causali but on the Pagamento column: distinct values starting with WildCard,
    ''' sorted ascending. An empty WildCard matches every non-null value.
    ''' </summary>
    Public Function Get_TipiPagamento(ByRef COM_Results As Collection, Optional ByVal WildCard As String = "") As Generic.List(Of String)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Dim listOBJ As New Generic.List(Of String)
        COM_Results = New Collection
        Dim strSQL As String

        Try
            strSQL = "SELECT Distinct Pagamento FROM [Fatture Dati] WHERE Pagamento LIKE " & Formatter.Convert.String(WildCard & "%") & " Order By Pagamento"
            listOBJ = Database.Get_Collection_Strings(strSQL, COM_Results)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        End Try

        Return listOBJ

    End Function

    ''' <summary>
    ''' Returns True when IDContatto equals the ID of any contact returned by Get_Fornitori. The
    ''' loop has no early exit, so every contact is visited even after a match. Duplicate IDs change
    ''' nothing, and an empty result gives False.
    ''' </summary>
    Public Function Get_FornitoreHaDocumentoAssociato(ByVal IDContatto As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Dim ret As Boolean = False
        Try

            For Each item As Objects.Strutture.Contatto In (Get_Fornitori)
                If item.ID = IDContatto Then ret = True
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Performs the same check as the supplier version, but against the contacts returned by
    ''' Get_Clienti.
    ''' </summary>
    Public Function Get_ClienteHaDocumentoAssociato(ByVal IDContatto As Integer) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Dim ret As Boolean = False
        Try

            For Each item As Objects.Strutture.Contatto In (Get_Clienti)
                If item.ID = IDContatto Then ret = True
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Lists the lines of one incoming document. When idDocumento is zero or negative (including
    ''' the default -1), the document is resolved through lookup using NumeroDocumento,
    ''' RagioneSociale and PartitaIVA. A positive idDocumento skips lookup, and the other three
    ''' filters are then ignored.
    ''' </summary>
    Public Function Get_ArticoliIngresso(ByRef COM_Results As Collection, Optional ByVal NumeroDocumento As String = "", Optional ByVal RagioneSociale As String = "", Optional ByVal PartitaIVA As String = "", Optional ByVal idDocumento As Integer = -1) As Generic.List(Of Objects.Strutture.Documento.ArticoloInDocumentoIngresso)
        If SmartInspect.LogEnabled Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Dim listOBJ As New Generic.List(Of Objects.Strutture.Documento.ArticoloInDocumentoIngresso)
        COM_Results = New Collection

        Try
            Dim sql As String = String.Empty
            ' The three tables are joined only through the WHERE conditions below. A line whose
            ' Codice has no Magazzino row is therefore left out, and a Codice matching several
            ' Magazzino rows yields that line once per match.
            sql = "SELECT IDProdottoingresso FROM [Fatture Dati] , Magazzino , [Fatture Prodotti ingresso]"
            If idDocumento <= 0 Then idDocumento = lookup(NumeroDocumento, Enums.DocumentoFlusso.Ingresso, RagioneSociale, PartitaIVA)
            sql &= " WHERE [Fatture Dati].IDFattura = " & idDocumento & _
                               " AND Magazzino.Codice = [Fatture Prodotti ingresso].Codice" & _
                               " AND [Fatture Dati].IDFattura = [Fatture Prodotti ingresso].IDFattura" & _
                               " ORDER BY Numero"

            Dim dt = Database.Wrapper.Get_DataTable(sql)

            ' Only IDs are read from this table. Each line is reloaded through the public ID
            ' overload, costing one query per line, and the same object is added to both the list
            ' and COM_Results.
            For Each dr As DataRow In dt.Rows

                Dim tmp As New Objects.Strutture.Documento.ArticoloInDocumentoIngresso()
                tmp = Get_ArticoloInIngresso(Convert.ToInt32(dr("IDProdottoingresso")))

                listOBJ.Add(tmp)
                COM_Results.Add(tmp)
            Next


        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.SDK.ToString + "." + Me.GetType.Name + "." + New StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return listOBJ


    End Function

End Class
