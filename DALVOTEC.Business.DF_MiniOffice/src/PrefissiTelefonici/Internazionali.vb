' Serves a cached table of international dialling prefixes (country plus prefix) and filters,
' sorts and packages it for callers. The shared list is filled lazily by Format, which loads the
' raw items through loadIt and has UnDoIt rebuild each country name from its EN_Paese field.
' preLoad fills the cache ahead of time and unLoad drops it, so the next search reloads it. Each
' search goes searchLocale, then Sort, then search, which wraps the result as a typed list, a
' DataSet, an ArrayList or all three, depending on the requested output kind.
Namespace PrefissiTelefonici
#Region " Internazionali "
	'*** Internazionali *********************************************
	Public Class Internazionali
		Inherits Utilities.Internals.BaseClasses.BaseObject

		''' <summary>
		''' Shared cache for every caller and every subclass. It is Nothing after unLoad and empty
		''' before the first load, and Format treats both states as "not loaded yet".
		''' </summary>
		Protected Shared PrefissiTelefoniciInternazionali As New List(Of Utilities.Types.PrefissoTelefonicoInternazionale)
		''' <summary>
		''' Guards each swap of the cache reference. SyncLock is re-entrant, so Format may take it
		''' again while searchLocale already holds it.
		''' </summary>
		Private Shared ReadOnly loadLock As New Object

#Region " PreLoad "
		' <summary>
		' Questa routine serve per PreCaricare in memoria tutti i dati necessari ad una rapida interrogazione diretta della Classe.
		' e' possibile caricare in memoria un qualsiasi tipo di output previsto file Xml/MDB/bynaryFile/dataset/list/xmlDoc
		' </summary>
		Public Shared Sub preLoad()
			' Format loads only when the cache is Nothing or empty, so calling preLoad again is
			' harmless.
			Format()
		End Sub
#End Region

		' <summary>
		' Questa routine serve per UnLoadare dalla memoria la classe precedentemente caricata
		' </summary>
		Public Shared Sub unLoad()
			SyncLock loadLock
				' Dropping the reference is enough: Format sees Nothing on the next search and
				' rebuilds the list.
				PrefissiTelefoniciInternazionali = Nothing
			End SyncLock
		End Sub

