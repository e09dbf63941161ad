' Prints product labels on DYMO printers through the DYMO Label Framework. Printer names and the
' count come from Framework.GetPrinters on every access. Printing by ID loads the record and
' delegates to the label overload. That overload checks the template, rounds prices, trims EAN13
' to 12 characters and fills each named object through putQueue. It then prints on the first
' printer that Stampanti lists, using LabelWriter print parameters when that printer is a Twin
' Turbo.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports DALVOTEC.DF_Encryption.Net
Imports DYMO.Label.Framework

Partial Public Class Etichettatrici

    Public Class Dymo_SDK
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
        ''' Counts every printer the framework reports, not only LabelWriter models.
        ''' </summary>
        Public ReadOnly Property Count As Integer
            Get
                If LogEnabled Then Logger.EnterMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                Dim _Count As Integer = 0
                Try
                    _Count = (From p As DYMO.Label.Framework.IPrinter
                             In DYMO.Label.Framework.Framework.GetPrinters).Count
                    If LogEnabled Then Logger.LogInt("Dymo trovate", _Count)
                Catch ex As Exception
                    Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                End Try
                If LogEnabled Then Logger.LeaveMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                Return _Count
            End Get
        End Property

        ''' <summary>
        ''' The loop variable is typed ILabelWriterPrinter, so each IPrinter is converted as the
        ''' loop reads it. An item that doesn't implement that interface throws, and with no Try
        ''' here the exception reaches the caller unwrapped.
        ''' </summary>
        Public ReadOnly Property Stampanti As List(Of String)
            Get
                If LogEnabled Then Logger.EnterMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                Dim Ritorno As New List(Of String)
                For Each dymoPrinter As DYMO.Label.Framework.ILabelWriterPrinter In (From p As DYMO.Label.Framework.IPrinter
                                                                                     In DYMO.Label.Framework.Framework.GetPrinters)
                    Ritorno.Add(dymoPrinter.Name)
                    If LogEnabled Then Logger.LogString("Dymo trovata", dymoPrinter.Name)
                Next

                If LogEnabled Then Logger.LeaveMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                Return Ritorno
            End Get
        End Property
#End Region

#Region "Private Methods"
        ''' <summary>
        ''' Stampa uses this to choose its printer. With no printers, indexing element 0 throws, and
        ''' Stampa's Catch wraps that exception.
        ''' </summary>
        Private Function Get_FirstPrinter() As String
            Return Stampanti(0)
        End Function
#End Region

#Region "Public Methods"

        Public Sub Stampa(ByVal lblFile As String, ByVal label As Etichetta)
            Try
                If LogEnabled Then Logger.EnterMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
                If Not IO.File.Exists(lblFile) Then Throw New Exception("File etichetta non trovato")
                label = preProcessLabel(label)

                ' The template is loaded before its fields are filled, so a bad file fails here
                ' and no printer lookup takes place.
                Dim dymoLabel As DYMO.Label.Framework.ILabel = DYMO.Label.Framework.Framework.Open(lblFile)
                Dim printer As DYMO.Label.Framework.IPrinter
                Dim labelWriterPrinter As DYMO.Label.Framework.ILabelWriterPrinter
                Dim printParams As DYMO.Label.Framework.IPrintParams
                ' Values of 13 or more characters keep their first 12, e.g. "8001234567895"
                ' becomes "800123456789". Shorter values pass unchanged, and the Brother class
                ' does no such trim.
                If Len(label.EAN13) >= 13 Then
                    label.EAN13 = Left(label.EAN13, 12)
                End If


                ' Each object is named after the path of the record field it shows, with the same
                ' set of names the Brother class uses.
                putQueue(dymoLabel, "Codice", label.Codice)
                putQueue(dymoLabel, "EAN13", label.EAN13)
                putQueue(dymoLabel, "Barcode2D", label.Barcode2D)

                putQueue(dymoLabel, "Colore.Colore", label.Colore.Colore)
                putQueue(dymoLabel, "Taglia.Taglia", label.Taglia.Taglia)
                putQueue(dymoLabel, "Taglia.Descrizione", label.Taglia.Descrizione)

                putQueue(dymoLabel, "Articolo.Descrizione", label.Articolo.Descrizione)
                putQueue(dymoLabel, "Articolo.DescrizioneSecondaria", label.Articolo.DescrizioneSecondaria)
                putQueue(dymoLabel, "Articolo.MarcaProduttrice", label.Articolo.MarcaProduttrice)
                putQueue(dymoLabel, "Articolo.Genere", label.Articolo.Genere)

                putQueue(dymoLabel, "Articolo.ListinoNOIVA", label.Articolo.ListinoNoIVA)
                putQueue(dymoLabel, "Articolo.ListinoIVA", label.Articolo.ListinoIVA)
                putQueue(dymoLabel, "Articolo.PubblicoNOIVA", label.Articolo.PubblicoNoIVA)
                putQueue(dymoLabel, "Articolo.PubblicoIVA", label.Articolo.PubblicoIVA)
                putQueue(dymoLabel, "Articolo.IVA", label.Articolo.IVA)

                putQueue(dymoLabel, "Articolo.CodiceOriginale", label.Articolo.CodiceOriginale)
                putQueue(dymoLabel, "Articolo.UnitaDiMisura", label.Articolo.UnitaDiMisura)
                putQueue(dymoLabel, "Articolo.CategoriaMerceologica", label.Articolo.CategoriaMerceologica)
                putQueue(dymoLabel, "Articolo.Deposito", label.Articolo.Deposito)
                putQueue(dymoLabel, "Articolo.DataScadenza", label.Articolo.DataScadenza)

                ' The printer collection is indexed by the name of the first listed printer, so
                ' the printer is looked up by name.
                printer = DYMO.Label.Framework.Framework.GetPrinters()(Me.Get_FirstPrinter())
                ' TryCast yields Nothing for a printer that isn't a LabelWriter, and then nothing
                ' is printed and no error is raised.
                labelWriterPrinter = TryCast(printer, DYMO.Label.Framework.ILabelWriterPrinter)
                If labelWriterPrinter IsNot Nothing Then
                    ' Twin Turbo printers get a new LabelWriterPrintParams with its default
                    ' settings. All other LabelWriters use the plain Print call.
                    If labelWriterPrinter.IsTwinTurbo Then
                        ' TWIN TURBO PRINT
                        printParams = New DYMO.Label.Framework.LabelWriterPrintParams()
                        dymoLabel.Print(printer, printParams)
                    Else
                        dymoLabel.Print(printer)
                    End If
                End If
            Catch ex As Exception
                ' Errors from opening, printer lookup or printing are wrapped with the type and
                ' method name. The leave-log line below is then skipped.
                Throw surroundEX(ex, Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
            End Try
            If LogEnabled Then Logger.LeaveMethod(DORSAZAApplication.Sdk_PLUS.ToString & "." & Me.GetType().Name & "." & New StackTrace().GetFrame(0).GetMethod().Name)
        End Sub

        ''' <summary>
        ''' The value parameter is String, so numbers and dates passed by Stampa are converted to
        ''' text at each call. Any failure, such as an object name the template lacks, is discarded
        ''' so the other fields still get filled.
        ''' </summary>
        Private Sub putQueue(ByRef dymoLabel As DYMO.Label.Framework.ILabel, fieldName As String, value As String)
            Try
                dymoLabel.SetObjectText(fieldName, value)
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Prints only when the loaded record has a positive ID. Otherwise the method returns
        ''' silently.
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
