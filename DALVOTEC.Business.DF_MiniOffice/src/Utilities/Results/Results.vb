Namespace Utilities.Results

    ''' <summary>Result of a search: the forms asked for through Output, and the statistics.</summary>
    Public Class Results
        Public List As Global.DALVOTEC.Business.DF_MiniOffice.Utilities.Results.List
        Public DataSet As Global.DALVOTEC.Business.DF_MiniOffice.Utilities.Results.DataSet
        Public Statistics As Global.DALVOTEC.Business.DF_MiniOffice.Utilities.Results.Statistics
        Public ClassArray As ArrayList
    End Class

    ' The searches reach the data set under these names too; they are the same field g.
    Partial Public Structure DataSet
        Public Property DataSet() As System.Data.DataSet
            Get
                Return g
            End Get
            Set(ByVal value As System.Data.DataSet)
                g = value
            End Set
        End Property

        Public Property DSPrefissiTelefoniciNazionali() As System.Data.DataSet
            Get
                Return g
            End Get
            Set(ByVal value As System.Data.DataSet)
                g = value
            End Set
        End Property
    End Structure

End Namespace
