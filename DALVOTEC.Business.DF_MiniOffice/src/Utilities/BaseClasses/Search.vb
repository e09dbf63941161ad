Namespace Utilities.BaseClasses

    ''' <summary>
    ''' Parameters common to every search. The cap on results is set with Top and read through the
    ''' default property; in demo mode it never exceeds DemoTop.
    ''' </summary>
    Public MustInherit Class Search

        Friend Const DemoTop As Integer = 10

        Public id As Integer = 0
        Public Output As Types.Search.Kind = Types.Search.Kind.All
        Public CrossSearchCriteria As Types.Search.CrossSearchFieldsCriteria = Types.Search.CrossSearchFieldsCriteria.AnyFields
        Public WordsCriteria As Types.Search.WordsMatchCriteria = Types.Search.WordsMatchCriteria.Contained

        Private _Top As Integer = -1

        ''' <summary>Cap asked for the search of Kind (a Types.Kind value); negative means none.</summary>
        Public WriteOnly Property Top(ByVal Kind As Integer) As Integer
            Set(ByVal value As Integer)
                _Top = value
            End Set
        End Property

        ''' <summary>Cap the search of Kind applies.</summary>
        Default Public ReadOnly Property Item(ByVal Kind As Integer) As Integer
            Get
                Return Me.Item(Trovati:=False)
            End Get
        End Property

        ''' <summary>Trovati:=False gives the cap the search applies, True the cap asked with Top.</summary>
        Default Public ReadOnly Property Item(ByVal Trovati As Boolean) As Integer
            Get
                If Trovati OrElse Not Registration.isDemo Then Return _Top
                If _Top < 0 OrElse _Top > DemoTop Then Return DemoTop
                Return _Top
            End Get
        End Property

    End Class

End Namespace
