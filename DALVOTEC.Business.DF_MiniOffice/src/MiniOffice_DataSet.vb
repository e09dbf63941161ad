''' <summary>Typed data set of the search results: one table per data set, columns as get_DataRow fills them.</summary>
Public Class MiniOffice_DataSet
    Inherits System.Data.DataSet

    Public Sub New()
        ' Adds the six tables in this order, so Tables(0) is Banche and Tables(5) is
        ' PrefissiTelefoniciInternazionali; each can also be found by its name.
        Tables.AddRange(New DataTable() {New BancheDataTable, New CodiciCatastaliDataTable, New CodiciFiscaliDataTable, New CodiciPostaliDataTable, New PrefissiTelefoniciNazionaliDataTable, New PrefissiTelefoniciInternazionaliDataTable})
    End Sub

    ''' <summary>A table with an integer id and text columns.</summary>
    Public MustInherit Class MiniOfficeDataTable
        Inherits DataTable
        ''' <summary>
        ''' Every table gets id as its first column, typed Integer, then one String column per name
        ''' in the order given; a repeated name makes Columns.Add throw.
        ''' </summary>
        Protected Sub New(ByVal Name As String, ByVal ParamArray Columns As String())
            MyBase.New(Name)
            Me.Columns.Add("id", GetType(Integer))
            For Each c As String In Columns
                Me.Columns.Add(c, GetType(String))
            Next
        End Sub
    End Class

    Public Class BancheDataTable : Inherits MiniOfficeDataTable
        Public Sub New()
            ' Eleven text columns after id give Banche twelve columns in all, with id at index 0
            ' and dataaggiornamento at index 11.
            MyBase.New("Banche", "abi", "cab", "istituto", "filiale", "indirizzo", "localita", "provincia", "stato", "cap", "abisostituto", "dataaggiornamento")
        End Sub
    End Class

    Public Class CodiciCatastaliDataTable : Inherits MiniOfficeDataTable
        Public Sub New()
            MyBase.New("CodiciCatastali", "comune", "territoriale", "urbano", "provincia", "provinciaestesa", "localita")
        End Sub
    End Class

    Public Class CodiciFiscaliDataTable : Inherits MiniOfficeDataTable
        Public Sub New()
            ' comune, provincia and codicecomune follow id, so codicecomune sits at index 3.
            MyBase.New("CodiciFiscali", "comune", "provincia", "codicecomune")
        End Sub
    End Class

    Public Class CodiciPostaliDataTable : Inherits MiniOfficeDataTable
        Public Sub New()
            MyBase.New("CodiciPostali", "comune", "cap", "provincia", "provinciaSigla", "provinciaRegione", "localita", "localitaCap", "toponimoDenominazione", "toponimoCap")
        End Sub
    End Class

    Public Class PrefissiTelefoniciNazionaliDataTable : Inherits MiniOfficeDataTable
        Public Sub New()
            MyBase.New("PrefissiTelefoniciNazionali", "distrettotelefonico", "provincia", "prefisso", "regione")
        End Sub
    End Class

    Public Class PrefissiTelefoniciInternazionaliDataTable : Inherits MiniOfficeDataTable
        Public Sub New()
            ' get_DataRow in Internazionali fills id, paese and prefisso by name, so these names
            ' must match it or setting a row item fails.
            MyBase.New("PrefissiTelefoniciInternazionali", "paese", "prefisso")
        End Sub
    End Class

End Class