#Region " Search "
		' <summary>
		' Returns all the items sorted by Paese
		' </summary>
		Public Shared Function list() As Utilities.Results.Results
			Dim SearchParameters As New Utilities.Search.Engine()
			' Sorting by Paese here and passing ListALL = True below makes every filter in
			' SearchParameters ignored. The row limit in searchLocale still applies.
			SearchParameters.PrefissiTelefoniciInternazionali.Sort = Utilities.Search.Parameters.PrefissiTelefoniciInternazionali.SortBy.Paese
			Return search(SearchParameters, True)
		End Function

		' <summary>
		' Call the routine to load all data
		' </summary>
		' <param name="SearchParameters">Object that contains all parameters for current Search</param>
		Public Shared Function search(ByVal SearchParameters As Utilities.Search.Engine) As Business.DF_MiniOffice.Utilities.Results.Results
			Try
				Return search(SearchParameters, False)

			Catch ex As Exception
				Throw ex
			End Try
		End Function

		''' <summary>
		''' Counts matches before packaging them. Found therefore includes the extra placeholder row
		''' that demo mode appends.
		''' </summary>
		Private Shared Function search(ByVal SearchParameters As Utilities.Search.Engine, ByVal ListALL As Boolean) As Utilities.Results.Results
			Try
				Dim __Result As Utilities.Results.Results = Utilities.Search.Performance.StartSearch()
				Dim tmpList As List(Of Utilities.Types.PrefissoTelefonicoInternazionale) = searchLocale(SearchParameters, ListALL)
				__Result.Statistics.Found = tmpList.Count
				__Result = Utilities.Search.Performance.EndSearch(__Result)

				' Kind.All fills every output form. Each specific kind fills only its own form and
				' leaves the others at their defaults.
				If (SearchParameters.PrefissiTelefoniciInternazionali.Output = Utilities.Types.Search.Kind.All OrElse SearchParameters.PrefissiTelefoniciInternazionali.Output = Utilities.Types.Search.Kind.List) Then
					__Result.List.PrefissiTelefoniciInternazionali = tmpList
				End If

				If (SearchParameters.PrefissiTelefoniciInternazionali.Output = Utilities.Types.Search.Kind.All OrElse SearchParameters.PrefissiTelefoniciInternazionali.Output = Utilities.Types.Search.Kind.Dataset) Then
					Dim ds As New System.Data.DataSet()
					' get_DataRow writes the columns id, paese and prefisso, so this typed table
					' must expose those names.
					Dim objTable As DataTable = New MiniOffice_DataSet.PrefissiTelefoniciInternazionaliDataTable()
					If (tmpList.Count > 0) Then
						For Each item As Utilities.Types.PrefissoTelefonicoInternazionale In tmpList
							objTable.Rows.Add(PrefissiTelefonici.Internazionali.get_DataRow(item, objTable))
						Next
					End If
					ds.Tables.Add(objTable)
					__Result.DataSet.g = ds
				End If

				If (SearchParameters.PrefissiTelefoniciInternazionali.Output = Utilities.Types.Search.Kind.All OrElse SearchParameters.PrefissiTelefoniciInternazionali.Output = Utilities.Types.Search.Kind.ClassArray) Then
					' An empty result leaves ClassArray untouched instead of setting an empty
					' ArrayList.
					If (tmpList.Count > 0) Then
						Dim al As New ArrayList()
						For Each o As Utilities.Types.PrefissoTelefonicoInternazionale In tmpList
							al.Add(PrefissiTelefonici.Internazionali.get_DataClassRow(o))
						Next
						__Result.ClassArray = al
					End If
				End If

				Return __Result

			Catch ex As Exception
				Throw ex
			End Try
		End Function

		' <summary>
		' Imposta i parametri di ricerca della tabella Principale e quindi richiama le routine di ricerca delle tabelle collegate
		' </summary>
		Private Shared Function searchLocale(ByVal SearchParameters As Utilities.Search.Engine, ByVal ListALL As Boolean) As List(Of Utilities.Types.PrefissoTelefonicoInternazionale)
			Try
				Dim Elenco As List(Of Utilities.Types.PrefissoTelefonicoInternazionale)
				' The cache reference is taken under the lock. The loop then works on that
				' snapshot even if unLoad runs meanwhile.
				SyncLock loadLock
					Format()
					Elenco = PrefissiTelefoniciInternazionali
				End SyncLock

				Dim Items As List(Of Utilities.Types.PrefissoTelefonicoInternazionale)

				Dim index As Integer = 0
				Items = New List(Of Utilities.Types.PrefissoTelefonicoInternazionale)
				For Each o As Utilities.Types.PrefissoTelefonicoInternazionale In Elenco
					Dim found As Boolean = False

					' AllFields ANDs the filters: found starts True and each non-empty filter can
					' only narrow it. A positive id decides on its own and the text filters are
					' skipped. An item whose field is Nothing keeps its current found value, so it
					' passes that filter.
					If (SearchParameters.PrefissiTelefoniciInternazionali.CrossSearchCriteria = Utilities.Types.Search.CrossSearchFieldsCriteria.AllFields) Then
						found = True
						If (SearchParameters.PrefissiTelefoniciInternazionali.id > 0) Then
							If (found AndAlso o.id = SearchParameters.PrefissiTelefoniciInternazionali.id) Then
								found = True
							Else
								found = False
							End If
						Else
							If (SearchParameters.PrefissiTelefoniciInternazionali.Paese.Length > 0) Then
								If (found AndAlso o.Paese IsNot Nothing) Then
									found = Utilities.Internals.FunctionsShared.Contains(o.Paese.ToUpper(), SearchParameters.PrefissiTelefoniciInternazionali.Paese.ToUpper(), SearchParameters.PrefissiTelefoniciInternazionali.WordsCriteria)
								End If
							End If

							If (SearchParameters.PrefissiTelefoniciInternazionali.Prefisso.Length > 0) Then
								If (found AndAlso o.Prefisso IsNot Nothing) Then
									found = Utilities.Internals.FunctionsShared.Contains(o.Prefisso.ToUpper(), SearchParameters.PrefissiTelefoniciInternazionali.Prefisso.ToUpper(), SearchParameters.PrefissiTelefoniciInternazionali.WordsCriteria)
								End If
							End If

						End If
					Else
						' In the other mode the filters are ORed: found starts False and each text
						' filter is tried only while nothing has matched yet. With no filters set,
						' nothing matches unless ListALL is True.
						found = False
						If (SearchParameters.PrefissiTelefoniciInternazionali.id > 0) Then
							If (found = False AndAlso o.id = SearchParameters.PrefissiTelefoniciInternazionali.id) Then
								found = True
							Else
								found = False
							End If
						Else
							If (SearchParameters.PrefissiTelefoniciInternazionali.Paese.Length > 0 AndAlso found = False) Then
								If (o.Paese IsNot Nothing) Then
									found = Utilities.Internals.FunctionsShared.Contains(o.Paese.ToUpper(), SearchParameters.PrefissiTelefoniciInternazionali.Paese.ToUpper(), SearchParameters.PrefissiTelefoniciInternazionali.WordsCriteria)
								End If
							End If

							If (SearchParameters.PrefissiTelefoniciInternazionali.Prefisso.Length > 0 AndAlso found = False) Then
								If (o.Prefisso IsNot Nothing) Then
									found = Utilities.Internals.FunctionsShared.Contains(o.Prefisso.ToUpper(), SearchParameters.PrefissiTelefoniciInternazionali.Prefisso.ToUpper(), SearchParameters.PrefissiTelefoniciInternazionali.WordsCriteria)
								End If
							End If

						End If
					End If

					' ListALL overrides every filter result, so each cached item counts as a
					' match.
					If (ListALL = True) Then found = True

					If (found = True) Then
						index += 1

						' The ClassArray indexer value acts as a row limit. Any negative value
						' means no limit. With a limit of 3, matches 1 to 3 are added. With 0, the
						' first test is never true and the second is skipped, so no items are
						' collected and the loop scans the whole cache.
						If (SearchParameters.PrefissiTelefoniciInternazionali(Utilities.Types.Search.Kind.ClassArray) >= index OrElse SearchParameters.PrefissiTelefoniciInternazionali(Utilities.Types.Search.Kind.ClassArray) < 0) Then
							Items.Add(o)
						End If

						' The loop stops once index reaches a positive limit. In demo mode the
						' get_Limited placeholder is appended first, so a limit of 3 returns 4
						' rows.
						If (SearchParameters.PrefissiTelefoniciInternazionali(Utilities.Types.Search.Kind.ClassArray) > 0 AndAlso index >= SearchParameters.PrefissiTelefoniciInternazionali(Utilities.Types.Search.Kind.ClassArray)) Then
							If (Utilities.Registration.isDemo = False) Then
								Exit For
							Else
								Items.Add(get_Limited())
								Exit For
							End If
						End If

					End If
				Next
				Return Sort(Items, SearchParameters)


			Catch ex As Exception
				Throw ex
			End Try
		End Function

		''' <summary>
		''' Sorts by building parallel key and id arrays, sorting the ids by key, then rebuilding
		''' the item order from the ids.
		''' </summary>
		Private Shared Function Sort(ByVal Items As List(Of Utilities.Types.PrefissoTelefonicoInternazionale), ByVal SearchParameters As Utilities.Search.Engine) As List(Of Utilities.Types.PrefissoTelefonicoInternazionale)
			Try
				If (Items.Count > 0) Then
					Dim key As String()
					Dim id As Integer()
					Dim i As Integer

					'------------------
					'Caricamento array
					'------------------
					ReDim key(Items.Count - 1)
					ReDim id(Items.Count - 1)
					i = -1
					For Each o As Utilities.Types.PrefissoTelefonicoInternazionale In Items
						i += 1
						id(i) = o.id
						Select Case SearchParameters.PrefissiTelefoniciInternazionali.Sort
							Case Utilities.Search.Parameters.PrefissiTelefoniciInternazionali.SortBy.Paese
								key(i) = o.Paese
							Case Utilities.Search.Parameters.PrefissiTelefoniciInternazionali.SortBy.Prefisso
								key(i) = o.Prefisso
							Case Else
								' An unrecognised sort value returns the items in match order on
								' the first pass.
								Return Items
						End Select
					Next
					'----------------------------------------
					'Sort Secondo il campo IMPOSTATO
					'----------------------------------------
					Dim ListOrdered As New List(Of Utilities.Types.PrefissoTelefonicoInternazionale)
					' Array.Sort reorders id alongside key. With keys ("Italia", "Francia") and
					' ids (1, 2), ids become (2, 1). Nothing keys sort first. The sort is not
					' stable, so equal keys may come back in any order.
					Array.Sort(Of String, Integer)(key, id)
					For Each valore As Integer In id
						For Each o As Utilities.Types.PrefissoTelefonicoInternazionale In Items
							If (o.id = valore) Then
								ListOrdered.Add(o)
								' Removing each matched item empties Items as it goes, so two
								' items with the same id are each placed once rather than twice.
								' The caller's list is emptied by this step.
								Items.Remove(o)
								Exit For
							End If
						Next
					Next
					Return ListOrdered
					'----------------------------------------
				End If
				Return Items
			Catch ex As Exception
				Throw ex
			End Try
		End Function

		Private Shared Function get_Limited() As Utilities.Types.PrefissoTelefonicoInternazionale
			' Builds the demo-mode marker row. Both text fields carry the limit message, and no id
			' is set here.
			Return New Utilities.Types.PrefissoTelefonicoInternazionale With { _
							.Paese = Utilities.Internals.FunctionsShared.get_LimitedMessage(), _
							.Prefisso = Utilities.Internals.FunctionsShared.get_LimitedMessage() _
						}
		End Function

		' <summary>
		' Pone la singola riga nella tabella del Dataset
		' </summary>
		Friend Shared Function get_DataRow(ByVal item As Utilities.Types.PrefissoTelefonicoInternazionale, ByVal lt As DataTable) As DataRow
			Dim dRow As DataRow = Nothing
			Try
				' The row is created from the table's schema but not added to it. search adds it
				' to the table.
				dRow = lt.NewRow

				dRow.Item("id") = item.id
				dRow.Item("paese") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(item.Paese)
				dRow.Item("prefisso") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(item.Prefisso)

			Catch ex As Exception
				Throw ex

			End Try
			Return dRow
		End Function

		Private Shared Function get_DataClassRow(ByVal item As Utilities.Types.PrefissoTelefonicoInternazionale) As Utilities.Results.ClassArray.PrefissiTelefoniciInternazionali
			Dim aItem As New Utilities.Results.ClassArray.PrefissiTelefoniciInternazionali
			Try
				aItem.Paese = item.Paese
				aItem.Prefisso = item.Prefisso
				aItem.id = item.id
			Catch ex As Exception
				Throw ex
			End Try
			Return aItem
		End Function
