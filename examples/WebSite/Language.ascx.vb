Imports DALVOTEC.DORSAZA.WebEdition.BusinessLayer

''' <summary>The language bar: the prefix of the language kept in Session.</summary>
Public Class LanguageBar
    Inherits webUserControl

    Protected ReadOnly Property Prefix() As String
        Get
            Return Translation.get_CurrentCulturePrefix()
        End Get
    End Property
End Class
