Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>017 CompactAccessData: compacts an Access file keeping a dated backup (JRO stand-in).</summary>
Public Class CompactTests

    Private Shared ReadOnly Program As Type = Assembly.Load("DALVOTEC.DORSAZA.CompactAccessDatabase").GetType("DALVOTEC.DORSAZA.CompactAccessDatabase.main")

    ''' <summary>The inner routine of Main (Main itself waits 10 seconds when given the file).</summary>
    Private Shared Sub Compact(file As String)
        Try
            Program.GetMethod("CompactRepairDatabase_Access", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {file})
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    Private Shared Function NewFile(name As String, data As Byte()) As String
        Dim dir = Path.Combine(Path.GetTempPath(), "compact-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim file = Path.Combine(dir, name)
        IO.File.WriteAllBytes(file, data)
        Return file
    End Function

    <Fact>
    Public Sub CompactsTheFileKeepingADatedBackup()
        Dim data = New Byte() {0, 1, 0, 0}.Concat(Text.Encoding.ASCII.GetBytes("Standard Jet DB" & vbNullChar & "dati")).ToArray()
        Dim file = NewFile("negozio.mdb", data)
        Compact(file)
        Assert.Equal(data, IO.File.ReadAllBytes(file))
        Assert.Equal(data, IO.File.ReadAllBytes(file & "." & Format(Today, "ddMMMyyyy") & ".bak"))
    End Sub

    <Fact>
    Public Sub FailedCompactionKeepsTheOriginal()
        Dim file = NewFile("rotto.mdb", Text.Encoding.ASCII.GetBytes("non un database"))
        Assert.Throws(Of IOException)(Sub() Compact(file))
        Assert.Equal("non un database", IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub NoFileChosenGivesItsMessage()
        ' Cancels the file dialog and notes the text of the message box (Mono keeps it in msgbox_text).
        Dim seen As New List(Of String)
        Dim before = Application.OpenForms.Cast(Of Form)().ToList()
        Dim closer As EventHandler =
            Sub(s, e)
                For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso Not x.InvokeRequired AndAlso Not before.Contains(x)).ToList()
                    Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    seen.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
                    f.Close()
                Next
            End Sub
        AddHandler Application.Idle, closer
        Try
            Program.GetMethod("Main", BindingFlags.Public Or BindingFlags.Static).Invoke(Nothing, {New String() {}})
        Finally
            RemoveHandler Application.Idle, closer
        End Try
        Assert.Equal({"Cerca il database Access", "Nessun database Access selezionato"}, seen)
    End Sub

End Class
