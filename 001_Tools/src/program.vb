Public Class program
    ''' <summary>
    ''' True when a command-line argument starts with param, ignoring case. The remainder comes back
    ''' in ret.
    ''' </summary>
    Public Shared Function ProgParam(ByVal param As String) As Boolean
        Dim ret As String = ""
        Return ProgParam(param, ret)
    End Function
    Public Shared Function ProgParam(ByVal param As String, ByRef ret As String) As Boolean
        Dim bRet As Boolean = False
        Dim pa As New StartParam

        bRet = pa.isVorhanden(param, ret)

        Return bRet
    End Function

End Class
