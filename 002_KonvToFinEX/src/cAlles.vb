' Pulls records out of a binary Ej file and out of spreadsheet sheets, and builds a preformatted
' sheet. EjALL_SucheDaten reads the file's first record: two marker bytes, then text ending at a
' zero byte. letterSatz takes two marker values as hex text, converts them, and scans backward
' from the end of the file for the latest zero-delimited record that starts with those two bytes.
' suche_DatensatzInSheet finds a row by its P1/P2 cells and returns a neighbouring cell.
' newSheet.makeIT builds a sheet whose columns match the downward search. Errors are kept in
' errID/errTxt fields and read back through retError or retFehler.
Imports PelneLin

Public Class cAlles

End Class

Public Class EjALL_SucheDaten
    Dim datei As String = ""
    ''' <summary>
    ''' A value of 1 means the file did not exist when it was set; of the read methods, only
    ''' ersterSatz checks it.
    ''' </summary>
    Dim errID As Integer = 0
    Dim errTxt As String = 0


    Sub New(ByVal datei_ As String)
        datei = datei_
        If Not System.IO.File.Exists(datei) Then errID = 1
    End Sub

    ''' <summary>
    ''' Clears the previous error state so one instance can be reused for another file.
    ''' </summary>
    Sub neueDatei(ByVal datei_ As String)
        errID = 0
        errTxt = ""
        datei = datei_
        If Not System.IO.File.Exists(datei) Then errID = 1
    End Sub

    Sub retError(ByRef err As Integer, ByRef errT As String)
        err = errID
        errT = errTxt
    End Sub
    ''' <summary>
    ''' Returns False when the file is missing or shorter than 2 bytes, and then leaves p1, p2 and
    ''' data untouched.
    ''' </summary>
    Function ersterSatz(ByRef p1 As String, ByRef p2 As String, ByRef data As String) As Boolean
        Dim isOK As Boolean = False
        Dim laenge As Integer
        Dim bytes() As Byte = Nothing

        If errID > 0 Then GoTo weiter

        Dim breader As System.IO.BinaryReader

        Dim i As Integer = 0

        Dim btr As System.IO.FileStream = New System.IO.FileStream(datei, IO.FileMode.Open, IO.FileAccess.Read)
        breader = New System.IO.BinaryReader(btr)
        ' At most the first 50 bytes are read, so the first record must fit in them.
        laenge = IIf(btr.Length > 50, 50, btr.Length)
        bytes = breader.ReadBytes(laenge)
        breader.Dispose()
        btr.Dispose()
        ' Without both marker bytes there is no first record.
        If bytes.Length < 2 Then GoTo weiter

        p1 = Konv.Int_HEX(bytes(0))
        p2 = Konv.Int_HEX(bytes(1))

        data = ""
        ' The zero terminator is appended before the loop exits. For example, bytes 65,66,0,67
        ' from index 2 give "AB" & Chr(0), and the 67 is never read.
        For i = 2 To bytes.GetUpperBound(0)
            data &= Chr(bytes(i))
            If bytes(i) = 0 Then Exit For
        Next
        isOK = True
weiter:
        Return isOK
    End Function


    ''' <summary>
    ''' The result is the matching record nearest the end of the file that lies within its last 5000
    ''' bytes. On success, data holds that record's text after its two marker bytes, with zero bytes
    ''' removed.
    ''' </summary>
    Function letzterSatz(ByRef p1 As String, ByRef p2 As String, ByRef data As String) As Boolean
        Dim P1Zahl As Integer = Konv.HEXzeichen_Integer(p1)
        Dim P2Zahl As Integer = Konv.HEXzeichen_Integer(p2)
        Dim isOK As Boolean = False
        Dim Such_AnzByte As Integer = 0
        Dim Read_AnzByte As Integer = 5000
        Dim Read_AnzStart As Integer = 0
        Dim alleByte As Byte()
        Dim i As Integer

        Dim FileSize As Long = cClass.retFileSize(datei)
        'Einlesen der letzten xxx Bytes der Ej-Datei, dann zurückblättern und nach erstem 0xFF in der Nähe suchen...
        If FileSize <= Read_AnzByte Then
            Read_AnzStart = 0
            Read_AnzByte = CInt(FileSize)
        Else
            Read_AnzStart = CInt(FileSize - Read_AnzByte)
        End If

        'Einlesen der letzten xxx Bytes in ein Byte-Array...
        Dim mmf As System.IO.MemoryMappedFiles.MemoryMappedFile = Nothing
        Dim acc As System.IO.MemoryMappedFiles.MemoryMappedViewAccessor = Nothing
        Try
            mmf = System.IO.MemoryMappedFiles.MemoryMappedFile.CreateFromFile(datei, IO.FileMode.Open, "MMF1")
            acc = mmf.CreateViewAccessor(Read_AnzStart, Read_AnzByte)
        Catch ex As Exception
            isError.internal(0, "KonvToFin.(cAlles.vb).EjALL_SucheDaten.letzterSatz()", ex)
            Return False
        End Try

        ' ReDim makes Read_AnzByte + 1 slots, and only the indices the loop visits are filled.
        ReDim alleByte(Read_AnzByte)
        Dim TrennByteCount, TrennByteStart As Integer
        TrennByteCount = 0
        TrennByteStart = 0
        Dim gefunden() As Byte = Nothing
        Dim SucheLaenge As Integer = 0


        ' The last byte of the window acts as the first upper boundary. The scan starts two bytes
        ' earlier, so the window's last two bytes are never tested.
        TrennByteStart = Read_AnzByte - 1
        Such_AnzByte = (Read_AnzByte - 3)

        For i = Such_AnzByte To 0 Step -1

            'umbau  04.09.2015
            alleByte(i) = acc.ReadByte(i)
            If alleByte(i) = 0 Then
                TrennByteCount = i
                ' This counts the bytes strictly between this zero and the current upper boundary.
                ' A zero at 100 with the boundary at 110 gives 9, which covers bytes 101 to 109.
                SucheLaenge = TrennByteStart - TrennByteCount - 1
                ' Adjacent zeros produce an empty record, so only the boundary moves down.
                If SucheLaenge = 0 Then
                    TrennByteStart = i
                Else
                    ' ReDim gives SucheLaenge + 1 elements, and the extra last element stays 0.
                    ReDim gefunden(SucheLaenge)
                    Array.Copy(alleByte, TrennByteCount + 1, gefunden, 0, SucheLaenge)
                    If P1Zahl = gefunden(0) And P2Zahl = gefunden(1) Then
                        data = Konv.Bytes_Text(gefunden)
                        ' Mid from position 3 drops the two marker characters, and Replace strips
                        ' any zero bytes that were carried over.
                        data = Mid(data, 3)
                        data = Replace(data, Chr(0), "")
                        Trace.ShowX("Suche letztes datum;  gefunden: i, Inhalt ...", i, data)
                        isOK = True
                        Exit For
                    Else
                        ' On a mismatch, this zero becomes the upper boundary for the next,
                        ' earlier record.
                        TrennByteStart = TrennByteCount
                    End If
                End If
            End If
        Next

        acc.Dispose()
        mmf.Dispose()

        Return isOK
    End Function
