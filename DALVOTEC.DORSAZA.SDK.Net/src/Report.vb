' Loads Stimulsoft report templates from disk, binds SDK data to them and then shows, designs or
' prints them. Template paths come from the "ReportName" setting through Get_ReportName. The
' nested Reports classes fetch data from the SDK's Banco, Etichette, Magazzino and Identita
' classes, pick a template key and call the matching WinForms method, which fixes the name the
' data is registered under. Every WinForms method goes through run, which builds a report with
' Get_NewReport, loads the file, registers the data, optionally fills the header text, and hands
' off to doIt for the chosen Action. Except Get_NewReport, each method wraps its body in a Try
' that rethrows to the caller.
Imports System.IO
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Strutture
Imports Stimulsoft.Report.StiReport
Imports Stimulsoft.Report.Components

Imports Stimulsoft.Report

Public Class Report

#Region "Classi Report"

    ''' <summary>
    ''' Selects what doIt does with a loaded report; an integer cast to this enum outside 0 to 2
    ''' matches no Case there, so nothing happens and no error is raised.
    ''' </summary>
    Public Enum Action
        Show = 0
        Design = 1
        Print = 2
    End Enum

#End Region

#Region "Get"

    ''' <summary>
    ''' Makes an empty report measured in millimetres, with two more assemblies available to the
    ''' template's compiled code, so that run can load a template built against the SDK objects and
    ''' VB functions.
    ''' </summary>
    Public Shared Function Get_NewReport() As Stimulsoft.Report.StiReport

        Dim report As New Stimulsoft.Report.StiReport

        report.Unit = Stimulsoft.Report.Units.StiUnit.Millimeters

        ' ReDim takes an upper bound, so Count + 1 grows the array by two slots: with 3 entries
        ' the upper bound becomes 4 (length 5), and the next two lines fill indexes 3 and 4, the
        ' two new slots.
        ReDim Preserve report.ReferencedAssemblies(report.ReferencedAssemblies.Count + 1)
        report.ReferencedAssemblies(report.ReferencedAssemblies.Count - 2) = "DALVOTEC.DORSAZA.SDK.Net.Objects.dll"
        report.ReferencedAssemblies(report.ReferencedAssemblies.Count - 1) = "Microsoft.VisualBasic.dll"

        Return report

    End Function

    ''' <summary>
    ''' Looks up a template path by key in the "ReportName" setting, read as entries split by "/",
    ''' each "key,path", with the key compared case-insensitively. For example, a value "a,p1/b,p2"
    ''' with ReportName "B" returns "p2". If no key matches, the result is String.Empty. A null
    ''' ReportName fails on ToLower.
    ''' </summary>
    Public Shared Function Get_ReportName(ByVal ReportName As String) As String

        Dim report As String = String.Empty

        Try

            Dim Impostazioni = New Impostazioni()
            Dim reports As String() = Split(Impostazioni.Get("ReportName"), "/")
            For Each riga As String In reports
                ' Only a matching entry reads field 1, so an entry with no comma goes unnoticed
                ' until its key is requested, and then indexing raises an error that the Catch
                ' rethrows.
                If Split(riga, ",")(0).ToLower() = ReportName.ToLower() Then
                    report = Split(riga, ",")(1)

                    ' On a machine named "mobile", in any letter case, the stored path prefix is
                    ' rewritten to the shorter folder layout. Elsewhere the path is returned
                    ' unchanged.
                    If Environment.MachineName.ToLower() = "mobile" Then
                        report = report.Replace("D:\Dorsaza\DORSAZA\Report\", "D:\Dorsaza\Report\")
                    End If

                    ' The first matching entry wins, so a duplicated key later in the setting is
                    ' ignored.
                    Exit For
                End If
            Next

        Catch ex As Exception

            Throw ex

        End Try

        Return report

    End Function
#End Region

#Region "Run"

    ''' <summary>
    ''' Performs the requested Action on a report that run has already loaded and filled with data.
    ''' </summary>
    Private Shared Sub doIt(ByVal report As Stimulsoft.Report.StiReport, ByVal azione As Action)
        Try

            Select Case azione

                Case Action.Show

                    report.Show()

                Case Action.Design

                    report.Design()

                Case Action.Print

                    ' False is the print-dialog flag, so the report goes straight to the printer
                    ' with no dialog, as print_VenditeSessione needs for printing without preview.
                    report.Print(False)

            End Select

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Shared pipeline for every WinForms method. It checks the path, builds the report, loads the
    ''' template, registers data under regDataName, sets the optional header, and then runs the
    ''' action. The template must name its data source exactly as regDataName, or the data will not
    ''' bind.
    ''' </summary>
    Private Shared Sub run(ByVal report As String, ByVal regDataName As String, ByVal azione As Action, ByVal data As Object, ByVal Text_Report_Header1 As String)
        Try

            Dim CampoValido = New DALVOTEC.Business.DataBase.Utilities.Formatter.Contains

            ' CampoValido.Text gates both the path and the header text. When it rejects the path,
            ' the "missing parameter" exception is thrown instead of a file lookup.
            If CampoValido.Text(report) = True Then

                If IO.File.Exists(report) Then

                    ' Get_NewReport runs before Load so that the unit and the assembly references
                    ' are already set on the object that receives the template.
                    Dim stimulsoft_report As Stimulsoft.Report.StiReport = Get_NewReport()

                    stimulsoft_report.Load(report)

                    ' Data must be registered before doIt, because showing or printing renders
                    ' from the registered source.
                    stimulsoft_report.RegData(regDataName, data)

                    If CampoValido.Text(Text_Report_Header1) = True Then
                        ' Any failure here, such as a component by that name that is not a
                        ' StiText, is swallowed, so the header is optional and never stops the
                        ' report. A missing component gives Nothing and is skipped by the check
                        ' below.
                        Try
                            Dim Text_Report_Header1Component = CType(stimulsoft_report.GetComponentByName("Text_Report_Header1"), StiText)
                            If Text_Report_Header1Component IsNot Nothing Then
                                Text_Report_Header1Component.Text.Value = Text_Report_Header1
                            End If

                        Catch ex As Exception

                        End Try
                    End If

                    doIt(report:=stimulsoft_report, azione:=azione)

                Else

                    Throw New Exception("File report non trovato: " + report)

                End If

            Else

                Throw New Exception("Parametro File report mancante")

            End If


        Catch ex As Exception

            Throw ex

        End Try
    End Sub

