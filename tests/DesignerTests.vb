Imports System.Windows.Forms
Imports Xunit

''' <summary>001 StiDesigner: the file's extension picks designer or preview; a file that fails to load is shown.</summary>
Public Class DesignerTests

    ''' <summary>Runs StiStart.Main on a file, closing each window it opens on this thread; gives "type|title|control texts" per window.</summary>
    Private Shared Function RunStiStart(file As String) As List(Of String)
        Return CloseWindows(Sub() CallHidden(GetType(StiDesigner.StiStart), "Main", New Object() {New String() {file}}),
                            Function(f) f.GetType().Name & "|" & f.Text & "|" & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
    End Function

    <Theory>
    <InlineData("Giornale.mrt", "StiReport", "StiRibbonDesigner|Designer - Giornale|")>
    <InlineData("Giornale.mdc", "StiDocument", "StiViewerForm|Preview - Giornale|")>
    Public Sub TemplateOpensInDesignerAndDocumentInPreview(name As String, application As String, window As String)
        Dim file = NewFile(name, "<StiSerializer application=""" & application & """><ReportName>Giornale</ReportName></StiSerializer>")
        Assert.StartsWith(window, Assert.Single(RunStiStart(file)))
    End Sub

    <Fact>
    Public Sub FileThatFailsToLoadIsShownThenDesignerOpensEmpty()
        Dim windows = RunStiStart(NewFile("Rotto.mrt", "<StiSerializer application=""StiReport""><Pages>"))
        Assert.Equal(2, windows.Count)
        Assert.StartsWith("Form|Exception|Unexpected end of file", windows(0))
        Assert.StartsWith("StiRibbonDesigner|Designer - Report|", windows(1))
    End Sub

End Class
