''' <summary>
''' RightBS makes text end with exactly one backslash: "C:\a" becomes "C:\a\", and "C:\a\" stays as
''' it is.
''' </summary>
Public Class [String]

    Public Shared Function RightBS(ByVal txt As String) As String
        txt &= IIf(txt.EndsWith("\"), "", "\")
        Return txt
    End Function
End Class
