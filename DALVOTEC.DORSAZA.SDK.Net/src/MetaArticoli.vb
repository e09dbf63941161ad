' Reads meta-articles, each a row in MetaArticoli with component rows in MetaArticoliSelezionati,
' and adjusts the warehouse quantities and serial states of their components. The public Get
' overloads first check for the row with Exists, then fetch it and pass it to the private DataRow
' mapper. That mapper loads the components through Get_MetaArticoloSelezionati, which resolves
' each one's stock item, identity and service through other classes. set_ScaricaMetaArticolo and
' set_CaricaMetaArticolo start from Get(Codice) and, for each component, call AggiornaQuantita
' with Scarico or Carico and set the serial's state to "Non disponibile" or "Disponibile". Every
' method logs entry and exit through SmartInspect when logging is on, and rethrows any failure
' wrapped by surroundEX with its class and method name.
Imports DALVOTEC.DORSAZA.SDK.Net.Objects
Imports DALVOTEC.DORSAZA.SDK.Net.Objects.Enums
Imports DALVOTEC.DORSAZA.SDK.Net.Formatter
Imports VB = Microsoft.VisualBasic


Public Class MetaArticoli : Inherits Base
	''' <summary>
	''' The connection string goes straight to Base; nothing in this class stores or checks it.
	''' </summary>
	Public Sub New(ByVal connectionString As String)
		MyBase.New(connectionString)
	End Sub

	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Raised only by set_ScaricaMetaArticolo, when a serial is not in the "Disponibile" state; the
	''' argument is the full warning text, and the serial is still processed.
	''' </summary>
	Public Event Message(ByVal Message As String)

#Region "Scarica Meta Articolo"

	''' <summary>
	''' For each component of the meta-article found by Codice, passes Quantita with Scarico for the
	''' stock item's code and, for a serialised component, for the identity's warehouse code, then
	''' marks the serial "Non disponibile". With the default Quantita of 1, a component holding both
	''' a stock item and a serial gets two AggiornaQuantita calls of 1.
	''' </summary>
	Public Sub set_ScaricaMetaArticolo(ByVal Codice As String, Optional Quantita As Single = 1)
		If SmartInspect.LogEnabled() Then
			' The label uses frame 0 of a new stack trace, so it names the running method without
			' a hard-coded string; every method below repeats this pattern.
			SmartInspect.Logger.EnterMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		End If
		Try
			Dim MetaArticolo As Strutture.MetaArticolo

			' When no row has this code, Get(Codice) returns a blank MetaArticolo rather than
			' Nothing.
			MetaArticolo = [Get](Codice)

			For Each MetaArticoloSelezionato In MetaArticolo.MetaArticoloSelezionati
				' The stock item part and the serial part of a component are handled
				' independently, so one component can trigger both blocks.
				If Contains.Text(MetaArticoloSelezionato.Articolo.Codice) Then
					Classi.Magazzino.AggiornaQuantita(MetaArticoloSelezionato.Articolo.Codice, Quantita, Enums.AzioneMagazzino.Scarico)
				End If

				If Contains.Text(MetaArticoloSelezionato.Identita.CodiceSeriale) Then
					' An unavailable serial only raises Message; the quantity and state updates
					' below still run.
					If Not MetaArticoloSelezionato.Identita.Stato = "Disponibile" Then
						RaiseEvent Message("Il seriale " & MetaArticoloSelezionato.Identita.CodiceSeriale & " incluso nel meta articolo " & Codice & " non è disponibile ma sarà ugualmente scaricato!")
					End If

					Classi.Magazzino.AggiornaQuantita(MetaArticoloSelezionato.Identita.CodiceMagazzino, Quantita, Enums.AzioneMagazzino.Scarico)
					' The state change comes after the quantity update, so if AggiornaQuantita
					' throws, the serial keeps its old state.
					Classi.Identita.Set_Stato_Seriale(MetaArticoloSelezionato.Identita.CodiceSeriale, "Non disponibile", False, 1)
				End If
			Next
		Catch ex As Exception
			' Updates already made for earlier components are not undone when a later one fails;
			' the error is rethrown wrapped with this method's name.
			Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		Finally
			If SmartInspect.LogEnabled() Then
				SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
			End If
		End Try
	End Sub

#End Region


	''' <summary>
	''' Appends the integer to the query as text; the result is whatever Database.Wrapper.Exists
	''' reports for that query.
	''' </summary>
	Function Exists(ByVal id As Integer) As Boolean
		If SmartInspect.LogEnabled() Then
			SmartInspect.Logger.EnterMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		End If
		' Gives the function a defined value before the Try; the Finally block still runs after
		' Exit Function.
		Exists = False
		Try
			Exists = Database.Wrapper.Exists("SELECT IDMetaArticolo FROM [MetaArticoli] WHERE [IDMetaArticolo] = " & id.ToString)
			Exit Function
		Catch ex As Exception
			Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		Finally
			If SmartInspect.LogEnabled() Then
				SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
			End If
		End Try
	End Function

	Function Exists(ByVal codice As String) As Boolean
		If SmartInspect.LogEnabled() Then
			SmartInspect.Logger.EnterMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		End If
		Exists = False
		Try
			' Formatter.Convert.String produces the SQL literal for the code, while the integer
			' overload appends the number directly.
			Exists = Database.Wrapper.Exists("SELECT IDMetaArticolo FROM [MetaArticoli] WHERE [Codice] = " & Formatter.Convert.String(codice))
			Exit Function
		Catch ex As Exception
			Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		Finally
			If SmartInspect.LogEnabled() Then
				SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
			End If
		End Try
	End Function

	Function [Get](ByVal id As Integer) As Strutture.MetaArticolo
		If SmartInspect.LogEnabled() Then
			SmartInspect.Logger.EnterMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		End If
		' This blank structure is what callers receive when no row matches.
		[Get] = New Strutture.MetaArticolo

		Try
			' Two round trips: the existence check, then the full row fetch passed to the DataRow
			' mapper.
			If Exists(id) Then
				Return [Get](Database.Wrapper.Get_DataRow("SELECT * FROM [MetaArticoli] WHERE [IDMetaArticolo] = " & id))
			End If
			Exit Function
		Catch ex As Exception
			Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		Finally
			If SmartInspect.LogEnabled() Then
				SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
			End If
		End Try
	End Function

	Function [Get](ByVal Codice As String) As Strutture.MetaArticolo
		If SmartInspect.LogEnabled() Then
			SmartInspect.Logger.EnterMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		End If
		[Get] = New Strutture.MetaArticolo

		Try
			If Exists(Codice) Then
				Return [Get](Database.Wrapper.Get_DataRow("SELECT * FROM [MetaArticoli] WHERE [Codice] = " & Formatter.Convert.String(Codice)))
			End If
			Exit Function
		Catch ex As Exception
			Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		Finally
			If SmartInspect.LogEnabled() Then
				SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
			End If
		End Try
	End Function

	''' <summary>
	''' Copies each column only when Contains.Data accepts its value, so empty columns leave the
	''' structure's defaults. Colore and olecolor fill the nested Colore member; Taglia and
	''' DescrizioneTaglia fill the nested Taglia member.
	''' </summary>
	Private Function [Get](ByVal dr As DataRow) As Strutture.MetaArticolo
		If SmartInspect.LogEnabled() Then
			SmartInspect.Logger.EnterMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		End If
		[Get] = New Strutture.MetaArticolo()

		Try
			If Not dr Is Nothing Then
				If Contains.Data(dr("IDMetaArticolo")) Then [Get].ID = System.Convert.ToInt32(dr("IDMetaArticolo"))
				If Contains.Data(dr("CategoriaMerceologica")) Then [Get].CategoriaMerceologica = System.Convert.ToString(dr("CategoriaMerceologica"))
				If Contains.Data(dr("Codice")) Then [Get].Codice = System.Convert.ToString(dr("Codice"))

				If Contains.Data(dr("Colore")) Then [Get].Colore.Colore = System.Convert.ToString(dr("Colore"))
				If Contains.Data(dr("olecolor")) Then [Get].Colore.OLEcolor = System.Convert.ToInt32(dr("olecolor"))

				If Contains.Data(dr("Taglia")) Then [Get].Taglia.Taglia = System.Convert.ToString(dr("Taglia"))
				If Contains.Data(dr("DescrizioneTaglia")) Then [Get].Taglia.Descrizione = System.Convert.ToString(dr("DescrizioneTaglia"))

				If Contains.Data(dr("Deposito")) Then [Get].Deposito = System.Convert.ToString(dr("Deposito"))

				If Contains.Data(dr("Fornitore")) Then [Get].Fornitore = System.Convert.ToString(dr("Fornitore"))
				If Contains.Data(dr("Genere")) Then [Get].Genere = System.Convert.ToString(dr("Genere"))
				If Contains.Data(dr("MarcaProduttrice")) Then [Get].MarcaProduttrice = System.Convert.ToString(dr("MarcaProduttrice"))

				If Contains.Data(dr("UnitaMisura")) Then [Get].UnitaDiMisura = System.Convert.ToString(dr("UnitaMisura"))
				If Contains.Data(dr("UnitaMisuraConfezione")) Then [Get].UnitaDiMisuraConfezione = System.Convert.ToString(dr("UnitaMisuraConfezione"))

				' Passed ByRef and replaced inside Get_MetaArticoloSelezionati, so the reference
				' stored afterwards is the filled one, not this one.
				Dim MetaArticoloSelezionati_Collection As New VB.Collection

				' Uses the ID just copied; if IDMetaArticolo was empty, the structure's default ID
				' drives the component query.
				[Get].MetaArticoloSelezionati = Get_MetaArticoloSelezionati([Get].ID, MetaArticoloSelezionati_Collection)
				[Get].MetaArticoloSelezionati_Collection = MetaArticoloSelezionati_Collection

				If Contains.Data(dr("iduser")) Then
					' The raw iduser value is passed to Sicurezza.Get_Utente without conversion.
					[Get].UtenteAssociato = Classi.Sicurezza.Get_Utente(dr("iduser"))
				End If
			End If
			Exit Function
		Catch ex As Exception
			Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		Finally
			If SmartInspect.LogEnabled() Then
				SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
			End If
		End Try
	End Function


	''' <summary>
	''' Returns the components twice: as the typed List, and through COM_Results as a VB Collection.
	''' Both hold the same objects, so a change to an element shows in both. Rows come in descending
	''' IDCodice order.
	''' </summary>
	Private Function Get_MetaArticoloSelezionati(ByVal IDMetaArticolo As Integer, ByRef COM_Results As VB.Collection) As List(Of Strutture.MetaArticolo.MetaArticoloSelezionato)
		If SmartInspect.LogEnabled() Then
			SmartInspect.Logger.EnterMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		End If
		Get_MetaArticoloSelezionati = New List(Of Strutture.MetaArticolo.MetaArticoloSelezionato)
		' Reassigning the ByRef argument discards whatever collection the caller passed in.
		COM_Results = New VB.Collection
		Try
			Dim MetaArticoloSelezionati_DT As DataTable
			Dim MetaArticoloSelezionati_DR As DataRow
			Dim MetaArticoloSelezionati As Strutture.MetaArticolo.MetaArticoloSelezionato

			MetaArticoloSelezionati_DT = Database.Wrapper.Get_DataTable("SELECT * FROM MetaArticoliSelezionati Where IDMetaArticolo = " & IDMetaArticolo.ToString & " order by IDCodice desc")

			For Each MetaArticoloSelezionati_DR In MetaArticoloSelezionati_DT.Rows
				MetaArticoloSelezionati = New Strutture.MetaArticolo.MetaArticoloSelezionato()

				' ID holds the parent meta-article's ID, not a key of the component row.
				MetaArticoloSelezionati.ID = IDMetaArticolo

				' Each foreign key that is present is resolved through the owning class's Get. A
				' missing key leaves that member as the constructor set it.
				If Contains.Data(MetaArticoloSelezionati_DR("IDCodiceMagazzino")) Then MetaArticoloSelezionati.Articolo = Classi.Magazzino.Get(System.Convert.ToInt32(MetaArticoloSelezionati_DR("IDCodiceMagazzino")))
				If Contains.Data(MetaArticoloSelezionati_DR("IDidentità")) Then MetaArticoloSelezionati.Identita = Classi.Identita.Get(System.Convert.ToInt32(MetaArticoloSelezionati_DR("IDidentità")))
				If Contains.Data(MetaArticoloSelezionati_DR("IDServizio")) Then MetaArticoloSelezionati.Servizio = Classi.Servizi.Get(System.Convert.ToInt32(MetaArticoloSelezionati_DR("IDServizio")))

				Get_MetaArticoloSelezionati.Add(MetaArticoloSelezionati)
				COM_Results.Add(MetaArticoloSelezionati)

			Next

			Exit Function
		Catch ex As Exception
			Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		Finally
			If SmartInspect.LogEnabled() Then
				SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
			End If
		End Try
	End Function


#Region "Carica Meta Articolo"

	''' <summary>
	''' Works like set_ScaricaMetaArticolo but with Carico, and sets the serial to "Disponibile".
	''' This path has no check of the serial's current state and raises no Message event.
	''' </summary>
	Public Sub set_CaricaMetaArticolo(ByVal Codice As String, Optional Quantita As Single = 1)
		If SmartInspect.LogEnabled() Then
			SmartInspect.Logger.EnterMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		End If
		Dim MetaArticolo As Strutture.MetaArticolo

		Try
			MetaArticolo = [Get](Codice)

			For Each MetaArticoloSelezionato In MetaArticolo.MetaArticoloSelezionati
				If Contains.Text(MetaArticoloSelezionato.Articolo.Codice) Then
					Classi.Magazzino.AggiornaQuantita(MetaArticoloSelezionato.Articolo.Codice, Quantita, Enums.AzioneMagazzino.Carico)
				End If

				If Contains.Text(MetaArticoloSelezionato.Identita.CodiceSeriale) Then
					Classi.Magazzino.AggiornaQuantita(MetaArticoloSelezionato.Identita.CodiceMagazzino, Quantita, Enums.AzioneMagazzino.Carico)
					Classi.Identita.Set_Stato_Seriale(MetaArticoloSelezionato.Identita.CodiceSeriale, "Disponibile", False, 1)
				End If
			Next
		Catch ex As Exception
			' As with unloading, updates made for earlier components stay in place if a later one
			' fails.
			Throw surroundEX(ex, Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
		Finally
			If SmartInspect.LogEnabled() Then
				SmartInspect.Logger.LeaveMethod(DORSAZAApplication.DORSAZA.ToString & "." & Me.GetType.Name & "." & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod.Name)
			End If
		End Try
	End Sub

#End Region

End Class
