''' <summary>
''' Checks that clsKeyboardHook reports a real key press only between StartListen and StopListen.
''' xdotool types Escape while listening and 'a' after, into a maximized form under the pointer, and
''' only Escape's code may be recorded.
''' </summary>
Public Class KeyboardHookTests
    Private WithEvents _HK As clsKeyboardHook
    Private ReadOnly Codes As New List(Of Integer)

    Private Sub _HK_KeyPressed(code As Integer) Handles _HK.KeyPressed
        Codes.Add(code)
    End Sub

    ' A real key press in a window of the program, from the X server.
    Private Sub PressKey(Key As String)
        Process.Start("xdotool", $"mousemove 100 100 key {Key}").WaitForExit()
        Pump()
    End Sub

    <Fact>
    Public Sub KeyInProgramWindowRaisesKeyPressedOnlyWhileListening()
        Using Show As New Form With {.WindowState = FormWindowState.Maximized}
            Show.Show()
            Pump()
            _HK = New clsKeyboardHook
            _HK.StartListen()
            PressKey("Escape")
            _HK.StopListen()
            PressKey("a")
        End Using
        Assert.Equal({CInt(Keys.Escape)}, Codes)
    End Sub
End Class
