' Handles warehouse article lookups: quantity-discount tiers, whether a code appears on invoices,
' generation of the next "Art" code for the current year, and a technical article with code "*"
' that is created on demand. The nested BilanciaElettronica class decodes 13-character scale
' barcodes. It accepts them only when the first digit matches a configured prefix, then takes the
' product description from up to ten configured codes and reads the price from the barcode itself.
' Most methods log entry and exit when SmartInspect logging is on, and rethrow failures through
' surroundEX tagged with the class and method name.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports System.Text.RegularExpressions

Partial Public Class Magazzino
    Inherits Base

    ''' <summary>
    ''' Same signature as the delegate inside BilanciaElettronica; the nested class's Message event
    ''' uses its own nested delegate type, not this one.
    ''' </summary>
    Public Delegate Sub MessageEventHandler(ByVal Message As String)

    ''' <summary>
    ''' Scans the article's ScontiQuantita in list order and returns the first tier whose inclusive
    ''' range contains Quantita, so with overlapping ranges the earlier tier wins. Example: tiers
    ''' 1–9 and 10–49 with Quantita 10 return the 10–49 tier. An unknown code or no matching tier
    ''' yields a new empty ScontoQuantita, never Nothing.
    ''' </summary>
    Public Function Get_ScontoQuantita(ByVal Codice As String, ByVal Quantita As Integer) As Objects.Strutture.Articolo.Dettagli.ScontoQuantita

        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Dim Result As New Objects.Strutture.Articolo.Dettagli.ScontoQuantita

        Try

            If Exists(Codice) Then
                For Each Sconto In [Get](Codice, "", "", "").ScontiQuantita
                    If Quantita >= Sconto.QuantitaMinima AndAlso Quantita <= Sconto.QuantitaMassima Then
                        Result = Sconto
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            ' The Finally block below still logs the method exit when this rethrow happens.
            Throw surroundEX(ex, Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Returns True if the code appears in the incoming invoice products table or, failing that, in
    ''' the outgoing one. The second query runs only when the first finds nothing.
    ''' </summary>
    Public Function Used(Codice As String) As Boolean
        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Dim Result As Boolean = False

        Try
            ' Codice is passed through Formatter.Convert.String before being concatenated into the
            ' SQL text.
            Result = Database.Wrapper.Exists("SELECT IDFattura FROM [Fatture Prodotti ingresso] WHERE [codice] = " + Formatter.Convert.String(Codice))
            If (Not Result) Then
                Result = Database.Wrapper.Exists("SELECT IDFattura FROM [Fatture Prodotti uscita] WHERE [codice] = " + Formatter.Convert.String(Codice))
            End If
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return Result

    End Function

    Public Function Get_NuovoArticolo() As String

        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Dim Result As String = String.Empty

        Try
            ' Passing 0 makes the counter lookup use the current year. Example: if this year's
            ' highest counter is 41, the result is "Art" + year + "0042".
            Result = "Art" + assemblaNumeroArticolo(Get_NuovoNumeroArticolo(0))
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Increments the last counter and left-pads it with zeros to four digits: 0 becomes "0001" and
    ''' 41 becomes "0042". A counter that reaches 10000 or more matches none of the ranges and gets
    ''' no padding. The year always comes from Now, not from the year used in the lookup.
    ''' </summary>
    Private Function assemblaNumeroArticolo(Ultimo_Articolo As Integer) As String
        Dim Zeri As String = String.Empty
        Ultimo_Articolo += 1
        If (Ultimo_Articolo >= 0 And Ultimo_Articolo <= 9) Then Zeri = "000"
        If (Ultimo_Articolo >= 10 And Ultimo_Articolo <= 99) Then Zeri = "00"
        If (Ultimo_Articolo >= 100 And Ultimo_Articolo <= 999) Then Zeri = "0"
        If (Ultimo_Articolo >= 1000 And Ultimo_Articolo <= 9999) Then Zeri = ""
        Return Now.Year & Zeri & Ultimo_Articolo
    End Function


    ''' <summary>
    ''' Returns the highest counter stored for the requested year, or 0 when no code for that year
    ''' exists, so a year's first generated code gets counter 1. An Anno of zero or less means the
    ''' current year.
    ''' </summary>
    Private Function Get_NuovoNumeroArticolo(Optional ByVal Anno As Integer = 0) As Integer

        Dim Result As Integer = 0

        Try

            Dim Ultimo As String = String.Empty

            If Anno <= 0 Then Anno = Now.Year
            Dim dbSql As New Sql(Database.Wrapper.ConnectionString)
            Select Case Database.DBMS
                Case Global.DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax.DBMS_Jet
                    ' Codes are assumed to be "Art" plus a four-character year plus a numeric
                    ' counter. The query takes the highest counter for each year. Jet, SQL Server
                    ' and MySQL need different string functions, and any other DBMS is rejected.
                    Ultimo = "SELECT Max(Val((Right(Codice,4)))) AS Ultimo, mid ( Codice  , 4 ,4) AS Anno from Magazzino where Left(Codice,3) = " + Formatter.Convert.String("Art") + " group by mid ( Codice  , 4 ,4)"
                Case Global.DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax.DBMS_SqlClient
                    Ultimo = "SELECT Max(convert(int ,(Right(Codice,4)))) AS Ultimo , substring ( Codice  , 4 ,4) AS Anno from Magazzino where Left(Codice,3) = " + Formatter.Convert.String("Art") + " group by substring ( Codice  , 4 ,4)"
                Case Global.DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax.MySql
                    Ultimo = "SELECT Max(CAST(Right(Codice,4) AS SIGNED)) AS Ultimo , substring ( Codice  , 4 ,4) AS Anno from Magazzino where Left(Codice,3) = " + Formatter.Convert.String("Art") + " group by substring ( Codice  , 4 ,4)"
                Case Else
                    Throw New Exception("Database non consentito")
            End Select


            ' Each row is one year group. Rows with an empty year or counter are skipped. A year
            ' fragment that is not numeric makes Convert.ToInt16 throw, and that surfaces as the
            ' wrapped exception.
            For Each row As DataRow In Database.Wrapper.Get_DataRows(Ultimo)
                If Formatter.Contains.Text(row("Anno")) AndAlso Convert.ToInt16(row("Anno")) = Anno Then
                    If Formatter.Contains.Text(row("Ultimo")) AndAlso Convert.ToInt16(row("Ultimo")) > Result Then
                        Result = Convert.ToInt16(row("Ultimo"))
                    End If
                End If
            Next

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Makes sure an article coded "*" exists, creating it first if needed. It then always reads it
    ''' back from storage, so the caller gets the stored record rather than a freshly built object.
    ''' </summary>
    Public Function Get_ArticoloTecnico() As Objects.Strutture.Articolo

        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Dim Result As Objects.Strutture.Articolo = Nothing

        Try

            Dim Articolo As New Objects.Strutture.Articolo
            Articolo.Codice = "*"
            If Not Exists("*") Then
                If SmartInspect.LogEnabled Then SmartInspect.Logger().LogBool("Articolo tecnico esistente", False)
                If SmartInspect.LogEnabled Then SmartInspect.Logger().LogMessage("Articolo tecnico in creazione...")
                set_ArticoloTecnico()
            End If

            Result = [Get]("*", "", "", "")

        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        End Try

        Return Result

    End Function

    ''' <summary>
    ''' Saves a new article with only Codice set to "*", leaving every other field at its default.
    ''' Get_ArticoloTecnico calls it only after Exists("*") returns False.
    ''' </summary>
    Private Sub set_ArticoloTecnico()

        If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

        Try
            Dim Articolo As New Objects.Strutture.Articolo
            Articolo.Codice = "*"
            [Set](Articolo)
        Catch ex As Exception
            Throw surroundEX(ex, Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        Finally
            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)
        End Try

    End Sub

    ''' <summary>
    ''' Decodes barcodes printed by electronic scales into sale items. The settings that drive the
    ''' decoding are read through Classi.Impostazioni.
    ''' </summary>
    Friend Class BilanciaElettronica
        Inherits Base

        Public Delegate Sub MessageEventHandler(ByVal Message As String)

        Public Event Message As MessageEventHandler

        Public Sub New(ByVal connectionString As String)
            MyBase.New(connectionString)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Returns True only when the string is non-empty, a valid prefix is configured, and the
        ''' first character read as an integer equals that prefix. Example: with prefix 2,
        ''' "2012345012507" passes. Length is not checked here; prepare_Item requires exactly 13
        ''' characters.
        ''' </summary>
        Friend Function is_EAN13(ByVal EAN13 As String) As Boolean

            Dim Result As Boolean = False

            Try

                If Formatter.Contains.Text(EAN13) Then


                    If EAN13.Length >= 1 Then

                        Dim Prefix As Integer? = Get_Prefix()

                        If Prefix.HasValue Then

                            Try

                                ' Relies on implicit String-to-Integer conversion. A non-digit
                                ' first character throws, the empty Catch below swallows it, and
                                ' the result stays False.
                                Dim pre As Integer = EAN13.Substring(0, 1)

                                If pre = Prefix Then
                                    If SmartInspect.LogEnabled Then SmartInspect.Logger().LogBool("BilanciaElettronica.is_EAN13", True)

                                    Result = True

                                End If

                            Catch ex As Exception

                            End Try

                        End If

                    End If

                End If

            Catch ex As Exception

                Throw surroundEX(ex, Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

            End Try

            Return Result

        End Function

        ''' <summary>
        ''' Reads the PrefissoEAN13BilanceElettroniche setting and returns it only when it is
        ''' exactly one character between 0 and 9. Otherwise it returns an empty Nullable, which
        ''' makes every barcode fail is_EAN13. A single non-digit character makes CInt throw, and
        ''' that goes through surroundEX rather than giving an empty result.
        ''' </summary>
        Friend Function Get_Prefix() As Integer?

            If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

            Dim Result As Integer? = New Integer?()

            Try

                If Formatter.Contains.Text(Classi.Impostazioni.Get("PrefissoEAN13BilanceElettroniche")) Then
                    If Classi.Impostazioni.Get("PrefissoEAN13BilanceElettroniche").ToString.Length = 1 Then
                        Dim pre As Integer = CInt(Classi.Impostazioni.Get("PrefissoEAN13BilanceElettroniche"))

                        If pre >= 0 AndAlso pre <= 9 Then
                            Result = pre
                        End If

                    End If

                End If

            Catch ex As Exception

                Throw surroundEX(ex, Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

            End Try

            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

            Return Result

        End Function

        ''' <summary>
        ''' Fills in and returns the same object it receives. Throws "Atteso articolo bilancia!"
        ''' unless the barcode has 13 characters and matches the prefix. Layout: character 0 is the
        ''' prefix, 1 a flag, 2–6 the product code, 7–11 the price and 12 the final digit.
        ''' </summary>
        Friend Function prepare_Item(ByVal articoloBilancia As Objects.Strutture.Articolo) As Objects.Strutture.Articolo

            If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

            Dim Result As Objects.Strutture.Articolo = articoloBilancia

            Try
                ' se articolo non è un prodotto da bilancia elettronica
                ' forzo esito eccezione
                If Not Formatter.Contains.Text(articoloBilancia.EAN13) OrElse articoloBilancia.EAN13.Length <> 13 OrElse Not is_EAN13(articoloBilancia.EAN13) Then
                    Throw New Exception("Atteso articolo bilancia!")
                Else
                    Dim plu As String = articoloBilancia.EAN13.Substring(0, 1)
                    Dim flg As String = articoloBilancia.EAN13.Substring(1, 1)
                    Dim ean As String = articoloBilancia.EAN13.Substring(2, 5)
                    Dim prz As String = articoloBilancia.EAN13.Substring(7, 5)
                    Dim chk As String = articoloBilancia.EAN13.Substring(12, 1)

                    ' Only the product code and price fields are used from here on.
                    Dim PLU_Descrizione As String = Get_PLU_Value(ean)

                    ' A code with no configured description is treated as a manual sale.
                    If Not Formatter.Contains.Text(PLU_Descrizione) Then PLU_Descrizione = "Vendita manuale"
                    ' The five price digits are read as three units and two hundredths. Example:
                    ' "01250" gives Val("012") = 12 plus Val("50")/100 = 0.50, so 12.50.
                    Dim PLU_Prezzo As Decimal = Val(prz.Substring(0, 3)) + (Val(prz.Substring(3, 2)) / 100)

                    With articoloBilancia
                        ' Each scanned barcode counts as one unit; the decoded price goes into
                        ' PubblicoIVA.
                        .Quantita = 1
                        .Descrizione = PLU_Descrizione
                        .PubblicoIVA = PLU_Prezzo
                        .Note = "Articolo tecnico creato automaticamente a fronte di vendite manuali o bilance elettroniche"
                    End With

                    Result = articoloBilancia

                End If

            Catch ex As Exception

                Throw surroundEX(ex, Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

            End Try

            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

            Return Result

        End Function

        ''' <summary>
        ''' Checks settings BilanceElettroniche_Codice1 through BilanceElettroniche_Codice10 in
        ''' order, comparing trimmed and case-insensitively. On the first match it returns that
        ''' slot's _Descrizione setting; for example, a match on Codice3 returns
        ''' BilanceElettroniche_Codice3_Descrizione. Empty slots are skipped, and no match gives an
        ''' empty string.
        ''' </summary>
        Private Function Get_PLU_Value(ByVal PLU As String) As String

            If SmartInspect.LogEnabled Then SmartInspect.Logger().EnterMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

            Dim Result As String = String.Empty

            Try

                ' Any error while reading the settings is swallowed here. The method then returns
                ' an empty string, or the description if it was already assigned, and the outer
                ' Catch is never reached from this loop.
                Try

                    For i = 1 To 10

                        Dim pluCode As String = Classi.Impostazioni.Get("BilanceElettroniche_Codice" + i.ToString)

                        If Formatter.Contains.Text(pluCode) Then

                            If PLU.ToLower.Trim = pluCode.ToLower.Trim Then

                                Result = Classi.Impostazioni.Get("BilanceElettroniche_Codice" + i.ToString + "_Descrizione")

                                Exit For

                            End If

                        End If

                    Next

                Catch ex As Exception


                End Try

            Catch ex As Exception

                Throw surroundEX(ex, Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

            End Try

            If SmartInspect.LogEnabled Then SmartInspect.Logger().LeaveMethod(Objects.Enums.DORSAZAApplication.SDK_Net.ToString + "." + Me.GetType.Name + "." + New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name)

            Return Result

        End Function

    End Class

End Class
