' Stand-in for the maker's ValneRio.Library logging: appends each message, with its time,
' to <temp folder>/<program>.log (MP30.log for MP30.exe).
Imports System.IO

Public Class Logging
    Public Sub LogMessageToFile(Message As String)
        SyncLock Me
            File.AppendAllText(Path.Combine(Path.GetTempPath(), Path.ChangeExtension(AppDomain.CurrentDomain.FriendlyName, ".log")),
                               $"{DateTime.Now:yyyy-MM-dd HH:mm:ss} {Message}{Environment.NewLine}")
        End SyncLock
    End Sub
End Class
