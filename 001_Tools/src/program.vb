''' <summary>
''' ProgParam checks the command line, ignoring case, for an argument that starts with param by
''' creating a new StartParam; the second overload also returns the text after the prefix.
''' </summary>
Public Class program
    Public Shared Function ProgParam(ByVal param As String) As Boolean
        Dim ret As String = ""
        Return ProgParam(param, ret)
    End Function
    Public Shared Function ProgParam(ByVal param As String, ByRef ret As String) As Boolean
        Return New StartParam().isVorhanden(param, ret)
    End Function

End Class
