''' <summary>
''' Waits the program calls unqualified.
''' </summary>
Friend Module Delay

    ''' <summary>
    ''' Blocks the calling thread for ms milliseconds.
    ''' </summary>
    Public Sub Sleep(ByVal ms As Integer)
        System.Threading.Thread.Sleep(ms)
    End Sub

End Module