End Class


Public Class suche_DatensatzInSheet

    Dim sheet As New FarPoint.Win.Spread.SheetView
    Dim p1 As String = ""
    Dim p2 As String = ""
    Dim data As String = ""
    Dim nachUnten As Boolean = False
    Dim errID As Integer = 0
    Dim errtxt As String = ""

    ''' <summary>
    ''' A Nothing sheet records error 1 and keeps the default empty SheetView, so the other
    ''' parameters are not stored.
    ''' </summary>
    Public Sub New(sheet_ As FarPoint.Win.Spread.SheetView, p1_ As String, p2_ As String, nachUnten_ As Boolean)
        If IsNothing(sheet_) Then
            errID = 1
            errtxt = "KEin Sheetname übergeben!"
        Else
            sheet = sheet_
            p1 = p1_
            p2 = p2_
            nachUnten = nachUnten_
        End If
    End Sub

    Sub retFehler(ByRef errId_ As Integer, ByRef errt_ As String)
        errId_ = errID
        errt_ = errtxt
    End Sub

    ''' <summary>
    ''' Lets one instance search again with new markers or in the other direction, without building
    ''' a new object.
    ''' </summary>
    Sub set_P1P2(p1_ As String, p2_ As String, nachUnten_ As Boolean)
        p1 = p1_
        p2 = p2_
        nachUnten = nachUnten_
    End Sub

    ''' <summary>
    ''' Downward, the method compares p1/p2 with columns 1 and 2 and returns column 3 of the first
    ''' matching row. Upward, it compares with columns 0 and 1 and returns column 2 of the last
    ''' matching row. If nothing matches, data_ is unchanged and the result is False, and exceptions
    ''' are logged rather than thrown.
    ''' </summary>
    Function suche(ByRef data_ As String)
        Dim isOK As Boolean = False
        Dim i As Integer = 0

        Trace.ShowX("CLASS: Suche > Para p1,p2, RowCount > ", p1, p2, sheet.RowCount, sheet.SheetName)

        With sheet
            Try
                If nachUnten Then
                    For i = 0 To .RowCount - 1
                        Trace.ShowX("CLASS: Suche > nach unten, col0,col1 >", .GetValue(i, 0), .GetValue(i, 1))
                        If p1 = .GetValue(i, 1) And p2 = .GetValue(i, 2) Then
                            data_ = .GetValue(i, 3)
                            Trace.ShowX(" ..... gefunden, data=", data_)
                            isOK = True
                            Exit For
                        End If
                    Next

                Else
                    For i = .RowCount - 1 To 0 Step -1
                        If p1 = .GetValue(i, 0) And p2 = .GetValue(i, 1) Then
                            data_ = .GetValue(i, 2)
                            isOK = True
                            Exit For
                        End If
                    Next
                End If

            Catch ex As Exception
                isError.internal(0, "KonvToFin.Exe > cAlles.suche_DatensatzInSheet.suche()", ex)
            End Try
        End With

        Return isOK
    End Function
