Imports System.IO

''' <summary>
''' Holds the screen-saver settings and runs one show. StartScreenSaver keeps what it launched in
''' _PowerPoint or _Process, and EndScreenSaverThread closes whichever is set, so both must be
''' called on the same instance.
''' </summary>
Public Class MessagePoint
    ' Stored as an integer in the settings and the shared configuration file.
    Public Enum enumStartMode
        ''' <summary>
        ''' These values also serve as the start-mode combo index in frmOptions, so the enum order
        ''' must match the combo's items. Index 1 reads back as AsPowerPointViewer.
        ''' </summary>
        AsFullPowerPoint = 0
        AsPowerPointViewer = 1
        AsProcess = 2
    End Enum

    Public Property ProgramCompany As String
    Public Property ProgramGroupName As String
    Public Property StartMode As enumStartMode

    Private _PowerPoint As Object
    ''' <summary>
    ''' Stays Nothing when the start fails or when Process.Start returns Nothing, which it may do
    ''' when no new process is started.
    ''' </summary>
    Private _Process As Process

    Public Sub New(ProductCode As String, Language As String)
        _PPLIB.Licensing.ProductCode = ProductCode
    End Sub

    Public Property ProgramName As String
        Get
            Return _ProgramName
        End Get
        Set(value As String)
            _ProgramName = value
        End Set
    End Property

    Public Property Presentation As String
        Get
            Return _Presentation
        End Get
        Set(value As String)
            _Presentation = value
        End Set
    End Property

    Public Property EndOnKeyboard As Boolean
        Get
            Return _EndOnKeyboard
        End Get
        Set(value As Boolean)
            _EndOnKeyboard = value
        End Set
    End Property

    Public Property EndOnMouse As Boolean
        Get
            Return _EndOnMouse
        End Get
        Set(value As Boolean)
            _EndOnMouse = value
        End Set
    End Property

    Public Property CopyLocal As Boolean
        Get
            Return _CopyLocal
        End Get
        Set(value As Boolean)
            _CopyLocal = value
        End Set
    End Property

    ''' <summary>
    ''' Read only when CopyLocal is set, since without a local copy there is nothing to cache.
    ''' </summary>
    Public Property Caching As Boolean
        Get
            Return _Caching
        End Get
        Set(value As Boolean)
            _Caching = value
        End Set
    End Property

    Public Property ScanForUpdates As Boolean
        Get
            Return _ScanForUpdates
        End Get
        Set(value As Boolean)
            _ScanForUpdates = value
        End Set
    End Property

    Public Property SplashScreen As Boolean
        Get
            Return _SplashScreen
        End Get
        Set(value As Boolean)
            _SplashScreen = value
        End Set
    End Property

    ' Shows the presentation by StartMode. With CopyLocal a copy in the temp folder is shown;
    ' with Caching that copy is made again only when the source differs from it.
    Public Sub StartScreenSaver()
        Dim FileName As String = _Presentation
        ' Checked before any copy, so a missing source throws FileNotFoundException even if an
        ' older local copy exists.
        If Not File.Exists(FileName) Then Throw New FileNotFoundException($"Presentation not found: {FileName}", FileName)

        If _CopyLocal Then
            ' Path.Combine rejects Nothing, so ProgramCompany and ProgramName must be set. For
            ' example, temp /tmp/, X, Y and /data/show.pptx give /tmp/X/Y/show.pptx.
            Dim LocalFile As String = Path.Combine(Path.GetTempPath(), ProgramCompany, ProgramName, Path.GetFileName(FileName))
            Dim Source As New FileInfo(FileName), Copy As New FileInfo(LocalFile)
            ' A different size or UTC write time forces a new copy. 'slides' and 'cached' are both
            ' 6 bytes, so with equal times the cached copy is kept, while 'new slides' at 10 bytes
            ' is copied again.
            If Not (_Caching AndAlso Copy.Exists AndAlso Copy.Length = Source.Length AndAlso Copy.LastWriteTimeUtc = Source.LastWriteTimeUtc) Then
                _PPLIB.Logging.LogMessageToFile($"Copying {FileName} to {LocalFile}")
                Directory.CreateDirectory(Path.GetDirectoryName(LocalFile))
                File.Copy(FileName, LocalFile, True)
            End If
            ' From here on, the log line and every start mode use the local copy's path.
            FileName = LocalFile
        End If

        _PPLIB.Logging.LogMessageToFile($"Showing {FileName} {StartMode}")
        ' A StartMode outside 0 to 2 matches no case, so nothing is shown and nothing is thrown.
        Select Case StartMode
            Case enumStartMode.AsFullPowerPoint
                _PowerPoint = CreateObject("PowerPoint.Application")
                _PowerPoint.Presentations.Open(FileName).SlideShowSettings.Run()
            Case enumStartMode.AsPowerPointViewer
                Try
                    ' The path is quoted so that one with spaces stays a single argument after /S.
                    _Process = Process.Start("PPTVIEW.EXE", $"/S ""{FileName}""")
                Catch ex As Exception
                    ' Only the first failure is raised. Once the flag is set, later failures leave
                    ' nothing shown and raise nothing.
                    If Not _PowerPointViewerNotFoundMessageGiven Then
                        _PowerPointViewerNotFoundMessageGiven = True
                        Throw New Exception($"PowerPoint Viewer could not be started: {ex.Message}", ex)
                    End If
                End Try
            Case enumStartMode.AsProcess
                _Process = Process.Start(FileName)
        End Select
    End Sub

    ' Ends what StartScreenSaver started and the program. It runs on a thread of its own.
    Public Sub EndScreenSaverThread()
        Try
            If _PowerPoint IsNot Nothing Then _PowerPoint.Quit()
            ' When CloseMainWindow returns False, as with no main window, this falls back to Kill.
            ' An exited process is left alone.
            If _Process IsNot Nothing AndAlso Not _Process.HasExited AndAlso Not _Process.CloseMainWindow() Then _Process.Kill()
        Catch ex As Exception
            ' The error is only logged, so the flag, the log line and Application.Exit below still
            ' run.
            _PPLIB.Logging.LogMessageToFile($"Error: {ex.Message}")
        End Try
        ' Set after cleanup, and MessagePointTests checks it once the thread has finished.
        _ScreenSaverEnded = True
        _PPLIB.Logging.LogMessageToFile($"Ending {ProgramName}")
        Application.Exit()
    End Sub
End Class
