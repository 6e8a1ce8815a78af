''' <summary>
''' Keeps a shared table of numeric input rules, one slot per index, and tracks which slot is
''' current in aktValid. Init must run before anything reads Schema: it sizes the table, clears
''' every typ to 0, then fills chosen slots with type 1 rules through setElement. TagAuswertung
''' reads the slot number from a tag string.
''' </summary>
Public Class valids



    Public Structure valid_
        Public typ As Integer
        Public Komma As Boolean
        Public min As Single
        Public max As Single
        Public NKs As Integer
        Public Leer As String
    End Structure

    ''' <summary>
    ''' After Init this holds indices 0 to 20, and typ 0 marks a slot without a rule.
    ''' </summary>
    Private Shared Schema() As valid_

    Public Shared aktValid As Integer = 0

    Public Shared Sub Init()

        Dim i As Integer = 0
        ReDim Schema(20)
        For i = 0 To Schema.GetUpperBound(0)
            Schema(i).typ = 0
        Next
      
        setElement(1, 1, False, 0, 3, 0)
        setElement(2, 1, False, 0, 14, 0)
        setElement(3, 1, False, 0, 5, 0)
        setElement(4, 1, False, 0, 7, 0)
        setElement(5, 1, False, 0, 99, 0)
        setElement(6, 1, False, 0, 254, 0)
        setElement(10, 1, False, 0, 8, 0)

        ' Slot 11 allows decimals from 0 to 99999.99 with 2 decimal places.
        setElement(11, 1, True, 0, 99999.99, 2)
        setElement(12, 1, False, 0, 2, 0)
        setElement(13, 1, False, 0, 6, 0)
        setElement(14, 1, False, 0, 9999999, 0)
        setElement(15, 1, True, 0, 999.99, 2)
        setElement(16, 1, True, 0, 99.999, 3)
        setElement(17, 1, True, 0, 9999999, 6)

    End Sub
    Private Shared Sub setElement(i As Integer, isTyp As Integer, komma As Boolean, min As Single, max As Single, NKs As Integer)
        setElement(i, isTyp, komma, min, max, NKs, "")
    End Sub
    Private Shared Sub setElement(i As Integer, isTyp As Integer, komma As Boolean, min As Single, max As Single, NKs As Integer, isLeer As String)
        ' An index above 20 is silently ignored.
        If i > Schema.GetUpperBound(0) Then Exit Sub

        With Schema(i)
            .typ = isTyp
            .Komma = komma
            .min = min
            .max = max
            .NKs = NKs
            .Leer = isLeer
        End With

    End Sub

    Private Shared Function TagAuswertung(ByVal txt As String) As String

        Dim pos As Integer = InStr(txt, "|")
        Dim s As String = ""
        ' For "Betrag|11" this yields "11", and without a "|" it yields an empty string.
        If pos > 0 Then s = Mid(txt, pos + 1)
        Try
            ' If the conversion throws, aktValid keeps its previous value.
            aktValid = Konv.Objekt_Int(s, 0)
        Catch ex As Exception

        End Try

        Return s
    End Function

End Class
