Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>017 CompactAccessDatabase: compacts an Access file keeping a dated backup (JRO stand-in).</summary>
Public Class CompactTests

    Private Shared ReadOnly Program As Type = Assembly.Load("DALVOTEC.DORSAZA.CompactAccessDatabase").GetType("DALVOTEC.DORSAZA.CompactAccessDatabase.main")

    ''' <summary>The inner routine of Main (Main itself waits 10 seconds when given the file).</summary>
    Private Shared Sub Compact(file As String)
        CallHidden(Program, "CompactRepairDatabase_Access", file)
    End Sub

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
        Dim seen = CloseWindows(Sub() CallHidden(Program, "Main", New Object() {New String() {}}), Function(f) If(MessageText(f), f.Text))
        Assert.Equal({"Cerca il database Access", "Nessun database Access selezionato"}, seen)
    End Sub

End Class
