' Keeps an in-memory cache of municipality records, each with a name, a province and a
' municipality code, and answers searches over it. Format fills the shared list lazily and under a
' lock: DoIt loads the raw rows and UnDoIt decodes each name before the list is cached. list and
' search both go through the private search, which filters with searchLocale, orders with Sort,
' then builds the list, DataSet or class-array results chosen by the Output setting. unLoad drops
' the cache so that the next access loads it again.
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Types.Search
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.FunctionsShared
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Prot.Dec
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Types
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Search.Parameters
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Results.ClassArray
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Results
Imports DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.BaseClasses
Imports Kind = DALVOTEC.Business.DF_MiniOffice.Utilities.Types.Search.Kind
Namespace Comuni
Public Class CodiciFiscali
	Inherits BaseObject
	'Classe per la gestione dei Codici Fiscali dei Comuni
	Protected Shared CodiciComuniFiscali As New System.Collections.Generic.List(Of ComuneCodiceFiscale)
	''' <summary>
	''' Guards every read, load and reset of CodiciComuniFiscali.
	''' </summary>
	Private Shared ReadOnly FormatLock As New Object
	''' <summary>
	''' Forces the cache to load now instead of on the first search.
	''' </summary>
	Public Shared Sub preLoad()
		Format()
	End Sub
	''' <summary>
	''' Setting the list to Nothing makes the next Format call reload and decode it.
	''' </summary>
	Public Shared Sub unLoad()
		SyncLock FormatLock
			CodiciComuniFiscali = Nothing
		End SyncLock
	End Sub
	''' <summary>
	''' Each access calls Format, so callers never see an unloaded list unless loading throws.
	''' </summary>
	Friend Shared ReadOnly Property Data() As System.Collections.Generic.List(Of ComuneCodiceFiscale)
		Get
			Format()
			Return CodiciComuniFiscali
		End Get
	End Property
	'Formatta Dati
	Private Shared Sub Format()
		Try
			' Double-checked loading: the outer test skips the lock once data is present, and the
			' inner test stops a second thread from loading again after waiting. An empty list
			' counts as not loaded, so an empty source is reloaded on every call.
			If CodiciComuniFiscali Is Nothing OrElse CodiciComuniFiscali.Count = 0 Then
				'Lock
				SyncLock FormatLock
					If CodiciComuniFiscali Is Nothing OrElse CodiciComuniFiscali.Count = 0 Then
						'Carica Dati
						CodiciComuniFiscali = UnDoIt(DoIt)
					End If
				End SyncLock
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Sub
	Private Shared Function DoIt() As System.Collections.Generic.List(Of ComuneCodiceFiscale)
		Try
			Return loadIt(Utilities.Types.Kind.ComuniCodiciFiscali)
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	''' <summary>
	''' Changes the loaded items in place and copies them into a new list. After each name is
	''' produced from EN_Comune with Key and IV, EN_Comune is set to Nothing so the cached items
	''' keep only the readable name.
	''' </summary>
	Private Shared Function UnDoIt(ByVal Items As System.Collections.Generic.List(Of ComuneCodiceFiscale)) As System.Collections.Generic.List(Of ComuneCodiceFiscale)
		Try
			Dim list As New System.Collections.Generic.List(Of ComuneCodiceFiscale)
			Dim Key As String = get1()
			Dim IV As String = get2()
			For Each item As ComuneCodiceFiscale In Items
				'La Decodifica
				item.Comune = convert_ToStringEmpty(Utilities.Prot.Dec.Dec.b(item.EN_Comune, Key, IV))
				item.CodiceComune = convert_ToStringEmpty(item.CodiceComune)
				item.Provincia = convert_ToStringEmpty(item.Provincia)
				item.EN_Comune = Nothing
				list.Add(item)
			Next
			Return list
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	''' <summary>
	''' Lists every record sorted by name: ListALL=True makes each item pass the filters, but the
	''' result limit still applies.
	''' </summary>
	Public Shared Function list() As Utilities.Results.Results
		Dim sp As New Utilities.Search.Engine
		sp.ComuniCodiciFiscali.Sort = Utilities.Search.Parameters.ComuniCodiciFiscali.SortBy.Comune
		Return search(sp, True)
	End Function
	Public Shared Function search(ByVal SearchParameters As Utilities.Search.Engine) As Utilities.Results.Results
		Try
			Return search(SearchParameters, False)
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	''' <summary>
	''' Statistics.Found is set before EndSearch, so it counts FoundItems after trimming and
	''' sorting, plus the demo marker if one was added. Output Kind.All fills all three result
	''' forms.
	''' </summary>
	Private Shared Function search(ByVal SearchParameters As Utilities.Search.Engine, ByVal ListALL As Boolean) As Utilities.Results.Results
		Dim FoundItems As System.Collections.Generic.List(Of ComuneCodiceFiscale)
		Dim ComuniCodiciFiscali As Utilities.Results.Results
		Try
			'Lancia Ricerca
			ComuniCodiciFiscali = Utilities.Search.Performance.StartSearch()
			FoundItems = searchLocale(SearchParameters, ListALL)
			ComuniCodiciFiscali.Statistics.Found = FoundItems.Count
			ComuniCodiciFiscali = Utilities.Search.Performance.EndSearch(ComuniCodiciFiscali)
			'CODICIFISCALI
			'LISTA
			If SearchParameters.ComuniCodiciFiscali.Output = Kind.All OrElse _
			  SearchParameters.ComuniCodiciFiscali.Output = Kind.List Then
				ComuniCodiciFiscali.List.ComuniCodiciFiscali = FoundItems
			End If
			'DATASET
			If SearchParameters.ComuniCodiciFiscali.Output = Kind.All OrElse _
			  SearchParameters.ComuniCodiciFiscali.Output = Kind.Dataset Then
				Dim newDs As New System.Data.DataSet
				Dim newDt As MiniOffice_DataSet.CodiciFiscaliDataTable
				' The table is added to the DataSet even when nothing matched, so consumers always
				' get a table.
				newDt = New MiniOffice_DataSet.CodiciFiscaliDataTable
				If FoundItems.Count > 0 Then
					For Each item As ComuneCodiceFiscale In FoundItems
						'Aggiungi Elemento Trovato
						newDt.Rows.Add(DataRow(item, newDt))
					Next
				End If
				'Tabella
				newDs.Tables.Add(newDt)
				'Assegna Tabella al DataSet
				ComuniCodiciFiscali.DataSet.DataSet = newDs
			End If
			'CLASSARRAY
			If SearchParameters.ComuniCodiciFiscali.Output = Kind.All OrElse _
			   SearchParameters.ComuniCodiciFiscali.Output = Kind.ClassArray Then
				' ClassArray is left unassigned when no item matched.
				If FoundItems.Count > 0 Then
					Dim newArr As New System.Collections.ArrayList
					For Each item As ComuneCodiceFiscale In FoundItems
						'Aggiungi Elemento Trovato
						newArr.Add(DataClassRow(item))
					Next
					'Array
					ComuniCodiciFiscali.ClassArray = newArr
				End If
			End If
			Return ComuniCodiciFiscali
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	Private Shared Function searchLocale(ByVal SearchParameters As Utilities.Search.Engine, ByVal ListALL As Boolean) As System.Collections.Generic.List(Of ComuneCodiceFiscale)
		Try
			'FORMATTA DATI
			Dim Items As System.Collections.Generic.List(Of ComuneCodiceFiscale)
			' Format takes the same lock again, which is allowed because SyncLock is re-entrant.
			' Taking the reference under the lock means a later unLoad does not affect this scan.
			SyncLock FormatLock
				Format()
				Items = CodiciComuniFiscali
			End SyncLock
			Dim Count As Integer = 0
			Dim FoundItems As New System.Collections.Generic.List(Of ComuneCodiceFiscale)
			Dim IsOK As Boolean
			For Each item As ComuneCodiceFiscale In Items
				'Reset della variabile
				IsOK = False
				'Controllo dei Parametri
				'TUTTI I CRITERI
				If SearchParameters.ComuniCodiciFiscali.CrossSearchCriteria = CrossSearchFieldsCriteria.AllFields Then
					IsOK = True
					If SearchParameters.ComuniCodiciFiscali.id > 0 Then
						If IsOK AndAlso item.id = SearchParameters.ComuniCodiciFiscali.id Then
							IsOK = True
						Else
							IsOK = False
						End If
					Else
						'id=0
						'Comune
						If SearchParameters.ComuniCodiciFiscali.Comune.Length > 0 Then
							If IsOK AndAlso item.Comune IsNot Nothing Then
								IsOK = Contains(item.Comune.ToUpper, SearchParameters.ComuniCodiciFiscali.Comune.ToUpper, SearchParameters.ComuniCodiciFiscali.WordsCriteria)
							End If
						End If
						'Provincia
						If SearchParameters.ComuniCodiciFiscali.Provincia.Length > 0 Then
							If IsOK AndAlso item.Provincia IsNot Nothing Then
								IsOK = Contains(item.Provincia.ToUpper, SearchParameters.ComuniCodiciFiscali.Provincia.ToUpper, SearchParameters.ComuniCodiciFiscali.WordsCriteria)
							End If
						End If

						'Codice Comune
						If SearchParameters.ComuniCodiciFiscali.CodiceComune.Length > 0 Then
							If IsOK AndAlso item.CodiceComune IsNot Nothing Then
								IsOK = Contains(item.CodiceComune.ToUpper, SearchParameters.ComuniCodiciFiscali.CodiceComune.ToUpper, SearchParameters.ComuniCodiciFiscali.WordsCriteria)
							End If
						End If
					End If
				Else
					'ALMENO UN CAMPO
					IsOK = False
					If SearchParameters.ComuniCodiciFiscali.id > 0 Then
						If IsOK = False AndAlso item.id = SearchParameters.ComuniCodiciFiscali.id Then
							IsOK = True
						Else
							IsOK = False
						End If
					Else
						'id=0
						IsOK = True
						'Comune
						If IsOK Then
							If SearchParameters.ComuniCodiciFiscali.Comune.Length > 0 Then
								If item.Comune Is Nothing Then
									IsOK = False
								Else
									IsOK = Contains(item.Comune.ToUpper, SearchParameters.ComuniCodiciFiscali.Comune.ToUpper, SearchParameters.ComuniCodiciFiscali.WordsCriteria)
								End If
							Else
								IsOK = True
							End If
						End If
						'Provincia
						If IsOK Then
							If SearchParameters.ComuniCodiciFiscali.Provincia.Length > 0 Then
								If item.Provincia Is Nothing Then
									IsOK = False
								Else
									IsOK = Contains(item.Provincia.ToUpper, SearchParameters.ComuniCodiciFiscali.Provincia.ToUpper, SearchParameters.ComuniCodiciFiscali.WordsCriteria)
								End If
							Else
								IsOK = True
							End If
						End If

						'Codice Comune
						If IsOK Then
							If SearchParameters.ComuniCodiciFiscali.CodiceComune.Length > 0 Then
								If item.CodiceComune Is Nothing Then
									IsOK = False
								Else
									IsOK = Contains(item.CodiceComune.ToUpper, SearchParameters.ComuniCodiciFiscali.CodiceComune.ToUpper, SearchParameters.ComuniCodiciFiscali.WordsCriteria)
								End If
							Else
								IsOK = True
							End If
						End If
					End If
				End If
				'LISTA (Tutti gli elementi)
				If ListALL Then
					IsOK = True
				End If
				' Count numbers the matches. The value indexed by Kind is the result limit, and a
				' negative limit means no limit. With a limit of 3, matches 1 to 3 are added and
				' the loop stops at the third. With a limit of 0, nothing is added and the loop
				' never stops early.
				If IsOK Then
					Count += 1
					If SearchParameters.ComuniCodiciFiscali(Utilities.Types.Kind.ComuniCodiciFiscali) >= Count OrElse _
					   SearchParameters.ComuniCodiciFiscali(Utilities.Types.Kind.ComuniCodiciFiscali) < 0 Then
						FoundItems.Add(item)
					End If
					If SearchParameters.ComuniCodiciFiscali(Utilities.Types.Kind.ComuniCodiciFiscali) > 0 AndAlso Count >= SearchParameters.ComuniCodiciFiscali(Utilities.Types.Kind.ComuniCodiciFiscali) Then
						' In demo mode a placeholder record is appended after the limit is
						' reached, so callers get one entry more than the limit.
						If Utilities.Registration.isDemo Then
							FoundItems.Add(Limited)
						End If
						Exit For
					End If
				End If
			Next
			Return Sort(FoundItems, SearchParameters)
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	''' <summary>
	''' Sorts by building parallel arrays of keys and ids, sorting the ids by key with Array.Sort,
	''' then rebuilding the list in that id order. Example: names ROMA and MILANO with ids 5 and 2
	''' sort to MILANO and ROMA, giving ids 2 then 5. A sort choice other than Comune or Provincia
	''' returns the list unchanged.
	''' </summary>
	Private Shared Function Sort(ByVal Items As System.Collections.Generic.List(Of ComuneCodiceFiscale), ByVal SearchParameters As Utilities.Search.Engine) As System.Collections.Generic.List(Of ComuneCodiceFiscale)
		Try
			If Items.Count > 0 Then
				Dim arStr(Items.Count - 1) As String
				Dim arInt(Items.Count - 1) As Integer
				Dim Ind As Integer = -1
				For Each item As ComuneCodiceFiscale In Items
					Ind += 1
					arInt(Ind) = item.id
					Select Case SearchParameters.ComuniCodiciFiscali.Sort
						Case Utilities.Search.Parameters.ComuniCodiciFiscali.SortBy.Comune
							arStr(Ind) = item.Comune
						Case Utilities.Search.Parameters.ComuniCodiciFiscali.SortBy.Provincia
							arStr(Ind) = item.Provincia
						Case Else
							Return Items
					End Select
				Next
				Dim newList As New System.Collections.Generic.List(Of ComuneCodiceFiscale)
				' With the default comparer, Nothing keys come before any string.
				System.Array.Sort(arStr, arInt)
				For Each newId As Integer In arInt
					For Each item As ComuneCodiceFiscale In Items
						If item.id = newId Then
							newList.Add(item)
							' Removing each matched item means a repeated id picks the next item
							' with that id instead of the same one again. This empties the input
							' list, which is the caller's FoundItems.
							Items.Remove(item)
							Exit For
						End If
					Next
				Next
				Return newList
			Else
				Return Items
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	''' <summary>
	''' Demo marker: all three text fields carry LimitedMessage, and the id is left unset.
	''' </summary>
	Private Shared ReadOnly Property Limited() As ComuneCodiceFiscale
		Get
			Return New ComuneCodiceFiscale With _
			 {.Comune = LimitedMessage, .Provincia = LimitedMessage, .CodiceComune = LimitedMessage}
		End Get
	End Property
	''' <summary>
	''' Gives the data update value that AggiornamentoDati returns for this kind of data.
	''' </summary>
	Public Shared ReadOnly Property ReleaseDate() As String
		Get
			Return Utilities.Internals.FunctionsShared.AggiornamentoDati(Utilities.Types.Kind.ComuniCodiciFiscali)
		End Get
	End Property
	''' <summary>
	''' The target table must have the columns id, comune, provincia and codicecomune. Text fields
	''' pass through convert_ToStringEmpty before being stored.
	''' </summary>
	Friend Shared ReadOnly Property DataRow(ByVal item As ComuneCodiceFiscale, ByVal lt As DataTable) As DataRow
		Get
			Dim Row As DataRow = Nothing
			Try
				Row = lt.NewRow
				Row("id") = item.id
				Row("comune") = convert_ToStringEmpty(item.Comune)
				Row("provincia") = convert_ToStringEmpty(item.Provincia)
				Row("codicecomune") = convert_ToStringEmpty(item.CodiceComune)
			Catch ex As Exception
				Throw ex
			End Try
			Return Row
		End Get
	End Property
	''' <summary>
	''' Copies the four fields as they are, without the conversion DataRow applies.
	''' </summary>
	Private Shared ReadOnly Property DataClassRow(ByVal item As ComuneCodiceFiscale) As Utilities.Results.ClassArray.ComuniCodiciFiscali
		Get
			Dim CDF As New Utilities.Results.ClassArray.ComuniCodiciFiscali
			Try
				CDF.CodiceComune = item.CodiceComune
				CDF.Comune = item.Comune
				CDF.id = item.id
				CDF.Provincia = item.Provincia
			Catch ex As Exception
				Throw ex
			End Try
			Return CDF
		End Get
	End Property
End Class
End Namespace
