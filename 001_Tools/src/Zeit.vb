''' <summary>
''' Blocks the calling thread for the given number of milliseconds.
''' </summary>
Public Class Zeit
    Public Shared Sub Sleep(ByVal msec As Integer)
        Threading.Thread.Sleep(msec)
    End Sub
End Class
