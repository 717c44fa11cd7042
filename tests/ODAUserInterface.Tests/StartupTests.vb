' Checks that program start-up ends idle, creates a fourth graph, writes preset.oda to the
' application path and logs an "Initialization Complete" status entry.
Imports Agilent.RALVITRA.Ag86038x.InstrumentObjects.ODACommon

<Collection("Program")>
Public Class StartupTests
    Public Sub New(ByVal program As ProgramFixture)
    End Sub

    <Fact>
    Public Sub StartReachesIdleWithFourGraphsAndPresetWritten()
        Assert.True(ProgramFixture.IsIdle())
        Assert.NotNull(ODADisp(3))
        Assert.True(IO.File.Exists(IO.Path.Combine(AppInitialPath, "preset.oda")))
        Assert.Contains(InstServer.StatusLogEntries, Function(s) s.Summary.Contains("Initialization Complete"))
    End Sub
End Class
