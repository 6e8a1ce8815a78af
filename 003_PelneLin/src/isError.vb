''' <summary>
''' Reports an internal error through Tools' Logbuch.intErr: a record in the error file and, where
''' asked, the box. zusatz goes in as an extra line.
''' </summary>
Public Class isError
    Public Shared Sub internal(Optional ByVal id As Integer = 0, Optional ByVal wo As String = "", Optional ByVal ex As Exception = Nothing)
        Logbuch.intErr(id, wo, ex)
    End Sub
    Public Shared Sub internal(Optional ByVal id As Integer = 0, Optional ByVal wo As String = "", Optional ByVal zusatz As String = "", Optional ByVal ex As Exception = Nothing)
        Logbuch.intErr(id, wo, ex, New String() {zusatz})
    End Sub
    Public Shared Sub internal(ByVal bShow As Boolean, ByVal id As Integer, ByVal zusatz As String, ByVal wo As String, ByVal ex As Exception)
        Logbuch.intErr(bShow, id, wo, ex, New String() {zusatz})
    End Sub
End Class
