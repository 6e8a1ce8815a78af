' Reads a binary journal file of zero-terminated records into one or two FarPoint spread sheets.
' Each record has two code bytes followed by tab-separated text fields. The constructor checks the
' path, the sheets and the header record, and keeps the first failure in the shared error fields;
' LadeDatei then parses the file only if there is no error, if the only error is a tolerated
' box-ID mismatch, or if forced. Both sheets get one row per record, and column 0 holds the first
' text field of the latest date record. Shared helpers render raw records as text, and retDatum
' reads that column back from the first or last row.
Imports FarPoint.Win.Spread
Imports System.IO
''' <summary>
''' All state is Shared, so a new instance replaces the file, sheets, progress bar and error of any
''' earlier one, and a sheet it is not given is not loaded.
''' </summary>
Public Class fromEjALL

    ''' <summary>
    ''' When True, a header box ID that differs from cAdresse.Aktuell.BoxID still sets errID to 13,
    ''' but LadeDatei loads anyway.
    ''' </summary>
    Private Shared wrongBoxID_OK As Boolean = False
    Private Shared datei As String = ""

    Private Shared sheetE As SheetView = Nothing
    Private Shared sheetF As SheetView = Nothing
    ''' <summary>
    ''' 0 means no error; 1, 2 and 20–23 come from the constructor and 10–14 from testEjALL. Only 13
    ''' can be tolerated.
    ''' </summary>
    Private Shared errID As Integer = 0
    Private Shared errTxt As String = ""
    ''' <summary>
    ''' Mark which sheets were passed in; LadeDatei writes only to a flagged sheet and does nothing
    ''' if neither is set.
    ''' </summary>
    Private Shared bEinzel As Boolean = False
    Private Shared bFelder As Boolean = False
    ''' <summary>
    ''' Both start as unattached controls. The setters may replace them or set them to Nothing,
    ''' which LadeDatei checks before every use.
    ''' </summary>
    Private Shared progressB As New ToolStripProgressBar
    Private Shared mitLabel As New ToolStripLabel
    Public Shared Sub retFehler(ByRef err As Integer, ByRef eTxt As String)
        err = errID
        eTxt = errTxt
    End Sub


    ''' <summary>
    ''' The checks run in order and stop at the first failure, so errID holds the first problem
    ''' found. testEjALL runs only once a name, an existing file and at least one sheet are present,
    ''' and it writes directly into errID and errTxt.
    ''' </summary>
    Public Sub New(datei_ As String, wrongBoxID_ As Boolean, sheetEinzel_ As SheetView, sheetFelder_ As SheetView)
        wrongBoxID_OK = wrongBoxID_
        errID = 0
        errTxt = ""
        bEinzel = False
        bFelder = False
        Try
            datei = datei_
            If datei = "" Then
                errID = 1
                errTxt = "Kein Dateiname übergeben !"
                Exit Sub
            End If
            If Not File.Exists(datei) Then
                errID = 2
                errTxt = "EjALL-File nicht gefunden !" & vbCrLf & datei
                Exit Sub
            End If
        Catch ex As Exception
            errID = 20
            errTxt = "Interner Fehler"
            isError.internal(20, "dll.fromEjALL.New()", ex)
            Exit Sub
        End Try

        Try
            If Not IsNothing(sheetEinzel_) Then
                sheetE = sheetEinzel_
                bEinzel = True
            End If
        Catch ex As Exception
            errID = 21
            errTxt = "Interner Fehler"
            isError.internal(21, "dll.fromEjALL.New()", ex)
            Exit Sub
        End Try

        Try
            If Not IsNothing(sheetFelder_) Then
                sheetF = sheetFelder_
                bFelder = True
            End If
        Catch ex As Exception
            errID = 22
            errTxt = "Interner Fehler"
            isError.internal(22, "dll.fromEjALL.New()", ex)
            Exit Sub
        End Try

        If Not bEinzel And Not bFelder Then
            errID = 23
            errTxt = "Es wurden keine Spreads übergeben!"
            Exit Sub
        End If

        If Not testEjALL(errID, errTxt) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' err is a String, so the numeric code is returned as text. The result is True even for a
    ''' tolerated error 13.
    ''' </summary>
    Public Function retError(ByRef err As String, ByRef txt As String) As Boolean
        err = errID
        txt = errTxt
        Return (errID > 0)
    End Function

    Public Property mitProgressbar As ToolStripProgressBar
        Get
            Return progressB
        End Get
        Set(value As ToolStripProgressBar)
            progressB = value
        End Set
    End Property
    Public Property isLabel As ToolStripLabel
        Get
            Return mitLabel
        End Get
        Set(value As ToolStripLabel)
            mitLabel = value
        End Set
    End Property
    Public Sub LadeDatei()
        LadeDatei(False)
    End Sub
    ''' <summary>
    ''' With bImmer True the error code is ignored, so a file whose header failed is still parsed,
    ''' as long as a sheet was given.
    ''' </summary>
    Public Sub LadeDatei(bImmer As Boolean)

        Dim a(,) As Object
        Dim byte_() As Byte
        Dim anzFelder As Integer = 10
        Dim i As Integer = 0
        Dim tag As String
        Dim datei_ As String = datei
        Dim bErkennung As Boolean
        Dim r As String
        Dim zndg As String = ""
        Dim p1 As String
        Dim p2 As String
        Dim zk As Integer
        Dim sm As Integer
        Dim zaehler As Integer

        Dim p3 As Integer
        zaehler = 0
        sm = 0
        zk = 0

        If Not bEinzel And Not bFelder Then Exit Sub
        If Not bImmer Then
            ' The empty Then branch lets a tolerated box-ID mismatch (13) load; any other nonzero
            ' code stops here.
            If wrongBoxID_OK And errID = 13 Then
            Else
                If errID > 0 Then Exit Sub
            End If
        End If

        If bEinzel Then
            With (sheetE)
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                ' Starts at 5000 rows; the loop adds 1000 whenever zk comes within two rows of the
                ' end, and the rows are trimmed after the loop.
                .RowCount = 5000
            End With
        End If

        If bFelder Then
            With (sheetF)
                .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                .ColumnCount = anzFelder + 1

                .RowCount = 5000
            End With
        End If

        byte_ = System.IO.File.ReadAllBytes(datei_)
        p1 = ""
        p2 = ""
        r = ""
        p3 = 0
        ReDim a(0, 8)
        tag = "yymmdd"
        bErkennung = False
        ' Number of bytes per progress step. For example, a 10,001-byte file has upper bound
        ' 10000, so sm = 100 and PerformStep fires every 101 bytes.
        sm = byte_.GetUpperBound(0) / 100
        If Not IsNothing(progressB) Then
            progressB.Minimum = 0
            progressB.Maximum = byte_.GetUpperBound(0)
            progressB.Step = sm
        End If


        ' p3 is the parse position: 0 expects the first code byte, 1 the second, and 2 or more is
        ' the index of the current text field. For example, FF F1 'A' 09 'B' 00 gives codes FF/F1
        ' (as Konv.Int_HEX text), fields "A" and "B", and zndg " A | B <00>" with a leading space.
        For i = 0 To byte_.GetUpperBound(0)
            If p3 = 0 Then
                ReDim a(0, anzFelder)
                p2 = ""
                p1 = ""
                zndg = ""
            End If
            If Not IsNothing(mitLabel) Then
                mitLabel.Text = i
                mitLabel.Visible = True
            End If
            ' A zero byte always closes the record, even in a code position, so code bytes are
            ' never zero. Bytes after the last zero are never written to a sheet.
            If byte_(i) = 0 Then
                ' p2 holds the first code byte and p1 the second, so isDateRecord receives them in
                ' file order. A date record sets tag to its first text field; rows before any date
                ' record show "yymmdd".
                If isDateRecord(p2, p1) Then
                    tag = a(0, 2)
                    bErkennung = False
                End If

                If bFelder Then
                    With (sheetF)
                        If zk > (.RowCount - 2) Then
                            .RowCount += 1000
                        End If
                        ' zk is one row index for both sheets, so row n in each sheet is the same
                        ' record; empty records still take a row.
                        .SetValue(zk, 0, tag)
                        .SetArray(zk, 1, a)
                    End With
                End If
                If bEinzel Then
                    zndg = zndg & " <00>"
                    With (sheetE)
                        If zk > (.RowCount - 2) Then
                            .RowCount += 1000
                        End If
                        .SetValue(zk, 0, tag)
                        .SetText(zk, 1, p2)
                        .SetText(zk, 2, p1)
                        .SetText(zk, 3, zndg)
                    End With
                End If
                zk = zk + 1
                p3 = 0

            Else
                If p3 = 0 Then
                    a(0, 0) = Konv.Int_HEX(byte_(i))
                    p2 = Konv.Int_HEX(byte_(i))
                    p3 = 1
                Else
                    If p3 = 1 Then
                        a(0, 1) = Konv.Int_HEX(byte_(i))
                        p1 = Konv.Int_HEX(byte_(i))
                        p3 = 2
                    Else
                        ' Once p3 reaches anzFelder, further tabs are not separators and are
                        ' stored as characters in the last field.
                        If byte_(i) = 9 And p3 < anzFelder Then
                            zndg = zndg & " | "
                            p3 = p3 + 1
                        Else
                            a(0, p3) = a(0, p3) & Chr(byte_(i))
                            zndg = zndg & Chr(byte_(i))
                        End If
                    End If
                End If
            End If
            zaehler = zaehler + 1
            If zaehler > sm Then
                If Not IsNothing(progressB) Then
                    progressB.PerformStep()
                End If
                zaehler = 0
            End If
        Next

        Try
            If bFelder Then
                With (sheetF)
                    ' Trims to the written rows plus two; a failure here is discarded, and the
                    ' progress bar is still reset.
                    .RowCount = .NonEmptyRowCount + 2
                End With
            End If
            If bEinzel Then
                With (sheetE)
                    .RowCount = .NonEmptyRowCount + 2
                End With
            End If
        Catch ex As Exception
        End Try
        If Not IsNothing(progressB) Then
            progressB.Value = 0
        End If

    End Sub

    ''' <summary>
    ''' True for the code pairs FFF1, FF01 and FF02, and also whenever the second code is "FF". For
    ''' example, "01" and "FF" gives True, while "" and "" gives False.
    ''' </summary>
    Public Shared Function isDateRecord(p1 As String, p2 As String) As Boolean
        Dim dR As Boolean = False
        Dim h1 As String = ""
        h1 = p1 & p2
        Select Case h1
            Case "FFF1"
                dR = True
            Case "FF01"
                dR = True
            Case "FF02"
                dR = True
            Case Else
        End Select
        If p2 = "FF" Then
            dR = True
        End If
        Return dR
    End Function
    Private Function testEjALL(ByRef err As Integer, ByRef eTxt As String) As Boolean
        Dim bOK As Boolean = False
        Dim byte_() As Byte = Nothing
        Dim tmp As String
        Dim z As String = ""
        Dim fs1 As New System.IO.FileStream(datei, FileMode.Open, FileAccess.Read)
        Dim br1 As New System.IO.BinaryReader(fs1)
        err = 0
        eTxt = ""
        Dim file As New FileInfo(datei)
        ' Files shorter than 69 bytes fail with 14 and the function returns False. Otherwise only
        ' the first 60 bytes are read.
        If file.Length < 69 Then
            err = 14
            eTxt = "Die Länge der EjALL-Datei ist zu klein!"
            br1.Dispose()
            fs1.Dispose()
            Exit Function
        End If
        byte_ = br1.ReadBytes(60)
        br1.Dispose()
        fs1.Dispose()
        ' The first record must start with code bytes FF F1, which isDateRecord also treats as a
        ' date record.
        If byte_(0) <> &HFF Or byte_(1) <> &HF1 Then
            err = 10
            eTxt = "Der Inhalt des ersten Datensatzes ist falsch! (p1,p2)"
            Exit Function
        End If
        ' The header text runs from byte 2 to the first zero within those 60 bytes.
        For i = 2 To byte_.GetUpperBound(0)
            If byte_(i) = 0 Then Exit For
            z = z & Chr(byte_(i))
        Next
        If z.Length = 0 Then
            err = 11
            eTxt = "Der Inhalt des ersten Datensatzes ist kaputt!" & vbCrLf & "(" & Replace(z, vbTab, " | ") & ")"
            Exit Function
        End If
        Dim x() As String
        x = Split(z, vbTab)
        ' At least three tab-separated fields are needed, because the third (trimmed) is compared
        ' as the box ID.
        If x.GetUpperBound(0) < 2 Then
            err = 12
            eTxt = "Der Inhalt des ersten Datensatzes ist kaputt!" & vbCrLf & Replace(z, vbTab, " | ")
            Exit Function
        End If
        tmp = cAdresse.Aktuell.BoxID
        x(2) = Trim(x(2))
        If tmp <> x(2) Then
            err = 13
            eTxt = x(2)
            ' When tolerated, the function goes on to return True, but err keeps 13; LadeDatei's
            ' check depends on that code.
            If Not wrongBoxID_OK Then Exit Function
        End If
        bOK = True
        Return bOK

    End Function
    ''' <summary>
    ''' Shows the first two characters as hex in angle brackets and nulls as "&lt;00&gt;". Strings
    ''' shorter than two characters make Asc fail and come back unchanged.
    ''' </summary>
    Public Shared Function showData(ByVal data As String) As String
        Dim showD As String = ""
        Try
            showD = showD & "<" & Konv.Int_HEX(Asc(Mid(data, 1, 1))) & ">"
            showD = showD & "<" & Konv.Int_HEX(Asc(Mid(data, 2, 1))) & ">"
            data = Mid(data, 3)
            showD = showD & Replace(data, vbNullChar, "<00>")
        Catch ex As Exception
            showD = data

        End Try
        Return showD
    End Function

    ''' <summary>
    ''' Like showData but for bytes: tabs also become "&lt;tab&gt;". An array shorter than two bytes
    ''' shows a message box and returns "???".
    ''' </summary>
    Public Shared Function showDataByte(ByVal b As Byte()) As String
        Dim showD As String = ""
        Dim i As Integer = 0
        Try
            showD = showD & "<" & Konv.Int_HEX(b(0)) & ">"
            showD = showD & "<" & Konv.Int_HEX(b(1)) & ">"
            For i = 2 To (b.GetLength(0) - 1)
                If b(i) = &H0 Then
                    showD = showD & "<00>"
                Else
                    If b(i) = &H9 Then
                        showD = showD & "<tab>"
                    Else
                        showD = showD & Chr(b(i))
                    End If
                End If
            Next
        Catch ex As Exception
            showD = "???"
            MsgBox(ex.Message)
        End Try
        Return showD
    End Function

    ''' <summary>
    ''' Reads column 0 of the Felder sheet from row 0 (Oben) or the last non-empty row, and passes
    ''' it to Konv.unsortDatum with "??.??.??". IIf evaluates both branches, so sheetF must be set
    ''' even for Oben.
    ''' </summary>
    Public Function retDatum(ByVal x As wo) As String
        Dim datum As String = ""
        Dim ZeileNr As Integer = IIf(x = wo.Oben, 0, sheetF.NonEmptyRowCount - 1)
        datum = sheetF.GetValue(ZeileNr, 0)
        Return Konv.unsortDatum(datum, "??.??.??")
    End Function

    Public Enum wo
        Oben
        Unten
    End Enum
End Class