#End Region

#Region "Winforms"

    ''' <summary>
    ''' One entry point per data kind. Each fixes the regDataName its templates expect and passes
    ''' the data through to run unchanged.
    ''' </summary>
    Public Class WinForms

        Public Shared Sub Etichette(ByVal report As String, ByVal azione As Action, ByVal etichette As List(Of Objects.Strutture.Etichetta))
            Try

                run(report:=report,
                    regDataName:="Etichette",
                    azione:=azione,
                    data:=etichette,
                    Text_Report_Header1:=String.Empty)

            Catch ex As Exception

                Throw ex

            End Try
        End Sub
        ''' <summary>
        ''' The only WinForms method that forwards a caller-supplied header text; the others pass
        ''' String.Empty.
        ''' </summary>
        Public Shared Sub Banco(ByVal report As String, ByVal azione As Action, ByVal vendite As List(Of Objects.Strutture.ArticoloBanco), ByVal Text_Report_Header1 As String)
            Try

                run(report:=report,
                                    regDataName:="Banco",
                                    azione:=azione,
                                    data:=vendite,
                                    Text_Report_Header1:=Text_Report_Header1)
            Catch ex As Exception

                Throw ex

            End Try
        End Sub
        Public Shared Sub Magazzino(ByVal report As String, ByVal azione As Action, ByVal articoli As List(Of Objects.Strutture.Articolo))
            Try
                run(report:=report,
                    regDataName:="Magazzino",
                    azione:=azione,
                    data:=articoli,
                    Text_Report_Header1:=String.Empty)
            Catch ex As Exception

                Throw ex

            End Try
        End Sub
        Public Shared Sub Identita(ByVal report As String, ByVal azione As Action, ByVal identita As List(Of Objects.Strutture.Identita))
            Try
                run(report:=report, regDataName:="Identita", azione:=azione, data:=identita, Text_Report_Header1:=String.Empty)
            Catch ex As Exception

                Throw ex

            End Try
        End Sub
        ''' <summary>
        ''' Registers a single Documento rather than a list, under the name "Documento" (singular).
        ''' </summary>
        Public Shared Sub Documenti(ByVal report As String, ByVal azione As Action, ByVal documento As Objects.Strutture.Documento)
            Try
                run(report:=report, regDataName:="Documento", azione:=azione, data:=documento, Text_Report_Header1:=String.Empty)
            Catch ex As Exception

                Throw ex

            End Try
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Ready-made report commands. Each fetches its data from an SDK class, resolves the template
    ''' key with Get_ReportName and always uses Action.Show, except print_VenditeSessione.
    ''' </summary>
    Public Class Reports

#Region "Banco"

        Public Class Banco

            ''' <summary>
            ''' Omitted dates arrive as Nothing, which for Date is Date.MinValue, and are passed to
            ''' Get_VenditeMarca as they are. The same holds for the other sales commands below.
            ''' </summary>
            Public Shared Sub print_VenditeMarca(ByVal Marca As String, Optional ByVal DataVenditaInizio As Date = Nothing, Optional ByVal DataVenditaFine As Date = Nothing)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Banco
                    Dim list = m.Get_VenditeMarca(Marca, DataVenditaInizio, DataVenditaFine)
                    WinForms.Banco(report:=Report.Get_ReportName("Giornale_per_marche"), azione:=Action.Show, vendite:=list, Text_Report_Header1:=String.Empty)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_VenditeArticolo(ByVal CodiceArticolo As String, Optional ByVal DataVenditaInizio As Date = Nothing, Optional ByVal DataVenditaFine As Date = Nothing)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Banco
                    Dim list = m.Get_VenditeArticolo(CodiceArticolo, DataVenditaInizio, DataVenditaFine)
                    WinForms.Banco(report:=Report.Get_ReportName("Giornale_per_articolo"), azione:=Action.Show, vendite:=list, Text_Report_Header1:=String.Empty)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_VenditeCliente(ByVal RagioneSociale As String, Optional ByVal PartitaIVA As String = "", Optional ByVal DataVenditaInizio As Date = Nothing, Optional ByVal DataVenditaFine As Date = Nothing)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Banco
                    Dim list = m.Get_VenditeCliente(RagioneSociale, PartitaIVA, DataVenditaInizio, DataVenditaFine)
                    WinForms.Banco(report:=Report.Get_ReportName("Giornale_per_cliente"), azione:=Action.Show, vendite:=list, Text_Report_Header1:=String.Empty)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_VenditeFornitore(ByVal Fornitore As String, Optional ByVal DataVenditaInizio As Date = Nothing, Optional ByVal DataVenditaFine As Date = Nothing)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Banco
                    Dim list = m.Get_VenditeFornitore(Fornitore, DataVenditaInizio, DataVenditaFine)
                    WinForms.Banco(report:=Report.Get_ReportName("Giornale_per_fornitore"), azione:=Action.Show, vendite:=list, Text_Report_Header1:=String.Empty)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            ''' <summary>
            ''' Turns an arbitrary sales query into a list of row IDs and then loads those rows. The
            ''' query must expose an ID column. For example, "select * from X where Y" becomes
            ''' "select ID from (select * from X where Y  ) as temp".
            ''' </summary>
            Public Shared Sub print_Vendite(ByVal sqlString As String, ByVal Text_Report_Header1 As String)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Banco
                    Dim lista As List(Of Integer) = m.Database.Wrapper.Get_RowsID("select ID from (" + sqlString + "  ) as temp")
                    Dim list = m.Get_Banco(lista)
                    ' The only sales command that forwards a header text, through WinForms.Banco
                    ' and run, to the template's Text_Report_Header1 component.
                    WinForms.Banco(report:=Report.Get_ReportName("Giornale"), azione:=Action.Show, vendite:=list, Text_Report_Header1:=Text_Report_Header1)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            ''' <summary>
            ''' Prints the non-fiscal receipt template for one session. With stampaSenzaVisualizzare
            ''' True, the Print action sends it straight to the printer; otherwise it is previewed
            ''' with Show.
            ''' </summary>
            Public Shared Sub print_VenditeSessione(ByVal SessioneID As Integer, Optional ByVal stampaSenzaVisualizzare As Boolean = False)
                Try
                    Dim azione As Action = Action.Show

                    Dim r = New DALVOTEC.DORSAZA.SDK.Net.Banco
                    Dim list As List(Of ArticoloBanco) = r.Get_VenditeSessione(SessioneID)

                    If stampaSenzaVisualizzare = False Then
                        azione = Action.Show
                    Else
                        azione = Action.Print
                    End If


                    WinForms.Banco(report:=Report.Get_ReportName("ScontrinoNonFiscale"), azione:=azione, vendite:=list, Text_Report_Header1:=String.Empty)




                Catch ex As Exception
                    Throw ex
                End Try
            End Sub

        End Class

#End Region

#Region "Etichette"

        ''' <summary>
        ''' The eleven numbered methods, 1 to 11, each forward a fixed model number to
        ''' print_modello_etichette_X, which loads the full label list and picks the template by
        ''' number.
        ''' </summary>
        Public Class Etichette

            Public Shared Sub print_modello_etichette_1()
                Try

                    print_modello_etichette_X(1)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_modello_etichette_2()
                Try

                    print_modello_etichette_X(2)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_modello_etichette_3()
                Try

                    print_modello_etichette_X(3)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_modello_etichette_4()
                Try

                    print_modello_etichette_X(4)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_modello_etichette_5()
                Try

                    print_modello_etichette_X(5)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_modello_etichette_6()
                Try

                    print_modello_etichette_X(6)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_modello_etichette_7()
                Try

                    print_modello_etichette_X(7)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_modello_etichette_8()
                Try

                    print_modello_etichette_X(8)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_modello_etichette_9()
                Try

                    print_modello_etichette_X(9)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_modello_etichette_10()
                Try

                    print_modello_etichette_X(10)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_modello_etichette_11()
                Try

                    print_modello_etichette_X(11)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            ''' <summary>
            ''' Accepts any integer. A number with no configured key gets String.Empty from
            ''' Get_ReportName, and run then rejects or fails to find that path.
            ''' </summary>
            Public Shared Sub print_modello_etichette_X(ByVal x As Integer)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Etichette
                    Dim list = m.Get_Etichette
                    ' Replace swaps the final "X": x = 3 looks up the key
                    ' "DORSAZA_modello_etichette_3", and x = 10 "DORSAZA_modello_etichette_10".
                    WinForms.Etichette(report:=Report.Get_ReportName("DORSAZA_modello_etichette_X".Replace("X", x.ToString())), azione:=Action.Show, etichette:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub

        End Class

#End Region

#Region "Magazzino"

        ''' <summary>
        ''' Every command except print_Globale loads the same article list from
        ''' Get_Articoli(wildcards) and differs only in the template key, so a new layout needs only
        ''' a new key and a new method.
        ''' </summary>
        Public Class Magazzino

            Public Shared Sub print_MagazzinoCategorie(ByVal wildcards As String)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Magazzino
                    Dim list = m.Get_Articoli(wildcards)
                    WinForms.Magazzino(report:=Get_ReportName("Magazzino Per Categorie"), azione:=Action.Show, articoli:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_MagazzinoConPrezzi(ByVal wildcards As String)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Magazzino
                    Dim list = m.Get_Articoli(wildcards)
                    WinForms.Magazzino(report:=Get_ReportName("Magazzino Con Prezzi"), azione:=Action.Show, articoli:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_MagazzinoNormale(ByVal wildcards As String)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Magazzino
                    Dim list = m.Get_Articoli(wildcards)
                    WinForms.Magazzino(report:=Get_ReportName("Magazzino Normale"), azione:=Action.Show, articoli:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_MagazzinoCategorieAvanzato(ByVal wildcards As String)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Magazzino
                    Dim list = m.Get_Articoli(wildcards)
                    WinForms.Magazzino(report:=Get_ReportName("Magazzino Per Categorie Avanzato"), azione:=Action.Show, articoli:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            ''' <summary>
            ''' Unlike the other stock commands, this one builds the list from a caller-supplied SQL
            ''' string through Get_Magazzino, with Nothing as its second argument, and prints it
            ''' with the "Globale" template.
            ''' </summary>
            Public Shared Sub print_Globale(ByVal sqlString As String)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Magazzino
                    Dim list = m.Get_Magazzino(sqlString, Nothing)
                    WinForms.Magazzino(report:=Get_ReportName("Globale"), azione:=Action.Show, articoli:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_MagazzinoFornitori(ByVal wildcards As String)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Magazzino
                    Dim list = m.Get_Articoli(wildcards)
                    WinForms.Magazzino(report:=Get_ReportName("Magazzino Per Fornitori"), azione:=Action.Show, articoli:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_MagazzinoMarche(ByVal wildcards As String)
                Try
                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Magazzino
                    Dim list = m.Get_Articoli(wildcards)
                    WinForms.Magazzino(report:=Get_ReportName("Magazzino Per Marche"), azione:=Action.Show, articoli:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_MagazzinoMarcheConPrezzi(ByVal wildcards As String)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Magazzino
                    Dim list = m.Get_Articoli(wildcards)
                    WinForms.Magazzino(report:=Get_ReportName("Magazzino Per Marche E Prezzi"), azione:=Action.Show, articoli:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_MagazzinoMarcheAvanzato(ByVal wildcards As String)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Magazzino
                    Dim list = m.Get_Articoli(wildcards)
                    WinForms.Magazzino(report:=Get_ReportName("Magazzino Per Marche Avanzato"), azione:=Action.Show, articoli:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub
            Public Shared Sub print_MagazzinoDeposito(ByVal wildcards As String)
                Try

                    Dim m = New DALVOTEC.DORSAZA.SDK.Net.Magazzino
                    Dim list = m.Get_Articoli(wildcards)
                    WinForms.Magazzino(report:=Get_ReportName("Magazzino Per Deposito"), azione:=Action.Show, articoli:=list)

                Catch ex As Exception

                    Throw ex

                End Try
            End Sub

        End Class

#End Region

#Region "Identita"
        ''' <summary>
        ''' Holds a single command, which prints item variants through WinForms.Identita.
        ''' </summary>
        Public Class Identita

            Public Shared Sub print(ByVal wildcards As String)
                Try

                    Dim i = New DALVOTEC.DORSAZA.SDK.Net.Identita
                    ' The variants whose item code starts with wildcards (all when empty), as
                    ' Magazzino's wildcards, are printed with the "Varianti" template.
                    Dim list = i.Get_IdentitaALL(Nothing, "", "", wildcards, "", "", False, -1, True, False)
                    ' The list is registered under "Identita", so the "Varianti" template must use
                    ' that data source name.
                    WinForms.Identita(report:=Get_ReportName("Varianti"), azione:=Action.Show, identita:=list)

                Catch ex As Exception
                    Throw ex
                End Try
            End Sub

        End Class

#End Region

    End Class


End Class
