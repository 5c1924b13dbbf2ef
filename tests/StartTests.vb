Imports Xunit
Imports Trace313

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The start: what it sets, and the dispatch of a menu's job code.
Public Class StartTests
    <Fact>
    Public Sub DispatchRunsTheJobOfTheCode()
        Using a As New Answers()
            PRINCIPZ.initmain()
            Assert.Equal(1S, PRINCIPZ.spfm)
            Assert.True(IO.File.Exists(REGRESSI.statpath & "fisher95"))
            PRINCIPZ.launchmod("àpropos")
            Assert.Equal("àpropos", PRINCIPZ.program)
            Assert.True(a.Seen.Any(Function(s) s.StartsWith("About")), String.Join("|", a.Seen))
        End Using
    End Sub
End Class
