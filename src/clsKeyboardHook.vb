' Raises KeyPressed for each key pressed in the program's windows while it listens.
Public Class clsKeyboardHook
    Implements IMessageFilter

    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_SYSKEYDOWN As Integer = &H104

    Public Event KeyPressed(code As Integer)

    Public Sub StartListen()
        Application.AddMessageFilter(Me)
    End Sub

    Public Sub StopListen()
        Application.RemoveMessageFilter(Me)
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        ' WParam carries the virtual-key code, for example 27 for Escape. WM_SYSKEYDOWN adds F10
        ' and keys held with Alt.
        If m.Msg = WM_KEYDOWN OrElse m.Msg = WM_SYSKEYDOWN Then RaiseEvent KeyPressed(m.WParam.ToInt32())
        ' Returning False lets each message reach its window, so listening never swallows keys.
        Return False
    End Function
End Class
