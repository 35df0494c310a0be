''' <summary>
''' Tests MessagePoint with the settings frmMain uses for a show, each test on a new temporary
''' source file. With AsFullPowerPoint the PowerPoint stub opens a window titled with the shown
''' path, which tells whether the show is open.
''' </summary>
Public Class MessagePointTests
    Private ReadOnly Source As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pptx")
    ''' <summary>
    ''' Must match the folder StartScreenSaver builds from the ProgramCompany and ProgramName set in
    ''' the constructor.
    ''' </summary>
    Private ReadOnly LocalCopy As String = Path.Combine(Path.GetTempPath(), "ValneRio", "MessagePoint", Path.GetFileName(Source))
    Private ReadOnly MP As New MessagePoint("MP30", "EN")

    ' Set up as frmMain sets it up for "/s", behind the subscription check.
    Public Sub New()
        MP.ProgramCompany = "ValneRio"
        MP.ProgramGroupName = "MessagePoint"
        MP.ProgramName = "MessagePoint"
        MP.Presentation = Source
        MP.StartMode = MessagePoint.enumStartMode.AsFullPowerPoint
        MP.CopyLocal = True
        MP.ScanForUpdates = True
        MP.Caching = True
        MP.SplashScreen = False
    End Sub

    Private Function ShowOpen() As Boolean
        ' The title is the path given to Open, so a match proves the local copy was shown, not the
        ' source.
        Return Application.OpenForms.Cast(Of Form).Any(Function(f) f.Text = LocalCopy)
    End Function

    ' Ends the show as frmMain's handlers do: on a thread of its own, while the message loop runs.
    Private Sub EndShow()
        Dim Ender As New Thread(AddressOf MP.EndScreenSaverThread)
        Ender.Start()
        ' Pumping messages lets the stub's Quit, which Invokes Close on this thread, finish
        ' instead of waiting forever.
        While Ender.IsAlive
            Application.DoEvents()
        End While
    End Sub

    <Fact>
    Public Sub ShowsTheLocalCopyInPowerPointAndEndsIt()
        File.WriteAllText(Source, "slides")
        MP.StartScreenSaver()
        Assert.True(ShowOpen())
        EndShow()
        Assert.False(ShowOpen())
        Assert.True(_ScreenSaverEnded)
    End Sub

    <Fact>
    Public Sub MissingPresentationThrows()
        ' The source is never written in this test, so the existence check throws before any copy
        ' is made.
        Assert.Throws(Of FileNotFoundException)(AddressOf MP.StartScreenSaver)
    End Sub

    <Fact>
    Public Sub CachedCopyIsReusedUntilTheSourceChanges()
        File.WriteAllText(Source, "slides")
        MP.StartScreenSaver()
        File.WriteAllText(LocalCopy, "cached")
        File.SetLastWriteTimeUtc(LocalCopy, New Date(2026, 1, 1))
        File.SetLastWriteTimeUtc(Source, New Date(2026, 1, 1))
        MP.StartScreenSaver()
        Assert.Equal("cached", File.ReadAllText(LocalCopy))
        File.WriteAllText(Source, "new slides")
        MP.StartScreenSaver()
        Assert.Equal("new slides", File.ReadAllText(LocalCopy))
        EndShow()
    End Sub
End Class
