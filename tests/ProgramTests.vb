Imports System.Text.RegularExpressions

' Starts MP30.exe as a user does, with HOME and the temp folder in the test's own folder.
Public Class ProgramTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own empty folder and no log
    ''' or settings carry over.
    ''' </summary>
    Private ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName

    Private Function Run(Argument As String) As Process
        ' Started from the test output folder, where MP30.exe and its config file are found.
        Dim Start As New ProcessStartInfo("mono", $"MP30.exe {Argument}") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        ' HOME moves user.config into the test folder, and TMPDIR moves the temp folder, and with
        ' it the log, there too.
        Start.EnvironmentVariables("HOME") = Folder
        Start.EnvironmentVariables("TMPDIR") = Folder
        Return Process.Start(Start)
    End Function

    Private Function Log() As String
        ' The logging stub names the log after the executable, so MP30.exe gives MP30.log.
        Dim LogFile As String = Path.Combine(Folder, "MP30.log")
        Return If(File.Exists(LogFile), File.ReadAllText(LogFile), "")
    End Function

    ' The program stops at a message or a dialog once the log shows Text: it is left open, then ended here.
    Private Sub WaitForLog(Program As Process, Text As String)
        ' Polls up to 300 times at 100 ms, about 30 seconds in all.
        For i = 1 To 300
            If Log().Contains(Text) Then Exit For
            Thread.Sleep(100)
        Next
        ' After one more second the program must still be running, which shows it is waiting for
        ' the user rather than exiting.
        Thread.Sleep(1000)
        Assert.False(Program.HasExited)
        Program.Kill()
        Assert.Contains(Text, Log())
    End Sub

    Private Function UserConfig() As String
        Return Directory.GetFiles(Folder, "user.config", SearchOption.AllDirectories).Single()
    End Function

    <Fact>
    Public Sub PreviewEndsAtOnceAfterUpgradingTheSettings()
        Assert.True(Run("/p").WaitForExit(30000))
        Assert.Contains("Starting MessagePoint with arguments /p", Log())
        ' The saved MustUpgrade must be False, showing that the settings were upgraded and written
        ' back.
        Assert.Matches("""MustUpgrade""[^>]*>\s*<value>False<", File.ReadAllText(UserConfig()))
    End Sub

    <Fact>
    Public Sub ShowWithAPresentationEndsInTheLicenceRefusal()
        ' This first run writes user.config so that the presentation can be put into it.
        Run("/p").WaitForExit(30000)
        ' Puts /show.pptx right after <value> and drops whitespace there, so an empty value
        ' becomes <value>/show.pptx</value>.
        File.WriteAllText(UserConfig(), Regex.Replace(File.ReadAllText(UserConfig()), "(""Presentation""[^>]*>\s*<value>)\s*", "$1/show.pptx"))
        ' The subscription stub always refuses, so the run must stop at the licence message and
        ' also log the computer key.
        WaitForLog(Run("/s"), "License problem or period expired.")
        Assert.Contains("Unique computer key: ", Log())
    End Sub

    <Fact>
    Public Sub ShowWithNothingToShowOpensTheSettings()
        WaitForLog(Run("/s"), "Global configuration file")
        ' With no presentation the settings open first, so the computer key is never logged.
        Assert.DoesNotContain("Unique computer key", Log())
    End Sub

    <Fact>
    Public Sub WrongArgumentIsShown()
        WaitForLog(Run("/x"), "Starting MessagePoint with arguments /x")
        ' The program must stay open at the argument message without reaching the Ending log line.
        Assert.DoesNotContain("Ending", Log())
    End Sub

    <Fact>
    Public Sub ReadAppSettingReadsTheSharedFile()
        Dim SharedFile As String = Path.Combine(Folder, "app.config")
        File.WriteAllText(SharedFile, File.ReadAllText("MP30.exe.config").Replace("</ValneRio.MessagePoint.MP30.My.MySettings>",
            "<setting name=""Presentation"" serializeAs=""String""><value>/show.pptx</value></setting><setting name=""StartMode"" serializeAs=""String""><value>2</value></setting></ValneRio.MessagePoint.MP30.My.MySettings>"))
        Assert.Equal("/show.pptx", ReadAppSetting(SharedFile, "Presentation"))
        Assert.Equal("2", ReadAppSetting(SharedFile, "StartMode"))
        ' A setting missing from the file gives Nothing, and so does a file that does not exist.
        Assert.Null(ReadAppSetting(SharedFile, "EndOnMouse"))
        Assert.Null(ReadAppSetting(Path.Combine(Folder, "none.config"), "Presentation"))
    End Sub

    <Fact>
    Public Sub InstallerCreatesTheSharedSettingsFile()
        Dim SettingsFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ValneRio", "settings.ini")
        ' Remembers whether the file was absent, so that only a file this test made is deleted.
        Dim Made As Boolean = Not File.Exists(SettingsFile)
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        Assert.True(Process.Start("mono", "/usr/lib/mono/4.5/installutil.exe MP30.exe").WaitForExit(60000))
        Assert.True(File.Exists(SettingsFile))
        If Made Then File.Delete(SettingsFile)
    End Sub
End Class
