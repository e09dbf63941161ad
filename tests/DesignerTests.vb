Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>001 StiDesigner: the file's extension picks designer or preview; a file that fails to load is shown.</summary>
Public Class DesignerTests

    ''' <summary>Runs StiStart.Main on a file, closing each window it opens on this thread; gives "type|title|control texts" per window.</summary>
    Private Shared Function RunStiStart(file As String) As List(Of String)
        Dim seen As New List(Of String), closed As New HashSet(Of Form)
        Dim closer As EventHandler =
            Sub(s, e)
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso Not x.InvokeRequired AndAlso closed.Add(x)).ToList()
                    seen.Add(f.GetType().Name & "|" & f.Text & "|" & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                    f.Close()
                Next
            End Sub
        AddHandler Application.Idle, closer
        Try
            GetType(StiDesigner.StiStart).GetMethod("Main", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {New String() {file}})
        Finally
            RemoveHandler Application.Idle, closer
        End Try
        Return seen
    End Function

    Private Shared Function WriteFile(name As String, text As String) As String
        Dim file = Path.Combine(Path.GetTempPath(), name)
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    <Theory>
    <InlineData("Giornale.mrt", "StiReport", "StiRibbonDesigner|Designer - Giornale|")>
    <InlineData("Giornale.mdc", "StiDocument", "StiViewerForm|Preview - Giornale|")>
    Public Sub TemplateOpensInDesignerAndDocumentInPreview(name As String, application As String, window As String)
        Dim file = WriteFile(name, "<StiSerializer application=""" & application & """><ReportName>Giornale</ReportName></StiSerializer>")
        Assert.StartsWith(window, Assert.Single(RunStiStart(file)))
    End Sub

    <Fact>
    Public Sub FileThatFailsToLoadIsShownThenDesignerOpensEmpty()
        Dim windows = RunStiStart(WriteFile("Rotto.mrt", "<StiSerializer application=""StiReport""><Pages>"))
        Assert.Equal(2, windows.Count)
        Assert.StartsWith("Form|Exception|Unexpected end of file", windows(0))
        Assert.StartsWith("StiRibbonDesigner|Designer - Report|", windows(1))
    End Sub

End Class
