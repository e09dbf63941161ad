' Prints product labels on Brother printers through the bpac COM objects. The printer list is
' rebuilt from a new bpac.Printer object on every read, and Count is taken from that list.
' Printing by ID loads the label record and passes it to the other Stampa overload. That overload
' checks that the template exists, rounds prices with preProcessLabel, opens the template and
' fills each named object through putQueue. It then prints one auto-cut copy and always closes the
' document.
Imports bpac
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture

Partial Public Class Etichettatrici

    Public Class Brother
        Inherits Base

        Event Message(ByVal Message As String)

#Region "Constructor"

        Sub New(ByVal connectionString As String)
            MyBase.New(connectionString)
        End Sub

        Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "Public Proprieties"
        ''' <summary>
        ''' Each read goes through Stampanti, so a new COM object is created and the printers are
        ''' listed again. Any failure is wrapped by surroundEX with the type and member name.
        ''' </summary>
        Public ReadOnly Property Count As Integer
            Get
                If LogEnabled Then Logger.EnterMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                Dim _Count As Integer = 0
                Try
                    _Count = Stampanti.Count
                    If LogEnabled Then Logger.LogInt("Brother trovate", _Count)
                Catch ex As Exception
                    Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                End Try
                If LogEnabled Then Logger.LeaveMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                Return _Count
            End Get
        End Property

        ''' <summary>
        ''' Nothing is cached, so the list matches the printers installed at call time. Unlike
        ''' Count, this getter has no Try, so a failure creating or querying the COM object reaches
        ''' the caller unwrapped.
        ''' </summary>
        Public ReadOnly Property Stampanti As List(Of String)
            Get
                If LogEnabled Then Logger.EnterMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                Dim Ritorno As New List(Of String)
                Dim brotherPrinter As bpac.IPrinter = CreateObject("bpac.Printer")
                For Each ele As String In brotherPrinter.GetInstalledPrinters
                    If LogEnabled Then Logger.LogString("Brother trovata", ele)
                    Ritorno.Add(ele)
                Next
                If LogEnabled Then Logger.LeaveMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                Return Ritorno
            End Get
        End Property
#End Region

#Region "Private Methods"
        ''' <summary>
        ''' With no printers installed, the list is empty and reading element 0 throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Private Function Get_FirstPrinter() As String
            Return Stampanti(0)
        End Function


#End Region

#Region "Public Methods"

        ''' <summary>
        ''' The value arrives as Object and is assigned to Text through implicit conversion, so
        ''' numbers and dates become text here. Any failure is discarded, including a field name the
        ''' template lacks, so one absent object doesn't stop the remaining fields.
        ''' </summary>
        Private Sub putQueue(ByRef brotherLabel As Document, fieldName As String, value As Object)
            Try
                Dim obj As IObject = brotherLabel.GetObject(fieldName)
                obj.Text = value
            Catch ex As Exception

            End Try
        End Sub

        Public Sub Stampa(ByVal lblFile As String, ByVal label As Etichetta)
            Try
                If LogEnabled Then Logger.EnterMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                If Not IO.File.Exists(lblFile) Then Throw New Exception("File etichetta non trovato")
                ' The label is replaced by the copy whose four price fields are rounded to two
                ' decimals before they reach the template.
                label = preProcessLabel(label)

                Dim brotherLabel As bpac.Document = CreateObject("bpac.Document")
                ' If Open returns False, nothing is printed, no error is raised and the method
                ' ends normally.
                If brotherLabel.Open(lblFile) Then
                    Try

                    putQueue(brotherLabel, "Codice", label.Codice)
                    putQueue(brotherLabel, "EAN13", label.EAN13)
                    putQueue(brotherLabel, "Barcode2D", label.Barcode2D)

                    putQueue(brotherLabel, "Colore.Colore", label.Colore.Colore)
                    putQueue(brotherLabel, "Taglia.Taglia", label.Taglia.Taglia)
                    putQueue(brotherLabel, "Taglia.Descrizione", label.Taglia.Descrizione)

                    putQueue(brotherLabel, "Articolo.Descrizione", label.Articolo.Descrizione)
                    putQueue(brotherLabel, "Articolo.DescrizioneSecondaria", label.Articolo.DescrizioneSecondaria)
                    putQueue(brotherLabel, "Articolo.MarcaProduttrice", label.Articolo.MarcaProduttrice)
                    putQueue(brotherLabel, "Articolo.Genere", label.Articolo.Genere)

                    putQueue(brotherLabel, "Articolo.ListinoNOIVA", label.Articolo.ListinoNoIVA)
                    putQueue(brotherLabel, "Articolo.ListinoIVA", label.Articolo.ListinoIVA)
                    putQueue(brotherLabel, "Articolo.PubblicoNOIVA", label.Articolo.PubblicoNoIVA)
                    putQueue(brotherLabel, "Articolo.PubblicoIVA", label.Articolo.PubblicoIVA)
                    putQueue(brotherLabel, "Articolo.IVA", label.Articolo.IVA)

                    putQueue(brotherLabel, "Articolo.CodiceOriginale", label.Articolo.CodiceOriginale)
                    putQueue(brotherLabel, "Articolo.UnitaDiMisura", label.Articolo.UnitaDiMisura)
                    putQueue(brotherLabel, "Articolo.CategoriaMerceologica", label.Articolo.CategoriaMerceologica)
                    putQueue(brotherLabel, "Articolo.Deposito", label.Articolo.Deposito)
                    putQueue(brotherLabel, "Articolo.DataScadenza", label.Articolo.DataScadenza)

                    ' The job is begun with auto-cut, one copy is added, and then the job is
                    ' finished, so these three calls must keep this order.
                    brotherLabel.StartPrint(String.Empty, PrintOptionConstants.bpoAutoCut)
                    brotherLabel.PrintOut(1, PrintOptionConstants.bpoAutoCut)
                    brotherLabel.EndPrint()
                    Finally
                    ' Close runs on success and also when filling or printing throws.
                    brotherLabel.Close()
                    End Try
                End If
            Catch ex As Exception
                ' The missing-file exception is wrapped here as well. When an exception is thrown,
                ' the leave-log line below is skipped.
                Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End Try
            If LogEnabled Then Logger.LeaveMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Sub
        ''' <summary>
        ''' Prints only when the loaded record has a positive ID. Otherwise the method returns
        ''' without printing or raising an error.
        ''' </summary>
        Public Sub Stampa(ByVal lblFile As String, ByVal ID As Integer)
            Try
                Dim Etichetta As New Etichette
                Dim lbl As Etichetta = Etichetta.Get(ID)
                If lbl.ID > 0 Then Stampa(lblFile, lbl)
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

#End Region

    End Class

End Class
