' Loads a binary file of zero-terminated records into a spreadsheet sheet, one row per record, and
' reports the record count and the date text of the first or last row. The constructor checks the
' path and the first record and stores an error code and text, which callers read through
' retFehler or retError. LadeDatei must be called afterwards to fill the sheet. Each record's
' first two bytes become hex texts and the remaining bytes are split on tabs into fields. Column 0
' of each row carries the first field of the latest date record, and the shared helpers render raw
' records for display.
Imports PelneLin

Public Class fromEjALL__

    ''' <summary>
    ''' Each instance keeps its own file, sheet, error state, bar and label.
    ''' </summary>
    Private datei As String = ""
    Private sheetF As FarPoint.Win.Spread.SheetView = Nothing
    Private errID As Integer = 0
    Private errTxt As String = ""
    Private Shared bFelder As Boolean = False
    Private myAnzSatze As Long = 0
    Private progressB As New ToolStripProgressBar
    Private mitLabel As New ToolStripLabel

    ''' <summary>
    ''' Zero and an empty text mean the constructor found no problem.
    ''' </summary>
    Public Sub retFehler(ByRef err As Integer, ByRef eTxt As String)
        err = errID
        eTxt = errTxt
    End Sub

    ''' <summary>
    ''' Checks run in order: an empty name gives code 1, a missing file 2, and an exception in these
    ''' checks 20. sheetF is only stored once they pass, so LadeDatei needs the constructor to get
    ''' this far. testEjALL then may overwrite the code with 10 to 14.
    ''' </summary>
    Public Sub New(ByVal datei_ As String, ByVal sheetFelder_ As FarPoint.Win.Spread.SheetView)

        ' Klasse fromEjALL__
        errID = 0 : errTxt = ""
        Try
            datei = datei_
            If datei = "" Then
                errID = 1 : errTxt = "Kein Dateiname übergeben !"
                Exit Sub
            End If
            If Not IO.File.Exists(datei) Then
                errID = 2 : errTxt = "EjALL-File nicht gefunden !" & vbNewLine & datei
                Exit Sub
            End If

        Catch ex As Exception
            errID = 20 : errTxt = "Interner Fehler"
            isError.internal(20, "cLadeEJ.fromEjALL.New()", ex)
            Exit Sub
        End Try

        sheetF = sheetFelder_

        ' testEjALL writes its code and text straight into errID and errTxt through its ByRef
        ' arguments.
        If Not testEjALL(errID, errTxt) Then
            ' nicht alles korrekt !
        Else
        End If

    End Sub
    ''' <summary>
    ''' Same values as retFehler, plus True whenever an error code was set.
    ''' </summary>
    Public Function retError(ByRef err As String, ByRef txt As String) As Boolean
        err = errID
        txt = errTxt
        Return errID > 0
    End Function
    ''' <summary>
    ''' Setting Nothing turns off progress updates, because LadeDatei checks IsNothing before each
    ''' use.
    ''' </summary>
    Public Property mitProgressbar() As ToolStripProgressBar
        Get
            Return progressB
        End Get
        Set(value As ToolStripProgressBar)
            progressB = value
        End Set
    End Property
    Public Property isLabel() As ToolStripLabel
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
    ''' dsZeile drives a per-byte state machine: 0 expects the first byte, 1 the second, and 2 to 10
    ''' index the text field being filled. Example: bytes X, Y, "a", tab, "b", zero put hex(X) and
    ''' hex(Y) in daten slots 0 and 1, "a" in slot 2 and "b" in slot 3, then write the row.
    ''' </summary>
    Public Sub LadeDatei(ByVal bImmer As Boolean)

        Dim pos As Integer = 0
        Dim fiB() As Byte
        Dim anz As Integer
        Dim dat As String
        Dim dtms As String

        Dim daten(,) As Object
        Dim merkTxt As String, passTxt As String
        Dim bDatRec As Boolean
        Dim zeile As String
        Dim fbZaehl As Long
        Dim promille As Integer
        Dim zeilenNr As Integer = 0

        Dim dsZeile As Integer

        ' lade alle Daten
        dat = datei
        zeile = ""

        anz = 10
        fbZaehl = 0
        promille = 0

        ' lösche alles
        With sheetF
            ' The sheet starts at 10 columns and 5000 rows and grows by 1000 rows as needed.
            .ClearRange(0, 0, .RowCount, .ColumnCount, True)
            .ColumnCount = 10
            .RowCount = 5000
        End With

        fiB = IO.File.ReadAllBytes(dat)

        ' 2009-05-29
        dat = ""
        merkTxt = ""
        passTxt = ""
        dsZeile = 0
        ReDim daten(0, 8)
        ' Rows read before any date record get this text in column 0.
        dtms = "yymmdd"
        bDatRec = False

        ' For a 10001-byte file the upper bound is 10000, so promille is 100 and the bar steps
        ' once every 101 bytes.
        promille = fiB.GetUpperBound(0) / 100

        If Not IsNothing(progressB) Then
            progressB.Minimum = 0
            progressB.Maximum = fiB.GetUpperBound(0)
            progressB.Step = promille
        End If
        For pos = 0 To fiB.GetUpperBound(0)
            ' A new record gets fresh slots 0 to 10 (anz is 10), so no field text carries over.
            If dsZeile = 0 Then
                ReDim daten(0, anz)
                passTxt = ""
                merkTxt = ""
                zeile = ""
            End If

            If Not IsNothing(mitLabel) Then
                mitLabel.Text = pos
                mitLabel.Visible = True
            End If

            ' A zero byte ends the record. Consecutive zeros still write a row, with empty fields.
            ' Bytes after the last zero are never written.
            If fiB(pos) = 0 Then

                ' Ende ist sicher
                ' 2015-01-13
                If isDateRecord(passTxt, merkTxt) Then
                    dtms = daten(0, 2)
                    bDatRec = False
                End If

                With sheetF

                    ' Keeps at least one spare row beyond the row being written.
                    If zeilenNr > .RowCount - 2 Then .RowCount = .RowCount + 1000

                    .SetValue(zeilenNr, 0, dtms)
                    .SetArray(zeilenNr, 1, daten)

                    zeilenNr += 1
                    dsZeile = 0
                    If Not IsNothing(progressB) Then
                    End If
                End With


            Else
                If dsZeile = 0 Then
                    daten(0, 0) = Konv.Int_HEX(fiB(pos))
                    passTxt = Konv.Int_HEX(fiB(pos))
                    dsZeile = 1
                ElseIf dsZeile = 1 Then
                    daten(0, 1) = Konv.Int_HEX(fiB(pos))
                    ' neu 
                    merkTxt = Konv.Int_HEX(fiB(pos))
                    dsZeile = 2
                Else
                    ' Byte 9 is the field separator and moves writing on to the next daten slot.
                    If fiB(pos) = 9 And dsZeile < anz Then
                        'Neuer Daten-Abschnitt
                        zeile &= " | "
                        dsZeile += 1
                    Else
                        ' A record holds at most nine fields (daten indexes 2 to 10); tabs after
                        ' the ninth field stay in its text.
                        daten(0, dsZeile) = daten(0, dsZeile) & Chr(fiB(pos))
                        zeile &= Chr(fiB(pos))
                    End If
                End If
            End If

            ' Promille

            fbZaehl += 1
            ' fbZaehl counts bytes since the last step.
            If fbZaehl > promille Then
                If Not IsNothing(progressB) Then
                    progressB.PerformStep()
                End If
                fbZaehl = 0
            End If


        Next

        Try
            ' Trims the sheet to the filled rows plus two. A failure here is ignored.
            sheetF.RowCount = sheetF.NonEmptyRowCount + 2
        Catch ex As Exception
        End Try

        ' Resets the bar once loading ends.
        If Not IsNothing(progressB) Then
            progressB.Value = 0
        End If

        ' 2015-01-13
        myAnzSatze = zeilenNr

    End Sub
    ''' <summary>
    ''' Returns True when the two hex texts joined equal FFF1, FF01 or FF02, or when p2 alone is
    ''' "FF". Example: p1 "00" with p2 "FF" gives True, and p1 "FF" with p2 "03" gives False.
    ''' </summary>
    Public Shared Function isDateRecord(ByVal p1 As String, ByVal p2 As String) As Boolean
        Dim b As Boolean = False
        ' 2015-01-13
        Select Case p1 & p2
            Case "FFF1"
                b = True
            Case "FF01"
                b = True
            Case "FF02"
                b = True
            Case Else
        End Select
        If p2 = "FF" Then
            b = True
        End If
        Return b
    End Function
    ''' <summary>
    ''' Runs the checks in order: at least 69 bytes (14), first bytes 255 and 241 (10), non-empty
    ''' text from byte 2 up to the first zero (11), and at least three tab-separated parts (12).
    ''' Only the first 60 bytes are read, so without a zero the text is bytes 2 to 59.
    ''' </summary>
    Private Function testEjALL(ByRef err As Integer, ByRef eTxt As String) As Boolean
        ' EjALL-Datei ist erst dann in Ordnung,
        ' wenn die Adresse stimmt und ein Servicedatum enhalten ist!
        ' Fehler:
        ' Err 10 = 1. Datensatz, Start falsch
        ' Err 11 = 1. Datensatz, Inhalt kaputt (length=0)
        ' Err 12 = 1. Datensatz, Service-Datum fehlt

        ' 2014-06-29
        ' f1 ff 00
        ' ff f1 ..

        Dim stream As New IO.FileStream(datei, IO.FileMode.Open, IO.FileAccess.Read)
        Dim reader As New IO.BinaryReader(stream)
        Dim retB As Boolean = False
        Dim data() As Byte
        data = Nothing
        Dim boxID As String
        Dim txto As String = ""

        Dim fInfo As System.IO.FileInfo

        err = 0 : eTxt = ""

        fInfo = New IO.FileInfo(datei)
        If fInfo.Length < 69 Then
            err = 14 : eTxt = "Die Länge der EjALL-Datei ist zu klein!"
            reader.Dispose()
            stream.Dispose()
            Exit Function
        End If

        ' The reader and stream are disposed before any check can exit.
        data = reader.ReadBytes(60)
        reader.Dispose()
        stream.Dispose()

        ' Test: FF F1
        If Not (data(0) = 255) Or Not (data(1) = 241) Then
            err = 10 : eTxt = "Der Inhalt des ersten Datensatzes ist falsch! (p1,p2)"
            Exit Function
        End If

        For i As Integer = 2 To data.GetUpperBound(0)
            If data(i) = 0 Then
                Exit For
            End If
            txto &= Chr(data(i))
        Next

        If txto.Length = 0 Then
            err = 11 : eTxt = "Der Inhalt des ersten Datensatzes ist kaputt!" & vbNewLine & "(" & Replace(txto, vbTab, " | ") & ")"
            Exit Function
        End If

        Dim stxt() As String = Split(txto, vbTab)
        ' Upper bound 2 means three parts. "A<tab>B<tab>C" passes, but "A<tab>B" fails.
        If stxt.GetUpperBound(0) < 2 Then
            err = 12 : eTxt = "Der Inhalt des ersten Datensatzes ist kaputt!" & vbNewLine & Replace(txto, vbTab, " | ")
            Exit Function
        End If

        ' schön gemacht:
        boxID = cAdresse.Aktuell.BoxID
        stxt(2) = Trim(stxt(2))
        ' True only when every earlier check has passed.
        retB = True


        Return retB

    End Function
    ''' <summary>
    ''' Shows the first two characters as hex in angle brackets and each Chr(0) in the rest as
    ''' "&lt;00&gt;". Input shorter than two characters makes Asc throw, and the input comes back
    ''' unchanged.
    ''' </summary>
    Public Shared Function showData(data As String) As String

        Dim ausgabe As String = ""
        Try
            ausgabe &= "<" & Konv.Int_HEX(Asc(Mid(data, 1, 1))) & ">"
            ausgabe &= "<" & Konv.Int_HEX(Asc(Mid(data, 2, 1))) & ">"
            data = Mid(data, 3)
            ausgabe &= Replace(data, Chr(0), "<00>")
        Catch ex As Exception
            ausgabe = data
        End Try

        Return ausgabe
    End Function
    ''' <summary>
    ''' Like showData, but also shows tabs as "&lt;tab&gt;". An array under two bytes throws, which
    ''' returns "???" after a message box.
    ''' </summary>
    Public Shared Function showDataByte(ByVal b() As Byte) As String

        Dim ausgabe As String = ""
        Dim i As Integer = 0

        Try
            ausgabe &= "<" & Konv.Int_HEX(b(0)) & ">"
            ausgabe &= "<" & Konv.Int_HEX(b(1)) & ">"
            For i = 2 To b.GetLength(0) - 1
                If b(i) = 0 Then
                    ausgabe &= "<00>"
                ElseIf b(i) = 9 Then
                    ausgabe &= "<tab>"
                Else
                    ausgabe &= Chr(b(i))
                End If
            Next
        Catch ex As Exception
            ausgabe = "???"
            MsgBox(ex.Message)
        End Try

        Return ausgabe
    End Function
    ' 2017-07-17
    Public Function retDatum(x As wo) As String
        Dim ds As String = ""
        Dim d1 As Integer
        d1 = IIf(x = wo.Oben, 0, sheetF.NonEmptyRowCount - 1)
        ds = sheetF.GetValue(d1, 0)
        Return Konv.unsortDatum(ds, "??.??.??")
    End Function
    ' 2015-01-13
    Public ReadOnly Property retAnzSaetze As Long
        Get
            Return myAnzSatze
        End Get
    End Property
    ''' <summary>
    ''' Selects the first (Oben) or last (Unten) row for retDatum.
    ''' </summary>
    Public Enum wo
        Oben = 0
        Unten = 1
    End Enum

End Class
