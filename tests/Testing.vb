<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Testing
    ' Lets the program's windows handle what is waiting for them, as its message loop does.
    Public Sub Pump()
        For i = 1 To 25
            Application.DoEvents()
            Thread.Sleep(20)
        Next
    End Sub
End Module
