' Hidden startup form for a Windows screen saver, dispatching on the first command-line argument:
' /c opens the options dialog, /p exits, and /s runs the presentation. Settings come from a shared
' app.config under the common application data folder when that file exists, otherwise from
' per-user My.Settings. In /s mode it checks the subscription, starts the keyboard hook and mouse
' timer, loads settings into MP and calls StartScreenSaver. A keypress, a mouse move or a suspend
' each stop the hook and call MP.EndScreenSaverThread on a new thread.
Imports Microsoft.Win32.Registry
Imports System.Threading

Partial Public Class frmMain
#Region "Variables"
	Private WithEvents MP As MessagePoint
	''' <summary>
	''' Created only in the /s branch of Load, so the keyboard, mouse and power handlers rely on the
	''' show having been started that way.
	''' </summary>
	Private WithEvents _HK As clsKeyboardHook
#End Region
	Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Try
			' If no argument is given this stays blank, falls to Case Else and exits with the
			' "Invalid command line argument" message.
			Dim CommandLine As String = "" 'blank command line

			'--- Upgrade settings ---
			Try
				' Upgrade copies settings from a previous version, and the flag is cleared and
				' saved so that happens once; any failure is ignored and startup continues.
				If My.Settings.MustUpgrade = True Then
					My.Settings.Upgrade()
					My.Settings.MustUpgrade = False
					My.Settings.Save()
				End If
			Catch ex As Exception 'silently continuing
			End Try
			'--- Upgrade settings ---

			MP = New MessagePoint("MP30",
									"EN")
			MP.ProgramCompany = "ValneRio"
			MP.ProgramGroupName = "MessagePoint"
			MP.ProgramName = "MessagePoint"
			Me.Text = MP.ProgramName

			' Resolves to <CommonApplicationData>\<ProgramCompany>\<ProgramName>\app.config;
			' whether this file exists decides where every setting below is read from.
			Dim GlobalConfiguration As String = Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\" & MP.ProgramCompany & "\" & MP.ProgramName & "\app.config"

			_PPLIB.Logging.LogMessageToFile($"{My.Application.Info.ProductName} {My.Application.Info.Version.ToString}")

			If My.Application.CommandLineArgs.Count > 0 Then
				' Lowercased, trimmed and cut to two characters, so "/C:1234" becomes "/c" and
				' "/S" becomes "/s".
				CommandLine = My.Application.CommandLineArgs(0).ToLower(Globalization.CultureInfo.InvariantCulture).Trim

				If CommandLine.Length >= 2 Then
					CommandLine = CommandLine.Substring(0, 2)
				End If

				_PPLIB.Logging.LogMessageToFile($"Starting {MP.ProgramName} with arguments {CommandLine}")
			End If

			' With no presentation in either user settings or the shared file, /s is turned into
			' /c so the user is asked to configure instead of running with nothing.
			If CommandLine = "/s" Or CommandLine = "/S" Then
				Dim blnShowOptions As Boolean
				blnShowOptions = True

				If My.Settings.Presentation <> "" Then
					blnShowOptions = False
				Else
					If IO.File.Exists(GlobalConfiguration) Then
						If ReadAppSetting(GlobalConfiguration, "Presentation") <> "" Then
							blnShowOptions = False
						End If
					End If
				End If

				If blnShowOptions Then
					CommandLine = "/c"
				End If
			End If

			_PPLIB.Logging.LogMessageToFile($"Global configuration file: {GlobalConfiguration}")

			If IO.File.Exists(GlobalConfiguration) Then
				_PPLIB.Logging.LogMessageToFile($"Global configuration file exists ")
				_PPLIB.Logging.LogMessageToFile($"Global configuration file: Presentation: {ReadAppSetting(GlobalConfiguration, "Presentation")}")
			Else
				_PPLIB.Logging.LogMessageToFile($"Global configuration file does not exist. Skipping this functionality. ")
			End If

			Select Case CommandLine
				Case "/c"
					Dim objfrmOptions As New frmOptions
					objfrmOptions.ProductIcon = Me.Icon
					objfrmOptions.Product = MP.ProgramName
					objfrmOptions.Version = My.Application.Info.Version.ToString
					objfrmOptions.Subscription = False

					' When the shared file exists the dialog defaults to AsFullPowerPoint, and
					' each value is replaced only if its key is present; StartMode is stored as an
					' integer and cast to the enum.
					If IO.File.Exists(GlobalConfiguration) Then
						objfrmOptions.StartMode = MessagePoint.enumStartMode.AsFullPowerPoint
						If ReadAppSetting(GlobalConfiguration, "Presentation") IsNot Nothing Then
							objfrmOptions.Presentation = ReadAppSetting(GlobalConfiguration, "Presentation")
						End If
						If ReadAppSetting(GlobalConfiguration, "EndOnKeyboard") IsNot Nothing Then
							objfrmOptions.EndOnKeyboard = CBool(ReadAppSetting(GlobalConfiguration, "EndOnKeyboard"))
						End If
						If ReadAppSetting(GlobalConfiguration, "EndOnMouse") IsNot Nothing Then
							objfrmOptions.EndOnMouse = CBool(ReadAppSetting(GlobalConfiguration, "EndOnMouse"))
						End If
						If ReadAppSetting(GlobalConfiguration, "StartMode") IsNot Nothing Then
							objfrmOptions.StartMode = CType(CInt(ReadAppSetting(GlobalConfiguration, "StartMode")), MessagePoint.enumStartMode)
						End If
					Else
						objfrmOptions.Presentation = My.Settings.Presentation
						objfrmOptions.EndOnKeyboard = My.Settings.EndOnKeyboard
						objfrmOptions.EndOnMouse = My.Settings.EndOnMouse
						objfrmOptions.StartMode = My.Settings.StartMode
					End If

					' Settings are written only when the shared file is absent, so with a shared
					' file the dialog's changes are not saved by this code.
					If objfrmOptions.ShowDialog() = DialogResult.OK Then
						_PPLIB.Logging.LogMessageToFile($"Writing new settings to file.")
						If IO.File.Exists(GlobalConfiguration) = False Then
							My.Settings.Presentation = objfrmOptions.Presentation
							My.Settings.EndOnKeyboard = objfrmOptions.EndOnKeyboard
							My.Settings.EndOnMouse = objfrmOptions.EndOnMouse
							My.Settings.StartMode = objfrmOptions.StartMode
							My.Settings.Save()
						End If
					End If
					_PPLIB.Logging.LogMessageToFile($"Ending {MP.ProgramName}")
					End
				Case "/p"      'Preview mode. Ignore this.
					_PPLIB.Logging.LogMessageToFile($"Ending {MP.ProgramName}")
					End
				Case "/s"
					With _PPLIB.Subscriptions
						_PPLIB.Logging.LogMessageToFile($"Unique computer key: {_PPLIB.Licensing.ComputerKeyV2}")
						' The run stops only when a product code is set, the subscription is
						' inactive for this computer key, and the build is not a demo; an empty
						' product code skips the check.
						If _PPLIB.Licensing.ProductCode <> "" AndAlso
							.IsSubscriptionActive(_PPLIB.Licensing.ProductCode, _PPLIB.Licensing.ComputerKeyV2) = False AndAlso
							_PPLIB.Licensing.IsDemo = False Then
							Try
								Dim strMessage As String = "License problem or period expired."
								Try
									My.Application.Log.WriteEntry(strMessage)
								Catch ex As Exception
								End Try
								Try
									SyncLock _PPLIB.Logging
										_PPLIB.Logging.LogMessageToFile(strMessage)
									End SyncLock
								Catch ex As Exception
								End Try

								MsgBox(strMessage, MsgBoxStyle.Exclamation, _ProgramName)

								End
							Catch
							End Try
						End If
					End With

					' The hook and mouse timer start before settings are read, so input is watched
					' from the start.
					_HK = New clsKeyboardHook
					_HK.StartListen()
					Me.tmrMouseMove.Enabled = True

					' Get data
					MP.Presentation = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\" & MP.ProgramCompany & "\" & MP.ProgramName & "\", "Presentation", "")
					' These registry values, read under HKLM\Software\<company>\<program>, are
					' later overwritten: fully by My.Settings when no shared file exists, or key
					' by key from the shared file, so they survive only for keys the shared file
					' lacks.
					MP.EndOnKeyboard = CBool(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\" & MP.ProgramCompany & "\" & MP.ProgramName & "\", "EndOnKeyboard", True))
					MP.EndOnMouse = CBool(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\" & MP.ProgramCompany & "\" & MP.ProgramName & "\", "EndOnMouse", True))
					MP.StartMode = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\" & MP.ProgramCompany & "\" & MP.ProgramName & "\", "StartMode", MessagePoint.enumStartMode.AsProcess)

					If IO.File.Exists(GlobalConfiguration) Then
						' The run defaults to AsPowerPointViewer here when the shared file exists,
						' unless its StartMode key says otherwise.
						MP.StartMode = MessagePoint.enumStartMode.AsPowerPointViewer
						If ReadAppSetting(GlobalConfiguration, "Presentation") IsNot Nothing Then
							MP.Presentation = ReadAppSetting(GlobalConfiguration, "Presentation")
						End If
						If ReadAppSetting(GlobalConfiguration, "EndOnKeyboard") IsNot Nothing Then
							MP.EndOnKeyboard = CBool(ReadAppSetting(GlobalConfiguration, "EndOnKeyboard"))
						End If
						If ReadAppSetting(GlobalConfiguration, "EndOnMouse") IsNot Nothing Then
							MP.EndOnMouse = CBool(ReadAppSetting(GlobalConfiguration, "EndOnMouse"))
						End If
						If ReadAppSetting(GlobalConfiguration, "StartMode") IsNot Nothing Then
							MP.StartMode = CType(CInt(ReadAppSetting(GlobalConfiguration, "StartMode")), MessagePoint.enumStartMode)
						End If
					Else
						MP.Presentation = My.Settings.Presentation
						MP.EndOnKeyboard = My.Settings.EndOnKeyboard
						MP.EndOnMouse = My.Settings.EndOnMouse
						MP.StartMode = My.Settings.StartMode

					End If
					Try
						' Hooks suspend events so the show is ended before sleep.
						AddHandler Microsoft.Win32.SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
					Catch ex As Exception
					End Try

					' Adjust defaults
					MP.CopyLocal = True
					' Set after all configuration is loaded, so these values apply regardless of
					' the settings files.
					MP.ScanForUpdates = True
					MP.Caching = True
					MP.SplashScreen = False

					MP.StartScreenSaver()
				Case Else
					MessageBox.Show("Invalid command line argument :" & CommandLine, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
					_PPLIB.Logging.LogMessageToFile($"Ending {MP.ProgramName}")

					End
			End Select

		Catch ex As Exception
			' Any unexpected error during startup is logged, shown to the user, and ends the
			' process.
			_PPLIB.Logging.LogMessageToFile($"Error: {ex.Message}")
			MessageBox.Show(ex.Message, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
			_PPLIB.Logging.LogMessageToFile($"Ending {MP.ProgramName}")
			End

		End Try
	End Sub

	Private Sub SystemEvents_PowerModeChanged(ByVal sender As Object, ByVal e As Microsoft.Win32.PowerModeChangedEventArgs)
		' Errors are ignored so a failing step does not block the suspend handling.
		On Error Resume Next

		_PPLIB.Logging.LogMessageToFile($"SystemEvents_PowerModeChanged: {e.Mode}")
		Dim Thread As System.Threading.Thread

		Select Case e.Mode
			' On suspend the hook stops and the show ends on a highest-priority thread; Resume and
			' StatusChange do nothing.
			Case Microsoft.Win32.PowerModes.Suspend
				_PPLIB.Logging.LogMessageToFile("SystemEvents_PowerModeChanged: Hibernation")
				_HK.StopListen()

				Thread = New System.Threading.Thread(AddressOf MP.EndScreenSaverThread)
				Thread.Priority = System.Threading.ThreadPriority.Highest
				Thread.Start()
			Case Microsoft.Win32.PowerModes.Resume
			Case Microsoft.Win32.PowerModes.StatusChange
		End Select

	End Sub


#Region "Events fired by API"
	''' <summary>
	''' Escape ends the show even when _EndOnKeyboard is False; any other key ends it only when it
	''' is True.
	''' </summary>
	Private Sub _HK_KeyPressed(ByVal code As Integer) Handles _HK.KeyPressed
		On Error Resume Next

		'Terminate message on first keypress
		If _EndOnKeyboard Or code = Keys.Escape Then
			Dim Thread As System.Threading.Thread
			_PPLIB.Logging.LogMessageToFile("KeyPress detected and stopping")
			_HK.StopListen()

			' Ending runs on its own thread so the hook callback returns at once.
			Thread = New System.Threading.Thread(AddressOf MP.EndScreenSaverThread)
			Thread.Start()


		End If

	End Sub
#End Region

#Region "End on a mouse move"
	Private Sub tmrMouseMove_Tick(sender As Object, e As EventArgs) Handles tmrMouseMove.Tick
		If _EndOnMouse Then
			' Static locals are initialised once, on the first tick where _EndOnMouse is True,
			' fixing the baseline; e.g. a start at (100,200) followed by a tick at (101,200) ends
			' the show.
			Static intColumn As Integer = System.Windows.Forms.Cursor.Position.X
			Static intRow As Integer = System.Windows.Forms.Cursor.Position.Y

			If System.Windows.Forms.Cursor.Position.X = intColumn And System.Windows.Forms.Cursor.Position.Y = intRow Then
				'Didn't move
			Else
				Dim Thread As System.Threading.Thread
				_PPLIB.Logging.LogMessageToFile("Mouse move detected and stopping")
				_HK.StopListen()

				Thread = New System.Threading.Thread(AddressOf MP.EndScreenSaverThread)
				Thread.Start()
				' The timer is disabled so later ticks cannot start a second end thread.
				Me.tmrMouseMove.Enabled = False
			End If
		End If
	End Sub
#End Region

	Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
		' Shown fires after Load, so the form is hidden once startup finishes and never stays on
		' screen.
		Me.Visible = False
	End Sub

End Class