End Class


Public Class newSheet
    ''' <summary>
    ''' Creates 1000 rows and 10 text columns. The date column sits at 0, P1 and P2 at 1 and 2,
    ''' Feld1 to Feld6 at 3 to 8, and Z1 at 9. Every column except the date one gets the Courier New
    ''' 8 font.
    ''' </summary>
    Public Shared Function makeIT() As FarPoint.Win.Spread.SheetView
        Dim i As Integer = 0
        Dim sheet As New FarPoint.Win.Spread.SheetView
        Dim ct As New FarPoint.Win.Spread.CellType.TextCellType
        Dim f As New Drawing.Font("Courier New", 8)


        With sheet
            .RowCount = 1000
            .RowHeader.Visible = False
            .ColumnCount = 10
            .ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
            With .Columns(0)
                .Width = 65
                .Label = "date"
                .CellType = ct
                .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            End With
            For i = 1 To 2
                With .Columns(i)
                    .Width = 40
                    .Label = "P" & i.ToString
                    .CellType = ct
                    .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                    .Font = f
                End With
            Next
            For i = 3 To 8
                With .Columns(i)
                    ' Columns 3 to 5 are 90 wide and columns 6 to 8 are 60 wide. For example, i =
                    ' 6 is labelled Feld4 and has width 60.
                    .Width = IIf(i > 5, 60, 90)
                    .Label = "Feld" & (i - 2).ToString
                    .CellType = ct
                    .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                    .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                    .Font = f
                End With
            Next
            With .Columns(9)
                .Width = 50
                .Label = "Z1"
                .CellType = ct
                .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                .Font = f
            End With
        End With

        Return sheet
    End Function
End Class
