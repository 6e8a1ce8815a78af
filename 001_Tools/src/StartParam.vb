''' <summary>
''' Finds command-line arguments by a case-insensitive prefix. args is read once when an instance is
''' created, and its first element is the program path. isVorhanden returns True for the first
''' argument that starts with param and passes back the text after the prefix: param "/log=" with
''' argument "/LOG=x.txt" gives "x.txt".
''' </summary>
Public Class StartParam
    Dim txt As String = ""
    Dim args As String() = Environment.GetCommandLineArgs

    Public Function isVorhanden(ByVal param As String) As Boolean
        Dim ret As String = ""
        Return isVorhanden(param, ret)
    End Function

    Public Function isVorhanden(ByVal param As String, ByRef erg As String) As Boolean
        Dim p_len As Integer = param.Length
        Dim ret As Boolean = False
        Dim txt As String = ""

        param = param.ToUpper

        For Each s As String In args
            txt &= s & vbNewLine
            If Mid(s.ToUpper, 1, p_len) = param Then
                txt &= "gefunden.." & vbNewLine & Mid(s, p_len + 1)
                erg = Mid(s, p_len + 1)
                ret = True
                Exit For
            End If
        Next

        Return ret

    End Function
End Class
