' Reads the payment instalments of an invoice from the database into DocumentoPagamento objects,
' and holds related lookups plus a one-argument Set. Get_Pagamenti takes the payment ids from
' [VistaSuFatturePagamenti], and for each one the ID overload of Get_Pagamento reloads the full
' row from [Fatture Pagamenti]. The DataRow overload then copies the columns into the object. The
' payment status text is mapped to PosizionePagamento by lookupPosizione, and
' lookupPosizione_String maps it back. Every method logs its entry and exit through SmartInspect
' when logging is enabled, and rethrows any error wrapped by surroundEX with the class and method
' name.
Imports DALVOTEC.DF_Caching.Net
Imports DALVOTEC.DORSAZA.SDK.Net.Strings.Documento
Imports DALVOTEC.DORSAZA.SDK.Net.Tables.Documento
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Documento
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Articoli
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Pagamenti
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Commenti
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports System.CodeDom.Compiler
Imports System.Reflection
Imports Microsoft.VisualBasic.CallType
Imports System.Drawing.Printing
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture.Allegati
Imports DALVOTEC.DORSAZA.SDK.SearchFactory.Net

Partial Public Class Documenti
    Inherits Base

#Region "Pagamenti"
    ''' <summary>
    ''' Ottieni Pagamenti
    ''' </summary>
    Public Function Get_Pagamenti(ByVal ID As Integer, ByRef COM_Results As Collection) As List(Of Objects.Strutture.Documento.DocumentoPagamento)
        ' The method name comes from the current stack frame, so the log always shows the method
        ' actually running; the Finally block logs the exit even when an exception is thrown.
        If (SmartInspect.LogEnabled) Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)

        Dim oRets As New List(Of Objects.Strutture.Documento.DocumentoPagamento)
        ' Whatever collection the caller passed is discarded; on return it holds the same objects
        ' as the returned list, in the same order.
        COM_Results = New Collection

        Try
            'Primo colpo
            Dim dt As DataTable = Me.Database.Wrapper.Get_DataTable("SELECT IDFatturaPagamento FROM [VistaSuFatturePagamenti] WHERE IDFattura = " & ID)
            ' Each id costs one more query inside Get_Pagamento, so a document with 3 payments
            ' runs 4 queries; the order follows the rows of the view, because the query has no
            ' ORDER BY.
            For Each dr As DataRow In dt.Rows
                Dim A As Objects.Strutture.Documento.DocumentoPagamento = Me.Get_Pagamento(dr("IDFatturaPagamento"))
                oRets.Add(A)
                COM_Results.Add(A)
            Next
        Catch ex As Exception
            ' Because the error is rethrown, the caller never receives a partly filled list.
            Throw surroundEX(ex, Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If (SmartInspect.LogEnabled) Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        ' An id with no payment rows gives an empty list, not Nothing.
        Return oRets
    End Function

    ''' <summary>
    ''' Ottieni Dati del pagamento in base all'ID fornito come parametro.
    ''' </summary>
    Public Function Get_Pagamento(ByVal ID As Integer) As Objects.Strutture.Documento.DocumentoPagamento
        If (SmartInspect.LogEnabled) Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' An unknown id returns this default instance instead of Nothing, so callers can only spot
        ' a miss by its unset fields.
        Dim oRet As New Objects.Strutture.Documento.DocumentoPagamento
        Try
            Dim dr As DataRow = Me.Database.Wrapper.Get_DataRow("SELECT * FROM [Fatture Pagamenti] WHERE IDFatturaPagamento = " & ID & " order by IDFatturaPagamento desc")
            If (Not dr Is Nothing) Then
                ' The field mapping is shared with the DataRow overload, so changes to the columns
                ' belong there.
                oRet = Me.Get_Pagamento(dr)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If (SmartInspect.LogEnabled) Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return oRet
    End Function

    ''' <summary>
    ''' Ottieni dettagli del pagamento in base al DataRow fornito come parametro.
    ''' </summary>
    Private Function Get_Pagamento(ByVal dr As DataRow) As Objects.Strutture.Documento.DocumentoPagamento
        If (SmartInspect.LogEnabled) Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' If the row is Nothing, an empty payment is returned.
        Dim oRet As New Objects.Strutture.Documento.DocumentoPagamento
        Try
            If (Not dr Is Nothing) Then
                ' Each property is set only when Formatter.Contains.Data accepts the column value;
                ' otherwise it keeps its default. A column missing from the row makes dr(...)
                ' throw, and that error is wrapped and rethrown.
                If (Formatter.Contains.Data(dr("IDFatturaPagamento"))) Then oRet.ID = Convert.ToInt32(dr("IDFatturaPagamento"))
                If (Formatter.Contains.Data(dr("IDFattura"))) Then oRet.IDFattura = Convert.ToInt32(dr("IDFattura"))
                ' The column names differ from the property names: ImportoFrazionato feeds
                ' Importo, and ScadenzaPagamentoFrazionato feeds Scadenza.
                If (Formatter.Contains.Data(dr("ImportoFrazionato"))) Then oRet.Importo = Convert.ToDecimal(dr("ImportoFrazionato"))
                If (Formatter.Contains.Data(dr("ScadenzaPagamentoFrazionato"))) Then oRet.Scadenza = Convert.ToDateTime(dr("ScadenzaPagamentoFrazionato"))
                If (Formatter.Contains.Data(dr("Note"))) Then oRet.Note = Convert.ToString(dr("Note"))
                If (Formatter.Contains.Data(dr("Posizione"))) Then
                    ' Only the exact texts handled in lookupPosizione map to a status; any other
                    ' text, such as "Saldata" with a capital letter, gives NonDefinito.
                    oRet.PosizionePagamento = lookupPosizione(Convert.ToString(dr("Posizione")))
                End If
                If (Formatter.Contains.Data(dr("data_creazione"))) Then
                    oRet.DataCreazione = Convert.ToDateTime(dr("data_creazione"))
                End If
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If (SmartInspect.LogEnabled) Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return oRet
    End Function


    ''' <summary>
    ''' Ottieni interlocutore
    ''' </summary>
    Private Function Get_Contatto(ByVal idDocumento As Int32) As Objects.Strutture.Contatto
        If (SmartInspect.LogEnabled) Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim oRet As New Objects.Strutture.Contatto
        Try
            ' The IDcontatto from the document header row in [Fatture Dati] is passed to
            ' Classi.Anagrafica.Get, which replaces the empty contact created above.
            oRet = Classi.Anagrafica.Get(Int(Me.Database.Wrapper.Get_SingleData("SELECT IDcontatto FROM [Fatture Dati] WHERE [IDFattura] = " & idDocumento)))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If (SmartInspect.LogEnabled) Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return oRet
    End Function

    ''' <summary>
    ''' Ottieni il valore INTEGER (Lookup) della fattura in base a numero e proprietà fattura.
    ''' </summary>
    Private Function lookup(ByVal Numero As String, ByVal Proprieta As Enums.DocumentoFlusso, Optional ByVal RagioneSociale As String = "", Optional PartitaIVA As String = "") As Integer
        If (SmartInspect.LogEnabled) Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        ' If no invoice matches, 0 is returned.
        Dim oRet As Integer = 0
        Try
            Dim sSQL As String = "SELECT IDFattura FROM [Fatture Dati]"
            If (Formatter.Contains.Text(RagioneSociale)) Then
                ' [Anagrafica] is added to the FROM list only when RagioneSociale is given, and
                ' the join condition added below follows the same test. The two must change
                ' together, or the tables are combined without a join.
                sSQL &= ",[Anagrafica]"
            End If
            ' Proprieta.ToString adds the name of the enum member, not its number. Example: Numero
            ' "12" with RagioneSociale "Rossi" builds SELECT IDFattura FROM [Fatture
            ' Dati],[Anagrafica] WHERE [Numero] = ... AND [Proprietà] = ... AND
            ' [Anagrafica].[RagioneSociale] = ... AND [Fatture Dati].IDcontatto =
            ' [Anagrafica].IDcontatto.
            sSQL &= " WHERE [Numero] = " & Formatter.Convert.String(Numero) & " AND [Proprietà] = " & Formatter.Convert.String(Proprieta.ToString)
            If (Formatter.Contains.Text(RagioneSociale)) Then
                sSQL &= " AND [Anagrafica].[RagioneSociale] = " & Formatter.Convert.String(RagioneSociale)
            End If
            If (Formatter.Contains.Text(PartitaIVA)) Then
                ' The partita IVA filter is applied to the value in [Fatture Dati], so it works
                ' with or without the [Anagrafica] table.
                sSQL &= " AND [Fatture Dati].[PartitaIva] = " & Formatter.Convert.String(PartitaIVA)
            End If
            If (Formatter.Contains.Text(RagioneSociale)) Then
                sSQL &= " AND [Fatture Dati].IDcontatto = [Anagrafica].IDcontatto"
            End If
            If (Formatter.Contains.Text(sSQL)) Then
                Dim dr As DataRow = Me.Database.Wrapper.Get_DataRow(sSQL)
                ' dr(0) is IDFattura, the only column selected; only the single row returned by
                ' Get_DataRow is used.
                If (Not dr Is Nothing) Then oRet = dr(0)
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If (SmartInspect.LogEnabled) Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return oRet
    End Function

    Private Function lookupPosizione(ByVal posizione As String) As PosizionePagamento
        ' The texts must match exactly; any other value, including an empty one, gives
        ' NonDefinito.
        Select Case posizione
            Case "saldata" : Return Objects.Enums.PosizionePagamento.Saldata
            Case "non saldata" : Return Objects.Enums.PosizionePagamento.NonSaldata
            Case "parziale" : Return Objects.Enums.PosizionePagamento.ParzialeSaldata
            Case Else : Return Objects.Enums.PosizionePagamento.NonDefinito
        End Select
    End Function

    ''' <summary>
    ''' This is the reverse of lookupPosizione. NonDefinito and any unlisted value become an empty
    ''' string, which lookupPosizione turns back into NonDefinito.
    ''' </summary>
    Private Function lookupPosizione_String(ByVal posizione As PosizionePagamento) As String
        Select Case posizione
            Case Objects.Enums.PosizionePagamento.Saldata : Return "saldata"
            Case Objects.Enums.PosizionePagamento.NonSaldata : Return "non saldata"
            Case Objects.Enums.PosizionePagamento.ParzialeSaldata : Return "parziale"
            Case Else : Return String.Empty
        End Select
    End Function
#End Region


    ''' <summary>
    ''' Saves a fattura.
    ''' </summary>
    ''' <param name="DocumentoDaSalvare">Fattura to save</param>
    ''' <returns>Operation outcome</returns>
    Public Function [Set](ByVal DocumentoDaSalvare As Objects.Strutture.Documento) As Boolean
        If (SmartInspect.LogEnabled) Then SmartInspect.Logger.EnterMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Dim oRet As Boolean = False
        Try
            ' This calls the two-argument Set with True and returns its result unchanged.
            oRet = [Set](DocumentoDaSalvare, True)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        Finally
            If (SmartInspect.LogEnabled) Then SmartInspect.Logger.LeaveMethod(Enums.DORSAZAApplication.BusinessObject & "." & Me.GetType().Name & "." & New Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
        End Try
        Return oRet
    End Function

End Class
