Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Security.AccessControl
Imports System.IO
Imports System.Threading

''' <summary>
''' RunInstaller(True) lets installer tools such as InstallUtil and setup-project custom actions
''' find and run this class.
''' </summary>
<RunInstaller(True)> _
Public Class Installer
    Inherits System.Configuration.Install.Installer

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

    Public Sub New()
        MyBase.New()
        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'After install, grant everyone full control on the shared settings file
    Private Sub Installer_AfterInstall(ByVal sender As Object, ByVal e As System.Configuration.Install.InstallEventArgs) Handles Me.AfterInstall

        ' Any exception here is swallowed, so the installation still succeeds even if the settings
        ' file cannot be prepared.
        Try
            Thread.Sleep(3000)
            Dim SettingsFileName As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ValneRio\settings.ini"
            SetSecurity(True, SettingsFileName)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' With CreateFile True, a missing file is first created empty; the ValneRio folder must
    ''' already exist, otherwise the write throws and is caught silently, and no access rule is
    ''' added.
    ''' </summary>
    Private Sub SetSecurity(ByVal CreateFile As Boolean, ByVal filename As String)
        Try
            If CreateFile = True Then
                If Not File.Exists(filename) Then
                    ' Appending empty text creates a zero-length file without altering any
                    ' content.
                    My.Computer.FileSystem.WriteAllText(filename, "", True)
                End If
            End If
            If File.Exists(filename) Then
                Dim fSecurity As FileSecurity = File.GetAccessControl(filename)
                ' AddAccessRule merges into the file's existing rules rather than replacing them;
                ' the change exists only in memory until SetAccessControl writes it back.
                fSecurity.AddAccessRule(New FileSystemAccessRule("Everyone", FileSystemRights.FullControl, AccessControlType.Allow))
                File.SetAccessControl(filename, fSecurity)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After commit, launches the screensaver with "/c", the standard screensaver switch for its
    ''' settings dialog; any failure is caught and ignored.
    ''' </summary>
    Private Sub Installer_Committed(ByVal sender As Object, ByVal e As InstallEventArgs) Handles Me.Committed
        Try
            ' Taking the parent of the System folder yields the Windows directory, for example
            ' C:\Windows\system32 becomes C:\Windows.
            Dim windir As String = Path.GetDirectoryName(Environment.GetFolderPath(Environment.SpecialFolder.System))
            Dim screensaverfile As String = "MP30.SCR"
            Dim screensaverpath As String = Path.Combine(windir, "system32" & Path.DirectorySeparatorChar & screensaverfile)
            Dim screensaverpath64 As String = Path.Combine(windir, "syswow64" & Path.DirectorySeparatorChar & screensaverfile)
            Try
                ' A missing UILevel parameter converts to 0, so only UI levels above 3 show the
                ' dialog; a non-numeric value throws and is caught.
                If CInt(Context.Parameters("UILevel")) > 3 Then
                    ' The syswow64 copy is checked first, with system32 as the fallback.
                    If File.Exists(screensaverpath64) Then
                        Process.Start(screensaverpath64, "/c")
                    ElseIf File.Exists(screensaverpath) Then
                        Process.Start(screensaverpath, "/c")
                    End If
                End If
            Catch ex As Exception
            End Try
        Catch
        End Try
    End Sub

End Class
