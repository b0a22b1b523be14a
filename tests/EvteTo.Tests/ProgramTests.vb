Public Class ProgramTests

    <Fact>
    Public Sub TryGetArgumentReadsEqualsColonAndNextArgumentForms()
        Dim value As String = Nothing
        Assert.True(Program.TryGetArgument("Layout", New String() {"-Layout=Road"}, value))
        Assert.Equal("road", value)
        Assert.True(Program.TryGetArgument("maf0", New String() {"/MAF0:12"}, value))
        Assert.Equal("12", value)
        Assert.True(Program.TryGetArgument("ConfigFile", New String() {"-x", "-ConfigFile", "gauges"}, value))
        Assert.Equal("gauges", value)
        Assert.True(Program.TryGetArgument("DontAutoPID", New String() {"-DontAutoPID"}, value))
        Assert.Equal(String.Empty, value)
    End Sub

    <Fact>
    Public Sub TryGetArgumentTakesEachRepeatedOptionOnceThenStops()
        Dim args() As String = {"-ConfigFile=a", "-ConfigFile=b"}
        Dim value As String = Nothing
        Assert.True(Program.TryGetArgument("ConfigFile", args, value))
        Assert.Equal("a", value)
        Assert.True(Program.TryGetArgument("ConfigFile", args, value))
        Assert.Equal("b", value)
        Assert.False(Program.TryGetArgument("ConfigFile", args, value))
        Assert.False(Program.TryGetArgument("SAB", New String() {"-Other"}, value))
    End Sub

    <Fact>
    Public Sub TryGetArgumentThrowsOnBadSyntax()
        Dim value As String = Nothing
        Assert.Throws(Of Exception)(Function() Program.TryGetArgument("SAB", New String() {"-SABx"}, value))
        Assert.Throws(Of Exception)(Function() Program.TryGetArgument("Layout", New String() {"-Layout="}, value))
    End Sub

    <Fact>
    Public Sub AnIncompleteStatGroupIsRefused()
        Dim ex As Exception = Assert.Throws(Of Exception)(Sub() Program.ApplyCommandLine(New MainForm2, New String() {"-Stat1Row=2", "-Stat1Column=3"}))
        Assert.Contains("Stat1", ex.Message)
    End Sub

End Class
