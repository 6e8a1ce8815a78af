''' <summary>
''' Converts between raw byte arrays, hex text, decimal text and bit flags, mostly for fixed-layout
''' binary records. Multi-byte numbers are little-endian: the first byte is least significant, built
''' by ULong_Bytes and UInt_Bytes and read back by ULong_Str and Bytes_Long. An eight-byte number is
''' split into two four-byte halves that each hold up to eight decimal digits, with the high half
''' first; PLU_Bytes writes this layout and makePluNr and Bytes_Total read it. Bit helpers use
''' nine-slot arrays where slot n+1 holds bit n and slot 0 is unused. Dates and times are turned
''' into sortable yyyyMMdd and HHmmss strings and back.
''' </summary>
Public Class Konv
    Public Shared Function ByteArray_Hex(ByVal a() As Byte) As String
        Dim ret As String = String.Empty

        Dim i As Integer
        Dim hh As String = String.Empty
        i = 0
        Try
            ' Each byte becomes two uppercase hex digits, separated by commas with none after the
            ' last, so {10, 255} gives "0A,FF" and an empty array gives an empty string.
            For i = 0 To a.Count - 1
                hh = Hex(a(i))
                hh = Right("0" & hh, 2)
                ret += hh & IIf(i = a.Count() - 1, "", ",")
            Next
        Catch ex As Exception
            ret = "<fehler>"
            isError.internal(1, "Konv.ByteArray_Hex(()", ex)
        End Try
        Return ret
    End Function

    Public Shared Function Str_Hex(ByVal txt As String) As String
        Dim ret As String = String.Empty
        Dim i As Integer
        Dim hh As String = String.Empty
        i = 0
        Try
            For i = 1 To txt.Count()
                ' Asc uses the current code page, and Right keeps only the last two hex digits of
                ' a larger code.
                hh = Hex(Asc(Mid(txt, i, 1)))
                hh = Right("0" & hh, 2)
                ret += hh & IIf(i = txt.Count(), "", ",")
            Next
        Catch ex As Exception
            ret = "<fehler>"
            isError.internal(1, "Konv.str_Hex()", "STR=" & txt, ex)
        End Try
        Return ret
    End Function

    Public Shared Function HEX_Chr(ByVal hex As String) As Char
        ' The text is read as hex, so "41" becomes 65 and returns "A".
        Dim Arg As UInt16 = Convert.ToUInt16(hex, 16)
        Return Chr(Arg)
    End Function

    Public Shared Function UInteger_Str(ByVal a() As Byte) As String
        Dim ergebnis As UInt32 = 0
        Dim ergebnisHEX As String = String.Empty

        Dim i As Integer
        ' Walks from the last byte down, so the last byte supplies the leading hex digits: {&H34,
        ' &H12} builds "1234", which is 4660.
        For i = a.Count - 1 To 0 Step -1
            ergebnisHEX += Right("0" & Hex(a(i)), 2)
        Next

        ' More than four bytes give more than eight hex digits and overflow UInt32.
        ergebnis = Convert.ToUInt32(ergebnisHEX, 16)

        Return ergebnis
    End Function

    Public Shared Function ULong_Str_(ByVal a() As Byte) As String
        Dim ergebnis As UInt32 = 0
        Dim ergebnisHEX As String = String.Empty

        Dim i As Integer
        For i = a.Count - 1 To 0 Step -1
            ergebnisHEX += Right("0" & Hex(a(i)), 2)
        Next

        ergebnis = Convert.ToUInt32(ergebnisHEX, 16)

        Return ergebnis
    End Function

    Public Shared Function makeText(ByVal Bytes As Byte()) As String
        Dim s As String
        ' Decodes with the system default code page; NUL padding is removed afterwards.
        s = System.Text.Encoding.Default.GetString(Bytes, 0, Bytes.Count())
        s = Replace(s, vbNullChar, "")
        ' All-NUL or empty input comes back as one space, never as an empty string.
        If s = "" Then s = " "
        Return s
    End Function

    Public Shared Function makePluNr(ByVal b() As Byte) As String
        ' Indexes 0 to 7 are read from b, so b needs at least eight bytes.
        Dim Nr1(3), Nr2(3) As Byte
        Dim TN1, TN2 As String

        Nr1(0) = b(0) : Nr1(1) = b(1) : Nr1(2) = b(2) : Nr1(3) = b(3)
        Nr2(0) = b(4) : Nr2(1) = b(5) : Nr2(2) = b(6) : Nr2(3) = b(7)

        TN1 = ULong_Str(Nr1)
        TN2 = ULong_Str(Nr2)

        ' With a zero high half only the low half is returned; otherwise the low half is
        ' zero-padded to eight digits, so high 1 and low 234 give "100000234".
        If TN1 = "0" Then
            TN1 = ""
        Else
            TN2 = Right("00000000" & Trim(TN2), 8)
        End If

        Return TN1 + TN2
    End Function

    Public Shared Function HexStr_Bytes(ByVal txt As String) As Array
        Dim ret() As Byte
        Dim i As Integer

        Dim txt_a() As String
        txt_a = Split(txt, ",")

        i = 0
        ReDim ret(txt_a.GetUpperBound(0))
        For i = 0 To txt_a.GetUpperBound(0)
            ' Each comma-separated part is parsed as hex; a value above 255 cannot be stored in a
            ' Byte, so the assignment throws.
            ret(i) = Convert.ToInt32(txt_a(i), 16)
        Next

        Return ret
    End Function

    Public Shared Function Text_Bytes(ByVal txt As String, ByVal max As Integer) As Array
        Dim ret() As Byte
        Dim i As Integer = 0
        ' The buffer always has max bytes; text is cut at max characters and the unused tail stays
        ' zero, so "AB" with max 4 gives {65, 66, 0, 0}.
        ReDim ret(max - 1)
        max = IIf(txt.Count() < max, txt.Count(), max)
        For i = 1 To max
            ret(i - 1) = Asc(Mid(txt, i, 1))
        Next
        Return ret
    End Function

    Public Shared Function UInt_Bytes(ByVal v As Integer) As Array
        Dim ret(1) As Byte
        Dim l As String
        Dim hih, low As String

        ret(0) = 0 : ret(1) = 0

        l = Hex(v)
        Try
            ' Only the last four hex digits survive, so v is taken modulo 65536 and -1
            ' ("FFFFFFFF") becomes {255, 255}.
            l = Right("0000" & l, 4)
            hih = Mid(l, 1, 2)
            low = Mid(l, 3, 2)
            ' The low pair goes to index 0: 4660 ("1234") gives {&H34, &H12}.
            ret(0) = Convert.ToUInt32(low, 16)
            ret(1) = Convert.ToUInt32(hih, 16)
        Catch ex As Exception
            isError.internal(0, "Konv.UInt_Bytes(v), v=", v.ToString(), ex)
        End Try
        Return ret
    End Function

    Public Shared Function ULong_Bytes(ByVal v As ULong) As Array
        Dim ret(3) As Byte
        Dim l As String
        Dim i, j As Integer

        ret(0) = 0
        ret(1) = 0
        ret(2) = 0
        ret(3) = 0

        l = Hex(v)
        ' Padding to eight digits and keeping the right eight keeps only the low 32 bits of v.
        l = Right("00000000" & l, 8)
        j = 0
        ' Steps through the hex pairs from the right, so &H12345678 becomes {&H78, &H56, &H34,
        ' &H12}.
        For i = 7 To 1 Step -2
            ret(j) = Convert.ToUInt32(Mid(l, i, 2), 16)
            j += 1
        Next

        Return ret
    End Function

    Public Shared Function PLU_Bytes(ByVal v As ULong) As Array
        Dim ret(7) As Byte
        Dim l As String
        Dim a(), b() As Byte

        ret(0) = 0
        ret(1) = 0
        ret(2) = 0
        ret(3) = 0
        ret(4) = 0
        ret(5) = 0
        ret(6) = 0
        ret(7) = 0

        ' The value is taken as decimal text and padded to sixteen digits; digits beyond sixteen
        ' are cut off the left.
        l = v
        l = Right("000000000000000000" & l, 16)

        ' The last eight decimal digits form the low half at index 4 and the first eight the high
        ' half at index 0, so 100000234 stores 1 and 234.
        a = ULong_Bytes(Convert.ToUInt32(Mid(l, 9)))
        b = ULong_Bytes(Convert.ToUInt32(Mid(l, 1, 8)))

        Try
            ' A failed copy is ignored and leaves those bytes zero.
            a.CopyTo(ret, 4)
            b.CopyTo(ret, 0)
        Catch ex As Exception

        End Try

        Return ret
    End Function

    Public Shared Function DateUL_Bytes() As Array
        Dim ret(3) As Byte
        Dim dayS, monS, yeaS As String
        Dim DaUL As ULong
        Dim total As String

        ret(0) = 0 : ret(1) = 0 : ret(2) = 0 : ret(3) = 0
        dayS = Date.Today.Day().ToString()
        monS = Date.Today.Month.ToString()
        yeaS = Date.Today.Year.ToString()

        ' Day and month get two digits so that the joined text reads year, month, day and its
        ' numeric value sorts by date.
        dayS = IIf(Len(dayS) = 1, "0" + dayS, dayS)
        monS = IIf(Len(monS) = 1, "0" + monS, monS)

        total = yeaS + monS + dayS
        ' The digit string is converted to a number and stored as four little-endian bytes by
        ' ULong_Bytes.
        DaUL = total
        ret = ULong_Bytes(DaUL)
        Return ret
    End Function

    Public Shared Function TimeUL_Bytes() As Array
        Dim ret(3) As Byte
        Dim hourS, minS As String
        Dim TiUL As ULong
        Dim total As String

        ret(0) = 0 : ret(1) = 0 : ret(2) = 0 : ret(3) = 0
        hourS = TimeOfDay.Hour.ToString()
        minS = TimeOfDay.Minute.ToString()

        hourS = IIf(Len(hourS) = 1, "0" + hourS, hourS)
        minS = IIf(Len(minS) = 1, "0" + minS, minS)

        ' Nine past five in the morning becomes "0905", stored as the number 905.
        total = hourS + minS
        TiUL = total
        ret = ULong_Bytes(TiUL)
        Return ret
    End Function

    Public Shared Function UInt_Txt2NK(ByVal x As String) As String
        ' CInt makes this call the Integer overload; text that is not a number throws here,
        ' outside any handler.
        Return UInt_Txt2NK(CInt(x))
    End Function

    Public Shared Function Rights(ByVal txt As String, ByVal i As Integer) As String
        Dim le As Integer
        le = Len(txt)
        ' Keeps the last i characters: "ABCDE" with 3 gives Mid from position 3, "CDE"; shorter
        ' text comes back unchanged.
        If le > i Then txt = Mid(txt, le - i + 1)
        Return txt
    End Function

    Public Shared Function Objekt_Text(ByVal o As Object, ByVal def As String) As String
        Dim ret As String = def
        Try
            ' Nothing makes ToString throw, so def is returned.
            ret = o.ToString()
        Catch ex As Exception

        End Try
        Return ret
    End Function

    Public Shared Function Objekt_Int(ByVal s As Object, ByVal def As Integer) As Integer
        Dim ret As Integer = def

        Try
            ' An empty string keeps def; a value CInt cannot convert also leaves def.
            If s.ToString() = "" Then
            Else
                ret = CInt(s)
            End If
        Catch ex As Exception
        End Try
        Return ret
    End Function

    Public Shared Function Objekt_Byte(ByVal s As Object, ByVal def As Byte) As Byte
        Dim ret As Byte = def

        Try
            If s.ToString() = "" Then
            Else
                ret = CByte(s)
            End If
        Catch ex As Exception
        End Try
        Return ret
    End Function

    Public Shared Function retFarbWerte(ByVal c As Color) As String
        ' Gives alpha first, in decimal, so opaque red reads "255,255,0,0".
        Return c.A.ToString() + "," + c.R.ToString() + "," + c.G.ToString() + "," + c.B.ToString()
    End Function

    Public Shared Function sortDatum(ByVal dat As String) As String
        Dim ret As String
        Try
            Dim tag, monat, jahr As String
            ' Fixed positions expect dd.MM.yyyy input and produce yyyyMMdd.
            jahr = Mid(dat, 7, 4)
            monat = Mid(dat, 4, 2)
            tag = Mid(dat, 1, 2)
            ret = jahr + monat + tag

        Catch ex As Exception
            isError.internal(, "PelneLin.Konv.sortDatum()", ex)
            ' On failure control jumps to the label below and an empty string is returned.
            GoTo weiter
        End Try
        Return ret
weiter:
        ret = ""
        Return ret
    End Function

    Public Shared Function sortDatum() As String
        Dim dat As String
        ' The short date format follows the current culture, and the result is only right where it
        ' lays out as dd.MM.yyyy.
        dat = Date.Today.ToShortDateString

        Return sortDatum(dat)
    End Function

    Public Shared Function unsortDatum(ByVal dat As String) As String
        Return unsortDatum(dat, "")
    End Function

    Public Shared Function unsortDatum(ByVal dat As String, ByVal def As String) As String
        Dim tag, monat, jahr As String

        Try
            ' Reverses sortDatum: yyyyMMdd is read by position and rebuilt as dd.MM.yyyy.
            jahr = Mid(dat, 1, 4)
            monat = Mid(dat, 5, 2)
            tag = Mid(dat, 7, 2)
            dat = tag + "." + monat + "." + jahr
        Catch ex As Exception
            dat = def
            isError.internal(, "PelneLin.Konv.sortDatum()", ex)
        End Try
        Return dat
    End Function

    Public Shared Function sortZeit(ByVal dat As String) As String
        Dim ret, std, min, sek As String
        std = "00" : min = "00" : sek = "00" : ret = ""
        Try
            ' Expects HH:mm or HH:mm:ss; seconds are read only at exactly eight characters,
            ' otherwise they stay "00", so "09:05" gives "090500".
            std = Mid(dat, 1, 2)
            min = Mid(dat, 4, 2)
            If dat.Length = 8 Then sek = Mid(dat, 7, 2)

            ret = std + min + sek
        Catch ex As Exception
            isError.internal(, "PelneLin.Konv.sortZeit()", ex)
        End Try
        Return ret
    End Function

    Public Shared Function sort_AktZeit() As String
        Dim dat As String
        dat = TimeOfDay.ToShortTimeString

        Return sortZeit(dat)
    End Function

    Public Shared Function setDateTimeForSort() As String
        Dim dat, tim, ret As String
        ret = ""

        dat = Date.Now().ToShortDateString
        tim = Date.Now().ToShortTimeString

        dat = Konv.sortDatum(dat)
        tim = Konv.sortZeit(tim)

        ' Joins yyyyMMdd and HHmmss, fourteen characters when the culture formats match.
        Return dat + tim
    End Function

    Public Shared Function BitChangeByte(ByVal Byte_ As Byte, ByVal Bit_ As Integer, ByVal isBool As Boolean) As Byte
        Dim ret As Integer = 0
        Dim bits(8) As Boolean
        ' Bit_ counts from 1 for the lowest bit, matching the nine-slot array; 0 touches the
        ' unused slot and leaves the value unchanged.
        bits = Konv.BitsInByteBool(Byte_)
        bits(Bit_) = isBool
        ret = Konv.BitArrayB_Byte(bits)
        Return ret
    End Function

    Public Shared Function BitsInByte(ByVal xByte As Integer) As Array
        Dim bit() As Byte
        Dim bitNr As Integer = 0
        ReDim bit(8) : bitNr = 0
        For bitNr = 0 To 7
            ' 2^bitNr tests one bit at a time, and a set bit n writes slot n+1, so 5 sets slots 1
            ' and 3.
            If 2 ^ bitNr = (2 ^ bitNr And xByte) Then bit(bitNr + 1) = 1
        Next
        Return bit
    End Function


    Public Shared Function BitsInByteBool(ByVal xByte As Integer) As Array
        Dim bit(8) As Boolean
        Dim bitNr As Integer = 0
        ReDim bit(8) : bitNr = 0
        For bitNr = 0 To 7
            If 2 ^ bitNr = (2 ^ bitNr And xByte) Then
                ' Slot 0 is never written and stays False.
                bit(bitNr + 1) = True
            Else
                bit(bitNr + 1) = False
            End If
        Next
        Return bit
    End Function

    Public Shared Function BitArrayB_Byte2(ByVal b() As Boolean) As Byte
        Dim ret As Byte = 0

        Try
            ' The result fits a Byte because only eight bits are summed, at most 255.
            ret = BitArrayB_Byte(b)
        Catch ex As Exception
            isError.internal(, "PelneLin.Konv.BitArrayB_Byte2(arr) > Byte", ex)
        End Try

        Return ret
    End Function

    Public Shared Function BitArrayB_Byte(ByVal b() As Boolean) As Integer
        Dim erg As Integer = 0
        Dim i As Integer

        i = 0
        For i = 0 To 7
            Try
                ' Slot i+1 adds 2^i; a missing slot or a Nothing array throws and is skipped, so
                ' those bits count as 0 and {False, True, False, True} gives 5.
                If b(i + 1) Then erg += 2 ^ i
            Catch ex As Exception

            End Try
        Next
        Return erg
    End Function

    Public Shared Function BitArray_Byte(ByVal b() As Integer) As Integer
        Dim erg As Integer = 0
        Dim i As Integer

        i = 0
        For i = 0 To 7
            Try
                ' A nonzero Integer counts as a set bit.
                If b(i + 1) Then erg += 2 ^ i
            Catch ex As Exception

            End Try
        Next
        Return erg
    End Function

    Public Shared Function isBitInByteB(ByVal byteX As Byte, ByVal Bit As Integer) As Boolean
        Dim arr(8) As Boolean
        arr = Konv.BitsInByteBool(byteX)
        ' Bit is 1-based; 0 reads the unused slot and is always False.
        Return arr(Bit)
    End Function

    Public Shared Function BitInByteB(ByVal byteX As Byte, ByVal Bit As Integer) As Boolean
        Dim arr(8) As Boolean
        arr = Konv.BitsInByteBool(byteX)
        Return (arr(Bit))
    End Function

    Public Shared Function HEXzeichen_Integer(ByVal hex As String) As Integer
        Dim ret As Integer
        ret = 0
        Try
            ' Val reads the text as hex after the &H prefix, so "1F" gives 31.
            ret = CInt(Val("&H" & hex))

        Catch ex As Exception
            isError.internal(, "PelneLin.Konv.HEXzeichen_Integer(), HEX=" & hex, ex)
        End Try
        Return ret
    End Function


    Public Shared Function Bytes_Text_HEX(ByVal b() As Byte) As String
        Dim st As String = ""
        Dim i As Integer = 0

        For i = 0 To b.GetUpperBound(0)
            ' Tab, control bytes below 32 and bytes above 250 are shown as markers such as "<0Dh>"
            ' for 13; everything else goes through Chr with the current code page.
            If b(i) = 9 Then 'tab
                st += "<tab>"
            ElseIf (b(i) < 32) Or (b(i) > 250) Then
                st += "<" + Int_HEX(b(i)) + "h>"
            Else
                st += Chr(b(i))
            End If
        Next

        Return st
    End Function

    Public Shared Function Bytes_Text(ByVal b() As Byte) As String
        Dim st As String = ""
        Dim i As Integer = 0

        For i = 0 To b.GetUpperBound(0)
            ' Arrays are references, so this replaces NUL with space in the caller's array too.
            If b(i) = 0 Then b(i) = 32
            st += Chr(b(i))
        Next

        Return st
    End Function

    Public Shared Function Bytes_Long(ByVal b() As Byte) As Long
        Dim erg As Long
        ' The Integer 0 becomes the text "0", so the hex string starts with a zero digit.
        Dim st As String = 0
        erg = 0

        Dim i As Integer = 0
        For i = b.GetUpperBound(0) To 0 Step -1
            ' Bytes are taken last to first, so {&H34, &H12} builds "01234", which is 4660;
            ' Integer.Parse limits the result to 32 bits.
            st += String.Format("{0:X2}", b(i))
        Next i

        erg = Integer.Parse(st, Globalization.NumberStyles.HexNumber)
        Return erg
    End Function

    Public Shared Function Bytes_Total(ByVal b() As Byte) As Long
        Dim i, e As Integer
        Dim val, val2 As Long
        Dim st As String = ""
        Dim b2(3) As Byte, bo As Boolean

        i = 0 : val = 0 : val2 = 0 : bo = False

        ' Needs at least eight bytes: the first four are the high half and the next four the low
        ' half, as written by PLU_Bytes.
        Array.Copy(b, 0, b2, 0, 4)
        val = Bytes_Long(b2)
        Array.Copy(b, 4, b2, 0, 4)
        val2 = Bytes_Long(b2)
        ' With a nonzero high half the decimal digits are joined, high then low padded to eight,
        ' so 1 and 234 give 100000234; otherwise only the low half is returned.
        If val <> 0 Then
            ' A negative low half is joined without its sign, and the sign is put back on the
            ' whole result.
            If val2 < 0 Then
                bo = True
                val2 = val2 * -1
            End If
            st = val2.ToString()
            st = "00000000" & st
            e = st.Length
            st = Mid(st, e - 8 + 1)
            st = val.ToString + st
            val2 = st
            If bo Then val2 = val2 * -1
        End If
        Return val2
    End Function

    Public Shared Function Byte_Bytes(ByVal bX As Byte) As Array
        Dim bx_() As Byte = {0}
        bx_(0) = bX
        Return bx_
    End Function

    Public Shared Function UInt_Txt2NK(ByVal x As Integer) As String

        Dim val1, val2 As Decimal
        val1 = Convert.ToDecimal(x)
        ' Reads x as hundredths; the decimal separator follows the current culture, and only zero
        ' is spelled out as "0,00".
        val2 = val1 / 100

        Dim ret As String
        ret = val2.ToString()
        If ret = "0" Then ret = "0,00"

        Return ret
    End Function

    Public Shared Function UInt_Txt2NK_2(ByVal x As Integer) As String
        Dim le, n As Integer
        Dim ret, st As String
        st = x.ToString()
        le = st.Length()

        n = 0 : ret = ""

        Try
            ' Pads to at least three digits so there is always a digit before the comma: 5 gives
            ' "0,05" and 1234 gives "12,34".
            If le = 1 Then st = "00" & st
            If le = 2 Then st = "0" & st
            le = st.Length()
            n = le - 2
            ret = Mid(st, 1, n) & "," & Mid(st, n + 1)
        Catch ex As Exception
            isError.internal(, "PelneLin.Konv.UInt_Txt2NK_2(int)", "(" & x & ")", ex)
        End Try
        Return ret
    End Function

    Public Shared Function UInt_Txt2NK_(ByVal x As String) As String
        Return UInt_Txt2NK(CInt(x))
    End Function

    Public Shared Function Txt2NK_UInt(ByVal s As String) As Integer
        Dim n As Integer = InStr(s, ",")
        If n = 0 Then
            ' Whole numbers gain two zeros and a single decimal gains one, so "12" gives 1200,
            ' "12,5" gives 1250 and "12,34" gives 1234.
            s = s & "00"
        Else
            If Len(s) = n + 1 Then s = s & "0"
        End If

        s = Replace(s, ",", "")

        Return CInt(s)
    End Function

    Public Shared Function Int_HEX(ByVal i As Integer) As String
        Dim ChrS, asc_ As String
        ' Goes through Chr and Asc with the current code page and keeps two hex digits, so 13
        ' gives "0D".
        ChrS = Chr(i)
        asc_ = Hex(Asc(ChrS))
        Return Right("0" & asc_, 2)
    End Function

    Public Shared Function Int_HEX(ByVal b As Byte) As String
        Return Int_HEX(CInt(b))
    End Function

    Public Shared Function toText(ByVal txt As Object, ByVal def As String) As String
        Dim ret As String
        ret = def
        Try
            ' A value CStr cannot convert leaves def.
            ret = CStr(txt)
        Catch ex As Exception

        End Try
        Return ret
    End Function


    Public Shared Function ULong_Str(ByVal a() As Byte) As String
        Dim ergebnis As UInt32 = 0
        Dim ergebnisHEX As String = String.Empty

        Dim i As Integer
        ' Same little-endian conversion as UInteger_Str; makePluNr uses it for each four-byte
        ' half.
        For i = a.Count - 1 To 0 Step -1
            ergebnisHEX += Right("0" & Hex(a(i)), 2)
        Next

        ergebnis = Convert.ToUInt32(ergebnisHEX, 16)

        Return ergebnis
    End Function

End Class
