' Provides low-level conversions between characters, bytes and two-digit hex text, plus reading a
' byte range from a file and turning bytes into a string. binFile.readBytes supplies the raw bytes
' that Bytes_Str slices by offset and length, one character per byte. The nested Sonderzeichen
' class swaps a fixed set of characters for others, pairing the two hex tables by position.
Imports System.IO
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PelneLin
Public Class cKonv

    ''' <summary>
    ''' Takes the code of the first character and pads its hex form to two digits, e.g. "A" gives
    ''' 65, which becomes "41".
    ''' </summary>
    Public Shared Function Chr_HEX(ByVal s As String) As String

        Dim hexTxt As String = Hex(Asc(s))
        Return Right("0" & hexTxt, 2)

    End Function

    Public Shared Function Int_HEX(ByVal i As Integer) As String

        ' Converts through Chr and Asc, then pads to two digits, e.g. 10 gives "A" and then "0A".
        Dim hexTxt As String = Hex(Asc(Chr(i)))
        Return Right("0" & hexTxt, 2)

    End Function

    Public Shared Function Byte_HEX(ByVal b As Byte) As String
        Return Int_HEX(b)
    End Function

    ''' <summary>
    ''' Reads max bytes starting at pos1, e.g. pos1 16 and max 15 cover indices 16 to 30; running
    ''' past the end of the array reports the error and returns the characters gathered so far.
    ''' </summary>
    Public Shared Function Bytes_Str(ByRef b() As Byte, ByVal pos1 As Long, ByVal max As Long) As String

        Dim txt As String = ""
        Dim i As Long = 0
        Try
            For i = pos1 To pos1 + max - 1
                txt &= Chr(b(i))
            Next
        Catch ex As Exception
            cMBox.intErr(1, "binFile.Bytes_Str()", ex)
        End Try

        Return txt

    End Function

    Public Shared Function HEX_Integer(ByVal hex As String) As Integer
        Return Konv.HEXzeichen_Integer(hex)
    End Function

    Public Shared Function HEX_Byte(ByVal hex As String) As Byte

        Dim b As Byte = 0

        Try
            ' Val yields a Double; a value above 255, such as "1FF" giving 511, fails the
            ' conversion to Byte, is logged, and 0 is returned.
            b = Val("&H" & hex)
        Catch ex As Exception
            isError.internal(0, "cKonv.HEX_Byte(), HEX=" & hex, ex)
        End Try

        Return b

    End Function

    Public Shared Function HEX_Chr(ByVal hex As String) As Char
        Dim i As Integer = Convert.ToUInt16(hex, 16)
        Return Chr(i)
    End Function

    Class Sonderzeichen

        Private vonHex() As String = {"84", "94", "81", "8E", "99", "9A", "1F"}
        Private zu_Hex() As String = {"E4", "F6", "FC", "C4", "D6", "DC", "80"}
        Private vonByte() As Byte
        Private zu_Byte() As Byte
        Private isChr(,) As String

        Public Sub New()

            Dim i As Integer = 0

            ' Row 0 holds the characters to replace and row 1 their replacements, in the same
            ' column.
            ReDim isChr(1, vonHex.Count)

            For i = 0 To vonHex.Count - 1
                isChr(0, i) = Chr(Convert.ToUInt16(vonHex(i), 16))
                isChr(1, i) = Chr(Convert.ToUInt16(zu_Hex(i), 16))
            Next

        End Sub

        Public Function ECR_PC_Str(ByVal txt As String) As String

            Dim i As Integer = 0

            If String.IsNullOrEmpty(txt) Then Return txt

            ' Kann garnicht sein, dass Ziffern als Sonderzeichen
            If IsNumeric(txt) Then Return txt

            ' Each pair is applied to the whole string, in table order.
            For i = 0 To vonHex.Count - 1
                txt = Replace(txt, isChr(0, i), isChr(1, i))
            Next

            Return txt

        End Function

        Public Sub Close()
            Try
                Finalize()
            Catch ex As Exception
            End Try
        End Sub

    End Class

End Class

Public Class binFile

    Public Shared Function readBytes(ByVal datei As String, ByVal max As Long) As Byte()
        Return readBytes(datei, 0, max)
    End Function

    ''' <summary>
    ''' Returns up to max bytes starting at pos; a shorter file gives a shorter array, and a read
    ''' error gives the empty array. The stream is opened before the Try, so a file that cannot be
    ''' opened throws to the caller.
    ''' </summary>
    Public Shared Function readBytes(ByVal datei As String, ByVal pos As Long, ByVal max As Long) As Byte()

        Dim daten() As Byte = {}
        Dim fs As FileStream = New FileStream(datei, FileMode.Open, FileAccess.Read)
        Dim r As BinaryReader = New BinaryReader(fs)

        Try
            fs.Position = pos
            daten = r.ReadBytes(max)
        Catch ex As Exception
            isError.internal(1, "cKonv.readBytes()", ex)
        End Try

        Try
            r.Dispose()
            fs.Dispose()
        Catch ex As Exception
            isError.internal(1, "binFile.readBytes(), <Dispose()>", ex)
        End Try

        Return daten

    End Function

    ''' <summary>
    ''' Does the same slicing as cKonv.Bytes_Str but reports errors through isError.internal; the
    ''' EjALL header reader uses this version.
    ''' </summary>
    Public Shared Function Bytes_Str(ByRef b() As Byte, ByVal pos1 As Long, ByVal max As Long) As String

        Dim txt As String = ""
        Dim i As Long = 0
        Try
            For i = pos1 To pos1 + max - 1
                txt &= Chr(b(i))
            Next
        Catch ex As Exception
            isError.internal(1, "binFile.Bytes_Str()", ex)
        End Try

        Return txt

    End Function

End Class
