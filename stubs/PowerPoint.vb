' Stand-in for PowerPoint (a host program not to be had): CreateObject("PowerPoint.Application")
' finds it. Its slide show is a borderless full-screen window titled with the file's name.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.PowerPoint
    <ProgId("PowerPoint.Application")>
    Public Class Application
        Public ReadOnly Property Presentations As New Presentations

        Public Sub Quit()
            For Each Show As Form In Presentations.Shows
                If Show.InvokeRequired Then Show.Invoke(New MethodInvoker(AddressOf Show.Close)) Else Show.Close()
            Next
        End Sub
    End Class

    Public Class Presentations
        Friend ReadOnly Shows As New List(Of Form)

        ''' <summary>
        ''' This stub ignores ReadOnly, Untitled and WithWindow, unlike PowerPoint, which opens the
        ''' file without a visible window when WithWindow is 0.
        ''' </summary>
        Public Function Open(FileName As String, Optional [ReadOnly] As Integer = 0, Optional Untitled As Integer = 0, Optional WithWindow As Integer = -1) As Presentation
            If Not File.Exists(FileName) Then Throw New FileNotFoundException($"PowerPoint could not open the file {FileName}.", FileName)
            Return New Presentation With {.SlideShowSettings = New SlideShowSettings With {.FileName = FileName, .Shows = Shows}}
        End Function
    End Class

    Public Class Presentation
        Public Property SlideShowSettings As SlideShowSettings
    End Class

    Public Class SlideShowSettings
        Friend FileName As String
        Friend Shows As List(Of Form)

        Public Sub Run()
            Dim Show As New Form With {.Text = FileName, .FormBorderStyle = FormBorderStyle.None, .WindowState = FormWindowState.Maximized, .BackColor = Drawing.Color.Black}
            Shows.Add(Show)
            Show.Show()
        End Sub
    End Class
End Namespace
