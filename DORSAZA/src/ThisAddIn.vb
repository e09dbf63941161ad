' Stands in for what VSTO generates for an Excel add-in (ThisAddIn.Designer.vb and Globals): the host
' creates ThisAddIn, which becomes Globals.ThisAddIn and creates the ribbon; the host then loads the
' ribbon (Ribbon_DORSAZA.PerformLoad) and clicks its buttons.
Public NotInheritable Class ThisAddIn
    ''' <summary>The Excel application hosting the add-in.</summary>
    Public ReadOnly Application As New Microsoft.Office.Interop.Excel.Application
    Public ReadOnly Ribbon_DORSAZA As Ribbon_DORSAZA

    Public Sub New()
        Globals.ThisAddIn = Me
        Ribbon_DORSAZA = New Ribbon_DORSAZA()
    End Sub
End Class

Friend NotInheritable Class Globals
    Friend Shared Property ThisAddIn As ThisAddIn
End Class
