''' <summary>
''' Holds one public Boolean flag, Signaled, initially False, for callers to set.
''' </summary>
Public Class CCtl
        Public Signaled As Boolean = False
End Class
