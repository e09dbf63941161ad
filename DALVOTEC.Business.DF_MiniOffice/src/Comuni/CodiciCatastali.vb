' Keeps a shared in-memory list of ComuneCodiceCatastale records and answers filtered, capped and
' sorted queries over it. Format fills the list on first use: it loads raw records through loadIt,
' then UnDoIt normalises them. preLoad fills the list ahead of time, and unLoad drops it so the
' next query loads it again. Each query runs search, then searchLocale (filter and cap), then
' Sort, and search shapes the result as a typed list, a DataSet, a ClassArray or all three.
' Changes to the shared list are guarded by _ItemsLock.
Namespace Comuni
Public Class CodiciCatastali
	Inherits DALVOTEC.Business.DF_MiniOffice.Utilities.Internals.BaseClasses.BaseObject
	''' <summary>
	''' The shared cache for every caller. Nothing or empty means "not loaded yet", and Format
	''' reloads it in either state.
	''' </summary>
	Protected Shared _Items As New System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)
	''' <summary>
	''' Every replacement of _Items and every read in searchLocale happens while holding this lock.
	''' </summary>
	Private Shared ReadOnly _ItemsLock As New Object

	''' <summary>
	''' Fills the cache now, so the first search does not pay the loading cost. If the cache already
	''' holds items, it does nothing.
	''' </summary>
	Public Shared Sub preLoad()
		Call Format()
	End Sub

	''' <summary>
	''' Sets the field to Nothing instead of clearing the list. A searchLocale loop that already
	''' took its own reference keeps iterating the old list untouched.
	''' </summary>
	Public Shared Sub unLoad()
		SyncLock _ItemsLock
			_Items = Nothing
		End SyncLock
	End Sub

	''' <summary>
	''' Reloads only when the cache is Nothing or empty. When called from searchLocale the lock is
	''' already held, and Monitor-based SyncLock lets the same thread enter it again.
	''' </summary>
	Private Shared Sub Format()
		Try
			If _Items Is Nothing OrElse _Items.Count = 0 Then
				SyncLock _ItemsLock
					' Loading and normalising run inside the lock, so a second thread waits
					' instead of building its own copy. A concurrent caller that passed the check
					' may still reload once more.
					_Items = UnDoIt(DoIt)
				End SyncLock
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Sub
	''' <summary>
	''' Fetches the raw record list for the ComuniCodiceCatastali kind. UnDoIt must run on it before
	''' the records are searchable, because Comune is only filled there.
	''' </summary>
	Private Shared Function DoIt() As System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)
		Try
			Return Utilities.Internals.FunctionsShared.loadIt(Utilities.Types.Kind.ComuniCodiceCatastali)
		Catch ex As Exception
			Throw ex
		End Try
	End Function
	''' <summary>
	''' Returns a new list holding the same record objects, changed in place. A record added here
	''' has Comune filled and EN_Comune cleared, so running this twice on the same records would
	''' lose Comune.
	''' </summary>
	Private Shared Function UnDoIt(ByVal Items As System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)) As System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)
		Try
			Dim oList As New System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)
			' Both values are read once, outside the loop, and reused for every record.
			Dim pass As String = Utilities.Internals.FunctionsShared.get1
			Dim salt As String = Utilities.Internals.FunctionsShared.get2
			For Each Item As Utilities.Types.ComuneCodiceCatastale In Items
        ' Comune is not loaded directly. It is produced from EN_Comune through Prot.Dec.Dec.b with
        ' the two values above, then passed through Convert_ToStringEmpty like the other text
        ' fields.
        Item.Comune = Utilities.Internals.FunctionsShared.Convert_ToStringEmpty(Utilities.Prot.Dec.Dec.b(Item.EN_Comune, pass, salt))
        Item.Localita = Utilities.Internals.FunctionsShared.Convert_ToStringEmpty(Item.Localita)
        Item.Provincia = Utilities.Internals.FunctionsShared.Convert_ToStringEmpty(Item.Provincia)
        Item.ProvinciaEstesa = Utilities.Internals.FunctionsShared.Convert_ToStringEmpty(Item.ProvinciaEstesa) 'Provincia Est.
        Item.Territoriale = Utilities.Internals.FunctionsShared.Convert_ToStringEmpty(Item.Territoriale)
        Item.Urbano = Utilities.Internals.FunctionsShared.Convert_ToStringEmpty(Item.Urbano)
			  ' Cleared after use, so cached records keep only the readable Comune.
			  Item.EN_Comune = Nothing
			  oList.Add(Item)
			Next
			Return oList
		Catch ex As Exception
			Throw ex
		End Try

	End Function

	''' <summary>
	''' Returns every cached record ordered by Comune. ListALL skips the field filters, but the
	''' per-kind cap in searchLocale still applies.
	''' </summary>
	Public Shared Function list() As Utilities.Results.Results
		Dim SearchParameters As New Utilities.Search.Engine
		SearchParameters.ComuniCodiciCatastali.Sort = Utilities.Search.Parameters.ComuniCodiciCatastali.SortBy.Comune
		Return search(SearchParameters, True)
	End Function
	''' <summary>
	''' Public entry point for filtered searches. It always applies the field filters in
	''' SearchParameters.
	''' </summary>
	Public Shared Function search(ByVal SearchParameters As Utilities.Search.Engine) As Utilities.Results.Results
		Try
			Return search(SearchParameters, False)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Builds the Results object from the filtered, sorted items. Found is set before EndSearch, so
	''' it counts the returned items, including a Limited placeholder row if one was added.
	''' </summary>
	Private Shared Function search(ByVal SearchParameters As Utilities.Search.Engine, ByVal ListALL As Boolean) As Utilities.Results.Results
		Try
			Dim Results As Utilities.Results.Results = Utilities.Search.Performance.StartSearch
			Dim Items As System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale) = searchLocale(SearchParameters, ListALL)
			Results.Statistics.Found = Items.Count
			Results = Utilities.Search.Performance.EndSearch(Results)
			' Kind.All enables all three outputs below; List, Dataset and ClassArray each enable
			' only their own.
			If SearchParameters.ComuniCodiciCatastali.Output = Utilities.Types.Search.Kind.All OrElse SearchParameters.ComuniCodiciCatastali.Output = Utilities.Types.Search.Kind.List Then
				Results.List.ComuniCodiciCatastali = Items
			End If
			If SearchParameters.ComuniCodiciCatastali.Output = Utilities.Types.Search.Kind.All OrElse SearchParameters.ComuniCodiciCatastali.Output = Utilities.Types.Search.Kind.Dataset Then
        ' A DataSet with a typed CodiciCatastaliDataTable is attached even when no items matched,
        ' so consumers always find the table.
        Dim DataSet As New System.Data.DataSet
        Dim DataTable As System.Data.DataTable = New MiniOffice_DataSet.CodiciCatastaliDataTable
        If Items.Count > 0 Then
          For Each Item As Utilities.Types.ComuneCodiceCatastale In Items
            ' get_DataRow only builds the row; it is added to the table here.
            DataTable.Rows.Add(get_DataRow(Item, DataTable))
          Next
        End If
        DataSet.Tables.Add(DataTable)
        Results.DataSet.g = DataSet
      End If
			If SearchParameters.ComuniCodiciCatastali.Output = Utilities.Types.Search.Kind.All OrElse SearchParameters.ComuniCodiciCatastali.Output = Utilities.Types.Search.Kind.ClassArray Then
				' Unlike the DataSet, ClassArray is only assigned when there is at least one item,
				' so it keeps whatever StartSearch gave it otherwise.
				If Items.Count > 0 Then
					Dim ClassArray As New System.Collections.ArrayList
					For Each Item As Utilities.Types.ComuneCodiceCatastale In Items
						ClassArray.Add(get_DataClassRow(Item))
					Next
					Results.ClassArray = ClassArray
				End If
			End If
			Return Results
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Filters the cached records, applies the result cap, then hands the survivors to Sort.
	''' </summary>
	Private Shared Function searchLocale(ByVal SearchParameters As Utilities.Search.Engine, ByVal ListALL As Boolean) As System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)
		Try
			Dim Cache As System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)
			' Format and the read of _Items share one lock hold, so this search iterates a fully
			' built list even if unLoad or a reload runs later.
			SyncLock _ItemsLock
				Format()
				Cache = _Items
			End SyncLock
			' Counts matching records seen so far and is compared with the cap below.
			Dim Python As Integer = 0
      Dim Items As New System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)
			For Each Log As Utilities.Types.ComuneCodiceCatastale In Cache
        Dim InSearch As Boolean = False
        ' With AllFields, each non-empty criterion narrows the match in turn. A record whose field
        ' is Nothing is not excluded by that criterion, because the check is skipped and InSearch
        ' stays True.
        If SearchParameters.ComuniCodiciCatastali.CrossSearchCriteria = Utilities.Types.Search.CrossSearchFieldsCriteria.AllFields Then
          InSearch = True
          ' A positive id overrides every text criterion: only the record with that id matches.
          If SearchParameters.ComuniCodiciCatastali.id > 0 Then
            If InSearch = True AndAlso Log.id = SearchParameters.ComuniCodiciCatastali.id Then
              InSearch = True
            Else
              InSearch = False
            End If
          Else
            ' Matching is case-insensitive: both sides are upper-cased before Contains, and
            ' WordsCriteria controls how the search text is matched.
            If SearchParameters.ComuniCodiciCatastali.Comune.Length > 0 Then
              If InSearch = True AndAlso Log.Comune IsNot Nothing Then
                InSearch = Utilities.Internals.FunctionsShared.Contains(Log.Comune.ToUpper, SearchParameters.ComuniCodiciCatastali.Comune.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
              End If
            End If
            If SearchParameters.ComuniCodiciCatastali.Provincia.Length > 0 Then
              If InSearch = True AndAlso Log.Provincia IsNot Nothing Then
                InSearch = Utilities.Internals.FunctionsShared.Contains(Log.Provincia.ToUpper, SearchParameters.ComuniCodiciCatastali.Provincia.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
              End If
            End If
            If SearchParameters.ComuniCodiciCatastali.ProvinciaEstesa.Length > 0 Then
              If InSearch = True AndAlso Log.ProvinciaEstesa IsNot Nothing Then
                InSearch = Utilities.Internals.FunctionsShared.Contains(Log.ProvinciaEstesa.ToUpper, SearchParameters.ComuniCodiciCatastali.ProvinciaEstesa.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
              End If
            End If
            If SearchParameters.ComuniCodiciCatastali.Territoriale.Length > 0 Then
              If InSearch = True AndAlso Log.Territoriale IsNot Nothing Then
                InSearch = Utilities.Internals.FunctionsShared.Contains(Log.Territoriale.ToUpper, SearchParameters.ComuniCodiciCatastali.Territoriale.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
              End If
            End If
            If SearchParameters.ComuniCodiciCatastali.Urbano.Length > 0 Then
              If InSearch = True AndAlso Log.Urbano IsNot Nothing Then
                InSearch = Utilities.Internals.FunctionsShared.Contains(Log.Urbano.ToUpper, SearchParameters.ComuniCodiciCatastali.Urbano.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
              End If
            End If
            If SearchParameters.ComuniCodiciCatastali.Localita.Length > 0 Then
              If InSearch = True AndAlso Log.Localita IsNot Nothing Then
                InSearch = Utilities.Internals.FunctionsShared.Contains(Log.Localita.ToUpper, SearchParameters.ComuniCodiciCatastali.Localita.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
              End If
            End If
          End If
        Else
          ' In the other criteria mode, every non-empty criterion must also match. A record whose
          ' field is Nothing fails that criterion, unlike in the AllFields branch.
          InSearch = False
          If SearchParameters.ComuniCodiciCatastali.id > 0 Then
            If InSearch = False AndAlso Log.id = SearchParameters.ComuniCodiciCatastali.id Then
              InSearch = True
            Else
              InSearch = False
            End If
          Else
            ' Start from a match and let each non-empty criterion narrow it. An empty criterion
            ' leaves the result unchanged.
            InSearch = True
            If InSearch Then
              If SearchParameters.ComuniCodiciCatastali.Comune.Length > 0 Then
                If Log.Comune Is Nothing Then
                  InSearch = False
                Else
                  InSearch = Utilities.Internals.FunctionsShared.Contains(Log.Comune.ToUpper, SearchParameters.ComuniCodiciCatastali.Comune.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
                End If
              Else
                InSearch = True
              End If
            End If
            If InSearch Then
              If SearchParameters.ComuniCodiciCatastali.Provincia.Length > 0 Then
                If Log.Provincia Is Nothing Then
                  InSearch = False
                Else
                  InSearch = Utilities.Internals.FunctionsShared.Contains(Log.Provincia.ToUpper, SearchParameters.ComuniCodiciCatastali.Provincia.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
                End If
              Else
                InSearch = True
              End If
            End If
            If InSearch Then
              If SearchParameters.ComuniCodiciCatastali.ProvinciaEstesa.Length > 0 Then
                If Log.ProvinciaEstesa Is Nothing Then
                  InSearch = False
                Else
                  InSearch = Utilities.Internals.FunctionsShared.Contains(Log.ProvinciaEstesa.ToUpper, SearchParameters.ComuniCodiciCatastali.ProvinciaEstesa.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
                End If
              Else
                InSearch = True
              End If
            End If
            If InSearch Then
              If SearchParameters.ComuniCodiciCatastali.Territoriale.Length > 0 Then
                If Log.Territoriale Is Nothing Then
                  InSearch = False
                Else
                  InSearch = Utilities.Internals.FunctionsShared.Contains(Log.Territoriale.ToUpper, SearchParameters.ComuniCodiciCatastali.Territoriale.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
                End If
              Else
                InSearch = True
              End If
            End If
            If InSearch Then
              If SearchParameters.ComuniCodiciCatastali.Urbano.Length > 0 Then
                If Log.Urbano Is Nothing Then
                  InSearch = False
                Else
                  InSearch = Utilities.Internals.FunctionsShared.Contains(Log.Urbano.ToUpper, SearchParameters.ComuniCodiciCatastali.Urbano.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
                End If
              Else
                InSearch = True
              End If
            End If
            If InSearch Then
              If SearchParameters.ComuniCodiciCatastali.Localita.Length > 0 Then
                If Log.Localita Is Nothing Then
                  InSearch = False
                Else
                  InSearch = Utilities.Internals.FunctionsShared.Contains(Log.Localita.ToUpper, SearchParameters.ComuniCodiciCatastali.Localita.ToUpper, SearchParameters.ComuniCodiciCatastali.WordsCriteria)
                End If
              Else
                InSearch = True
              End If
            End If
          End If
        End If
				' list() uses this to accept every record, whatever the filters decided.
				If ListALL Then InSearch = True
				If InSearch Then
					Python += 1
					' The indexer gives the cap for this kind. A negative cap adds every match;
					' with a cap of 3, matches 1 to 3 are added. A cap of zero adds nothing and
					' never ends the loop early.
					If SearchParameters.ComuniCodiciCatastali(Utilities.Types.Kind.ComuniCodiceCatastali) >= Python OrElse SearchParameters.ComuniCodiciCatastali(Utilities.Types.Kind.ComuniCodiceCatastali) < 0 Then
						Items.Add(Log)
					End If
					' Ends the scan when the count reaches a positive cap, so later records are
					' never examined.
					If Not Utilities.Registration.isDemo AndAlso (SearchParameters.ComuniCodiciCatastali(Utilities.Types.Kind.ComuniCodiceCatastali) > 0 AndAlso Python >= SearchParameters.ComuniCodiciCatastali(Utilities.Types.Kind.ComuniCodiceCatastali)) Then Exit For
					' In demo mode, reaching the cap also appends the Limited placeholder. With a
					' cap of 3 the list ends with four entries, and Sort then orders the
					' placeholder among them.
					If Utilities.Registration.isDemo AndAlso (SearchParameters.ComuniCodiciCatastali(Utilities.Types.Kind.ComuniCodiceCatastali) > 0 AndAlso Python >= SearchParameters.ComuniCodiciCatastali(Utilities.Types.Kind.ComuniCodiceCatastali)) Then Items.Add(Limited) : Exit For
				End If
			Next
			Return Sort(Items, SearchParameters)
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Sorts by Comune, Localita or Provincia. Any other Sort value returns the items in scan
	''' order.
	''' </summary>
	Private Shared Function Sort(ByVal Items As System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale), ByVal SearchParameters As Utilities.Search.Engine) As System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)
		Try
			If Items.Count > 0 Then
				' Parallel arrays: Objects holds the sort keys and ObjectID the matching ids at
				' the same index.
				Dim Objects() As String
				ReDim Objects(Items.Count - 1)
				Dim ObjectID() As Integer
				ReDim ObjectID(Items.Count - 1)
				Dim i As Integer = -1
				For Each Item As Utilities.Types.ComuneCodiceCatastale In Items
					i += 1
					ObjectID(i) = Item.id
					Select Case SearchParameters.ComuniCodiciCatastali.Sort
						Case Utilities.Search.Parameters.ComuniCodiciCatastali.SortBy.Comune
							Objects(i) = Item.Comune
						Case Utilities.Search.Parameters.ComuniCodiciCatastali.SortBy.Localita
							Objects(i) = Item.Localita
						Case Utilities.Search.Parameters.ComuniCodiciCatastali.SortBy.Provincia
							Objects(i) = Item.Provincia
						Case Else
							' Exits on the first item, so an unsupported sort key leaves the list
							' untouched.
							Return Items
					End Select
				Next
        Dim List As New System.Collections.Generic.List(Of Utilities.Types.ComuneCodiceCatastale)
				' Array.Sort with a keys array reorders ObjectID in step with Objects. Each id
				' ends up in the sorted position of its record's text.
				System.Array.Sort(Objects, ObjectID)
				' Rebuilds the list by looking up each sorted id. This costs time proportional to
				' the square of the item count.
				For Each id As Integer In ObjectID
					For Each Item As Utilities.Types.ComuneCodiceCatastale In Items
						If Item.id = id Then
							List.Add(Item)
							' Removing the matched item means a repeated id picks the next record
							' with that id instead of the same one twice. The caller's Items list
							' is emptied as a side effect.
							Items.Remove(Item)
							Exit For
						End If
					Next
				Next
				Return List
			Else
				Return Items
			End If
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' A new placeholder record on every read, with LimitedMessage in the text fields. Localita is
	''' not set, and id keeps its default.
	''' </summary>
	Private Shared ReadOnly Property Limited() As Utilities.Types.ComuneCodiceCatastale
		Get
			Return New Utilities.Types.ComuneCodiceCatastale() With { _
			 .Comune = Utilities.Internals.FunctionsShared.LimitedMessage, _
			 .Provincia = Utilities.Internals.FunctionsShared.LimitedMessage, _
			 .ProvinciaEstesa = Utilities.Internals.FunctionsShared.LimitedMessage, _
			 .Territoriale = Utilities.Internals.FunctionsShared.LimitedMessage, _
			 .Urbano = Utilities.Internals.FunctionsShared.LimitedMessage _
			 }
		End Get
	End Property

	''' <summary>
	''' The value comes from AggiornamentoDati for the ComuniCodiceCatastali kind.
	''' </summary>
	Public Shared ReadOnly Property ReleaseDate() As String
		Get
			Return Utilities.Internals.FunctionsShared.AggiornamentoDati(Utilities.Types.Kind.ComuniCodiceCatastali)
		End Get
	End Property

	''' <summary>
	''' Builds a row shaped by lt without adding it, so the caller decides when to add it. The
	''' column names must exist in the table passed in, as they do in CodiciCatastaliDataTable.
	''' </summary>
	Friend Shared Function get_DataRow(ByVal Item As Utilities.Types.ComuneCodiceCatastale, ByVal lt As System.Data.DataTable) As System.Data.DataRow
		Dim DataItem As System.Data.DataRow = Nothing
		Try
			DataItem = lt.NewRow
        DataItem("id") = Item.id
        DataItem("comune") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Item.Comune)
        DataItem("territoriale") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Item.Territoriale)
        DataItem("urbano") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Item.Urbano)
        DataItem("provincia") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Item.Provincia)
        DataItem("provinciaestesa") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Item.ProvinciaEstesa)
        DataItem("localita") = Utilities.Internals.FunctionsShared.convert_ToStringEmpty(Item.Localita)
		Catch ex As Exception
			Throw ex
		End Try
		Return DataItem
	End Function

	''' <summary>
	''' Copies the record's fields one to one into a ClassArray entry, without the text conversion
	''' that get_DataRow applies.
	''' </summary>
	Private Shared Function get_DataClassRow(ByVal Item As Utilities.Types.ComuneCodiceCatastale) As Utilities.Results.ClassArray.ComuniCodiciCatastali
		Dim DataItem As New Utilities.Results.ClassArray.ComuniCodiciCatastali
		Try
			DataItem.id = Item.id
			DataItem.Comune = Item.Comune
			DataItem.ProvinciaEstesa = Item.ProvinciaEstesa
			DataItem.Localita = Item.Localita
			DataItem.Provincia = Item.Provincia
			DataItem.Territoriale = Item.Territoriale
			DataItem.Urbano = Item.Urbano
		Catch ex As Exception
			Throw ex
		End Try
		Return DataItem
	End Function
End Class
End Namespace
