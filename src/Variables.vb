Imports ValneRio.Library
Imports ValneRio.MessagePoint.MP30.Functions
Imports System.Net.NetworkInformation
Imports System.Resources
Imports System.Runtime.CompilerServices
Imports System.Reflection

''' <summary>
''' These module-level fields hold shared state that any code in the program can read and change.
''' </summary>
Public Module Variables

    Public _CopyLocal As Boolean = False
    Public _Caching As Boolean = False
    Public _ScanForUpdates As Boolean = False
    Public _SplashScreen As Boolean = False
    Public _Presentation As String = ""
    Public _ProgramName As String = ""

    'Screen Saver State
    Public _EndOnMouse As Boolean
    Public _EndOnKeyboard As Boolean
    ''' <summary>
    ''' Starts False.
    ''' </summary>
    Public _ScreenSaverEnded As Boolean = False

    ''' <summary>
    ''' One ValneRio.Library.Application instance is created when the module is first used and
    ''' shared by all callers.
    ''' </summary>
    Public _PPLIB As New ValneRio.Library.Application
    Public _PowerPointViewerNotFoundMessageGiven As Boolean = False
End Module
