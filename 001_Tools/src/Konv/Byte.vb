' Turns a range of a byte array into a string with one character per byte, and writes '?' into the
' array in place of each byte below a space. A start or length outside the array is clamped first,
' and each clamp is logged through Logbuch.intErr, which also shows a message box, before
' conversion goes on.
Namespace Konv
Public Class [Byte]
    Public Shared Function Bytes_Str(ByRef b() As Byte, ByVal pos1 As Long, ByVal anzBytes As Long) As String
        Dim txt As String = ""
        Dim pos As Long = 0
        Dim tmp As String = "<pos1>=" & pos1.ToString
        Dim tmp2 As String = "<anzBytes>=" & anzBytes.ToString
        Try
            If pos1 > b.Count - 1 Then
                pos1 = b.Count - 1
                Throw New Exception("VAR:<pos1> ist > Anzahl Bytes! <pos1> auf 'letzte Byte' gesetzt.!!")
            End If
        Catch ex As Exception
            Logbuch.intErr(0, "Tools.dll.[Byte].Bytes_Str()", ex, New String() {tmp, tmp2})
        End Try

        Try
            ' Example: with 10 bytes, pos1 8 and anzBytes 5, the end 13 is past 10, so anzBytes
            ' becomes 2 and only bytes 8 and 9 are read.
            If (pos1 + anzBytes) > b.Count Then
                anzBytes = b.Count - pos1
                Throw New Exception("VAR:<anzBytes> ist > (<pos1>+Anzahl Bytes)! <anzBytes> auf (Anzahl Bytes-<pos1>) gesetzt.!!")
            End If
        Catch ex As Exception
            Logbuch.intErr(1, "Tools.dll.[Byte].Bytes_Str()", ex, New String() {tmp, tmp2})
        End Try

        Try
            For pos = pos1 To pos1 + anzBytes - 1
                ' Because b is ByRef and is written here, the caller's array is changed as well.
                If b(pos) < Asc(" ") Then b(pos) = Asc("?")
                txt &= Chr(b(pos))
            Next
        Catch ex As Exception
            Logbuch.intErr(2, "Tools.dll.[Byte].Bytes_Str()", ex, New String() {tmp, tmp2})
        End Try
        Return txt
    End Function

    Public Shared Function Bytes_Str(ByRef b() As Byte) As String
        Return Bytes_Str(b, 0, b.Count)
    End Function

End Class
End Namespace