#End Region

#Region "Format Data & Utilities"
		' <summary>
		' Format all Encodable Data during the preLoad of all Data
		' </summary>
		Private Shared Sub Format()
			'Devo formattare i dati che vengono caricati la prima volta che viene chiamato il metodo preLoad che può inizializzare la Classe.
			'Se la lista è vuota significa che è la prima volta che viene chiamato il metodo.
			Try
				' The emptiness test runs before the lock is taken, and the load itself runs under
				' loadLock.
				If (PrefissiTelefoniciInternazionali Is Nothing OrElse PrefissiTelefoniciInternazionali.Count = 0) Then
					SyncLock loadLock
						' DoIt must run first: UnDoIt rewrites the items DoIt returns, then stores
						' the result as the new cache.
						PrefissiTelefoniciInternazionali = UnDoIt(DoIt())
					End SyncLock
				End If
			Catch ex As Exception
				Throw ex
			End Try
		End Sub

		Private Shared Function DoIt() As List(Of Utilities.Types.PrefissoTelefonicoInternazionale)
			Try

				' CType throws InvalidCastException if loadIt returns anything other than this
				' list type.
				Return CType(Utilities.Internals.FunctionsShared.loadIt(DF_MiniOffice.Utilities.Types.Search.Kind.ClassArray), List(Of Utilities.Types.PrefissoTelefonicoInternazionale))

			Catch ex As Exception
				Throw ex
			End Try
		End Function

		Private Shared Function UnDoIt(ByVal Items As List(Of Utilities.Types.PrefissoTelefonicoInternazionale)) As List(Of Utilities.Types.PrefissoTelefonicoInternazionale)

			Try
				Dim list As New List(Of Utilities.Types.PrefissoTelefonicoInternazionale)
				' Both values are read once and reused for every item.
				Dim key As String = Utilities.Internals.FunctionsShared.get1()
				Dim SearchKey As String = Utilities.Internals.FunctionsShared.get2()
				For Each item As Utilities.Types.PrefissoTelefonicoInternazionale In Items
					' Rebuilds Paese from EN_Paese through Dec.b and convert_ToStringEmpty, then
					' clears EN_Paese. Each item is therefore changed in place and processed only
					' once per load.
					item.Paese = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Utilities.Prot.Dec.Dec.b(item.EN_Paese, key, SearchKey))
					item.Prefisso = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(item.Prefisso)

					item.EN_Paese = Nothing

					list.Add(item)
				Next
				Return list

			Catch ex As Exception
				Throw ex
			End Try
		End Function

		' <summary>
		' Get the Release Date of the Current Table
		' </summary>
		Public Shared Function get_ReleaseDate() As String
			' The data date comes from the same loader helper family, queried with the same
			' ClassArray kind that DoIt uses.
			Return Utilities.Internals.FunctionsShared.AggiornamentoDati(DF_MiniOffice.Utilities.Types.Search.Kind.ClassArray)
		End Function
#End Region

	End Class
#End Region


End Namespace
