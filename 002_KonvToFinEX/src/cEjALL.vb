' Reads the binary EjALL file in two stages. StartSatz checks the file and its first header bytes
' against a model taken from the list built by setModellWahl. readToSheet then walks every byte of
' the file and writes one sheet row per zero-terminated record. setSheetStructure lays out the
' grid so that column 0 holds a carried date, columns 1 and 2 hold the two marker bytes as hex,
' and the later columns hold the tab-separated text fields. Each worker class is configured
' through write-only properties, run by one method that returns False on failure, and then queried
' through retErrID and retErrText, while readToSheet also fills a SheetInfo_Struc that
' ShowSheetInfo can display.
Option Explicit On


Public Class cEjALL



    ' Die Struktur beinhaltet u.a. auch die erste von zwei
    ' Informationen, ob im Signal-File Daten einer EasyCash-Box vorhanden sind.
    Public Class ModellStruktur
        Property Name As String
        Property isBox As BoxTyp
        Property Id As String

    End Class

    ''' <summary>
    ''' Numbering starts at 1, so the default value 0 of an unset BoxTyp field matches neither
    ''' member.
    ''' </summary>
    Enum BoxTyp
        ohneBox = 1
        mitBox = 2
    End Enum

    ' Liste anzeigen ..
    Public Shared Function setModellWahl() As List(Of ModellStruktur)

        ' Builds a fresh list in fixed order on each call. Each Id is the two-character code that
        ' Auslesen compares with the start of the EcrID it reads. Two entries share Id "08" and
        ' differ only in BoxTyp, so the chosen entry, not its Id, decides which header offsets are
        ' read.
        Dim l As New List(Of ModellStruktur)

        l.Add(setSatz("ER-230", BoxTyp.mitBox, "01"))
        l.Add(setSatz("ER-420M", BoxTyp.mitBox, "04"))
        l.Add(setSatz("ER-430M", BoxTyp.mitBox, "05"))
        l.Add(setSatz("ER-380M", BoxTyp.mitBox, "06"))
        l.Add(setSatz("ER-390M", BoxTyp.mitBox, "07"))
        l.Add(setSatz("ER-280M", BoxTyp.mitBox, "08"))
        l.Add(setSatz("ER-280M-SD", BoxTyp.ohneBox, "08"))
        l.Add(setSatz("ER-5215M", BoxTyp.mitBox, "10"))
        l.Add(setSatz("ER-5240M", BoxTyp.mitBox, "11"))
        l.Add(setSatz("ER-5200M", BoxTyp.mitBox, "12"))
        l.Add(setSatz("ER-9xx", BoxTyp.ohneBox, "13"))

        Return l

    End Function

    ''' <summary>
    ''' Packs the three values into a new ModellStruktur so that the list above needs one line per
    ''' model.
    ''' </summary>
    Private Shared Function setSatz(Name As String, isBox As BoxTyp, ID As String) As ModellStruktur

        Dim aktSatz As New ModellStruktur

        aktSatz.Name = Name
        aktSatz.isBox = isBox
        aktSatz.Id = ID

        Return aktSatz

    End Function

    ''' <summary>
    ''' Validates an EjALL file and reads its first record header. Set EjALLDatei, BoxTyp and
    ''' Modell_ID, then call Auslesen. On success read BoxID, EcrID, Datum and Zeit; on failure read
    ''' retErrID and retErrText. Codes 1 to 7 come from checks, and codes 20 and 21 come from
    ''' exceptions.
    ''' </summary>
    Class StartSatz


        Private myFileName As String = Nothing
        Private myBoxTyp As BoxTyp
        ''' <summary>
        ''' Compared with the first two characters of the EcrID read from the header.
        ''' </summary>
        Private myModellID As String = "??"

        Private myBoxID As String = ""
        Private myEcrID As String = ""
        Private myDatum As String = ""
        Private myTime As String = ""

        Private myErrID As Int32 = 0
        Private myErrTxt As String = ""

        ''' <summary>
        ''' Expected hex text of the first two file bytes. myBytesMax sets the header size: the file
        ''' must hold at least myBytesMax + 10 = 110 bytes, and Auslesen reads exactly that many.
        ''' </summary>
        Private myP1Soll As String = "FF"
        Private myP2Soll As String = "F1"
        Private myBytesMax As Int32 = 100

        Private myP1 As String = ""
        Private myP2 As String = ""


        Public WriteOnly Property EjALLDatei() As String
            Set(ByVal value As String)

                myFileName = value

            End Set
        End Property

        ''' <summary>
        ''' Must be one of the two enum members; otherwise Auslesen reads neither ID and the model
        ''' check compares an empty prefix.
        ''' </summary>
        Public WriteOnly Property BoxTyp() As BoxTyp
            Set(ByVal value As BoxTyp)

                myBoxTyp = value

            End Set
        End Property

        Public WriteOnly Property Modell_ID() As String
            Set(ByVal value As String)

                myModellID = value

            End Set
        End Property

        ''' <summary>
        ''' Filled only when BoxTyp is mitBox.
        ''' </summary>
        Public ReadOnly Property BoxID() As String
            Get
                Return myBoxID
            End Get

        End Property

        Public ReadOnly Property EcrID() As String
            Get
                Return myEcrID
            End Get

        End Property

        Public ReadOnly Property Datum() As String
            Get
                Return myDatum
            End Get

        End Property

        Public ReadOnly Property Zeit() As String
            Get
                Return myTime
            End Get

        End Property

        Public ReadOnly Property retErrID() As Int32
            Get
                Return myErrID
            End Get

        End Property

        Public ReadOnly Property retErrText() As String
            Get
                Return myErrTxt
            End Get

        End Property

        ''' <summary>
        ''' Runs the pre-checks in order: a name is given (1), the file exists (2), and the file
        ''' holds at least 110 bytes (3). It only sets myErrID and myErrTxt; Auslesen tests myErrID
        ''' afterwards to decide whether to go on.
        ''' </summary>
        Private Sub testIt()


            Try

                ' ist ein Filename übergeben ??
                If String.IsNullOrEmpty(myFileName) Then
                    myErrID = 1
                    myErrTxt = "Kein Dateiname übergeben !"
                    Exit Sub
                End If

                ' existiert die Datei ?
                If Not System.IO.File.Exists(myFileName) Then
                    myErrID = 2
                    myErrTxt = "EjALL-File nicht gefunden !" & vbTab & myFileName
                    Exit Sub
                End If

                Dim fiA As New IO.FileInfo(myFileName)
                Dim myLen As Int64 = fiA.Length

                ' ist die Datei lang genug ??
                If myLen < (myBytesMax + 10) Then
                    myErrID = 3
                    myErrTxt = "EjALL-File ist zu kurz !" & vbCrLf & "( Anzahl Bytes : " & myLen.ToString & " )"
                    Exit Sub
                End If


            Catch ex As Exception

                myErrID = 20
                myErrTxt = "Interner Fehler"

                ' Exception details go to the shared error reporter with a context string, and
                ' code 20 makes Auslesen stop before reading.
                cMBox.intErr(1, "CLASS: cEjALL.StartSatz.testIt()", ex)

            End Try


        End Sub


        ''' <summary>
        ''' Returns True only when all of these hold: the file passes testIt, its first two bytes
        ''' render as "FF" and "F1", a zero byte appears from offset 2 on within the 110 bytes read,
        ''' and the EcrID starts with Modell_ID. Output properties are filled as reading proceeds,
        ''' so after a failure some may already hold values.
        ''' </summary>
        Public Function Auslesen() As Boolean


            testIt()

            ' Abbruch, wenn Fehler..
            If myErrID > 0 Then Return False


            Try

                Dim data() As Byte

                ' Only the header part is read here, not the whole file.
                data = binFile.readBytes(myFileName, myBytesMax + 10)

                ' Abbruch, wenn kein Inhalt geliefert ??
                If data.Length = 0 Or IsNothing(data) Then
                    myErrID = 4
                    myErrTxt = "Fehler beim Auslesen der Ejall-Datei"
                    Return False
                End If

                ' diese Werte zurück geben
                myP1 = cKonv.Byte_HEX(data(0))
                myP2 = cKonv.Byte_HEX(data(1))

                ' Startwerte geprüft..
                If myP1 <> myP1Soll Or myP2 <> myP2Soll Then
                    myErrID = 5
                    myErrTxt = "Die Werte für P1 bzw. P2 des EjALL-Files ist falsch!" & vbCrLf & "( P1,P2 : " & myP1 & "," & myP2 & " )"
                    Return False
                End If

                ' im Startsatz die erste 00 finden
                Dim nullFound As Integer = 0
                Dim suchPos As Integer = 0

                ' The scan starts after the two marker bytes, so nullFound = 0 can only mean no
                ' zero was found. A zero anywhere up to offset 109 passes, so only its presence is
                ' tested, not an exact record length.
                For suchPos = 2 To data.Count - 1
                    If cKonv.Byte_HEX(data(suchPos)) = "00" Then
                        nullFound = suchPos
                        Exit For
                    End If
                Next

                ' keine 00 gefunden => Fehler
                If nullFound = 0 Then
                    myErrID = 6
                    myErrTxt = "Der erste Datensatz im EjALL-File hat die falsche Länge !"
                    Return False
                End If

                ' Date and time come from the fixed (offset, length) pairs 2/8 and 11/4,
                ' regardless of where the zero byte was found.
                myDatum = cKonv.Bytes_Str(data, 2, 8)
                myTime = cKonv.Bytes_Str(data, 11, 4)

                ' BoxTyp= "Kassendaten" vorhanden ?
                If myBoxTyp = cEjALL.BoxTyp.mitBox Then

                    ' Ejall-Datei mit EasyCash-Box Daten
                    myBoxID = cKonv.Bytes_Str(data, 16, 15)
                    myEcrID = cKonv.Bytes_Str(data, 33, 16)

                End If

                ' BoxTyp= keine "Kassendaten" vorhanden ?
                If myBoxTyp = cEjALL.BoxTyp.ohneBox Then

                    ' Without the box data the ID starts at offset 16, the position the box layout
                    ' uses for BoxID, and it is read 16 long.
                    myEcrID = cKonv.Bytes_Str(data, 16, 16)

                End If

                ' Tab and zero characters become "T" and "?" so the ID can be shown and compared
                ' as plain text.
                myEcrID = Replace(myEcrID, vbTab, "T")
                myEcrID = Replace(myEcrID, vbNullChar, "?")

                ' Example: with Modell_ID "05", an EcrID beginning "04" gives error 7 with the
                ' text "'04' statt '05'", while one beginning "05" passes.
                Dim myID As String = Mid(myEcrID, 1, 2)
                If myModellID <> myID Then
                    myErrID = 7
                    ' The placeholders {1} and {2} are filled by Replace below, not by
                    ' String.Format.
                    myErrTxt = "Die Modell-ID ist falsch ( '{2}' statt '{1}' )"
                    myErrTxt = Replace(myErrTxt, "{1}", myModellID)
                    myErrTxt = Replace(myErrTxt, "{2}", myID)
                    Return False
                End If


            Catch ex As Exception

                myErrID = 21
                myErrTxt = "Interner Fehler"
                cMBox.intErr(1, "CLASS: cEjALL.StartSatz.Auslesen()", ex)
                Return False

            End Try

            Return True

        End Function


    End Class

    ''' <summary>
    ''' Holds the header values and file facts of one EjALL file as plain properties, with no logic
    ''' attached.
    ''' </summary>
    Class InhaltSatz1
        Public Property Datum As String
        Public Property Zeit As String
        Public Property BoxID As String
        Public Property EcrID As String
        Public Property DateTime As String

        Public Property FullDateiName As String
        Public Property FileSize As Int64

    End Class

    ''' <summary>
    ''' Lays out a sheet for the rows readToSheet writes. Spread and Sheet must both be set before
    ''' exec. A missing Spread fails in the first block with error 99, and the columns are then left
    ''' untouched.
    ''' </summary>
    Class setSheetStructure

        Private mySpread As FarPoint.Win.Spread.FpSpread = Nothing
        Private mySheet As FarPoint.Win.Spread.SheetView = Nothing

        ''' <summary>
        ''' Initial row count of the laid-out sheet; readToSheet resizes the sheet itself once it
        ''' reads data.
        ''' </summary>
        Private myRowCount As Int32 = 10000

        Private myErrID As Int32 = 0
        Private myErrTxt As String = ""

        Public WriteOnly Property Spread() As FarPoint.Win.Spread.FpSpread
            Set(ByVal value As FarPoint.Win.Spread.FpSpread)

                mySpread = value

            End Set
        End Property

        Public WriteOnly Property Sheet() As FarPoint.Win.Spread.SheetView
            Set(ByVal value As FarPoint.Win.Spread.SheetView)

                mySheet = value

            End Set
        End Property

        Public WriteOnly Property RowCounts() As Int32
            Set(ByVal value As Int32)

                myRowCount = value

            End Set
        End Property

        Public ReadOnly Property retErrID() As Int32
            Get
                Return myErrID
            End Get

        End Property

        Public ReadOnly Property retErrText() As String
            Get
                Return myErrTxt
            End Get

        End Property

        Public Function exec() As Boolean


            Try


                ' The flag value is assigned unchanged as the button set of the vertical scroll
                ' bar.
                Dim vScrollBarButton As FarPoint.Win.Spread.ScrollBarButtons = &HF


                With mySpread

                    CType(.VerticalScrollBar, FarPoint.Win.Spread.FpScrollBar).Buttons = vScrollBarButton

                End With


            Catch ex As Exception

                myErrID = 99
                myErrTxt = "Interner Fehler"

                cMBox.intErr(2, "CLASS: cEjALL.setSheetStructure.Exec(), Spread..", ex)
                Return False

            End Try


            Try
                Dim sc As Integer = 0
                Dim aktCol As FarPoint.Win.Spread.Column


                ' One cell type object and one font object are shared by all ten columns.
                Dim tc As New FarPoint.Win.Spread.CellType.TextCellType
                Dim aktFont As New Drawing.Font("Courier New", 8)


                With mySheet

                    .RowCount = myRowCount

                    .RowHeader.Visible = False

                    ' Ten columns: 0 for the date, 1 and 2 for P1 and P2, 3 to 8 for Feld1 to
                    ' Feld6, and 9 for Z1.
                    .ColumnCount = 10
                    .ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Numbers

                    '
                    ' Spalte mit Datum + Uhrzeit ..
                    '
                    With .Columns(0)


                        .Width = 65
                        .Label = "date"
                        .CellType = tc
                        .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                        .Font = aktFont

                    End With

                    '
                    ' Spalte mit P1 P2 ..
                    '
                    sc = 1
                    ' Runs for sc = 1 and sc = 2, matching the two hex marker bytes that
                    ' readToSheet writes into these columns.
                    Do

                        aktCol = .Columns(sc)

                        With aktCol

                            .Width = 40
                            .Label = "P" & sc.ToString
                            .CellType = tc
                            .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                            .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                            .Font = aktFont

                        End With

                        sc += 1

                    Loop Until sc > 2


                    '
                    ' Feld1 bis Feld6
                    '
                    For sc = 3 To 8

                        aktCol = .Columns(sc)

                        With aktCol

                            ' Example: sc = 4 gives width 90 and label Feld2, and sc = 7 gives
                            ' width 60 and label Feld5.
                            .Width = IIf(sc > 5, 60, 90)
                            .Label = "Feld" & (sc - 2).ToString
                            .CellType = tc
                            .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                            .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                            .Font = aktFont

                        End With

                    Next

                    '
                    ' Spalte Z1 ..
                    '
                    aktCol = .Columns(9)

                    With aktCol

                        .Width = 50
                        .Label = "Z1"
                        .CellType = tc
                        .HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                        .VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                        .Font = aktFont

                    End With

                End With


            Catch ex As Exception

                myErrID = 99
                myErrTxt = "Interner Fehler"
                cMBox.intErr(1, "CLASS: cEjALL.setSheetStructure.Exec()", ex)
                Return False

            End Try


            Return True

        End Function


    End Class

    ''' <summary>
    ''' Parses the whole EjALL file into sheet rows. Set EjALLDatei and Sheet, optionally also
    ''' DatenAppend, SheetInfo and mitProgressbar, and call Exec. On success read retDatensatze,
    ''' retTimeSpan and SheetInfo.
    ''' </summary>
    Class readToSheet

        Private myFileName As String = Nothing
        ''' <summary>
        ''' True keeps existing rows and writes after them; False clears the sheet first.
        ''' </summary>
        Private myAppend As Boolean = True
        Private mySheet As FarPoint.Win.Spread.SheetView = Nothing

        Private myErrID As Int32 = 0
        Private myErrTxt As String = ""
        Private myAnzSatze As Int64 = 0
        ''' <summary>
        ''' Filled during Exec. Datum1 and Bon1 are set only while empty, so passing the same
        ''' SheetInfo to a second appending run keeps the first file's start values and moves only
        ''' the end values.
        ''' </summary>
        Private mySheetInfo As New SheetInfo_Struc

        ''' <summary>
        ''' Duration of the last successful Exec in milliseconds.
        ''' </summary>
        Private isTimeSpan As Int32 = 0
        ''' <summary>
        ''' Shared, so a progress bar set through mitProgressbar on one instance is used by every
        ''' instance.
        ''' </summary>
        Private Shared progressB As New System.Windows.Forms.ToolStripProgressBar
        Private Shared mitLabel As New System.Windows.Forms.ToolStripLabel

        Public Property SheetInfo() As SheetInfo_Struc
            Get
                Return mySheetInfo
            End Get
            Set(ByVal value As SheetInfo_Struc)
                mySheetInfo = value
            End Set
        End Property

        Public WriteOnly Property EjALLDatei() As String
            Set(ByVal value As String)

                myFileName = value

            End Set
        End Property

        Public WriteOnly Property DatenAppend() As Boolean
            Set(ByVal value As Boolean)

                myAppend = value

            End Set
        End Property

        Public WriteOnly Property Sheet() As FarPoint.Win.Spread.SheetView
            Set(ByVal value As FarPoint.Win.Spread.SheetView)

                mySheet = value

            End Set
        End Property

        Public Property mitProgressbar() As System.Windows.Forms.ToolStripProgressBar

            Get
                Return progressB

            End Get

            Set(ByVal value As System.Windows.Forms.ToolStripProgressBar)

                progressB = value

            End Set

        End Property

        Public ReadOnly Property retDatensatze() As Int64
            Get
                Return myAnzSatze
            End Get
        End Property

        Public ReadOnly Property retErrID() As Int32

            Get
                Return myErrID
            End Get

        End Property

        Public ReadOnly Property retErrText() As String
            Get
                Return myErrTxt
            End Get
        End Property

        Enum wo
            Oben
            Unten
        End Enum

        Public ReadOnly Property retTimeSpan() As Int32
            Get
                Return isTimeSpan
            End Get
        End Property

        Public ReadOnly Property showTimeSpan1() As Object
            Get
                Return isTimeSpan
            End Get
        End Property

        Public Sub showTimeSpan(lb As Label)

            ' Example: 2350 ms shows as "2.35 sec", with the decimal separator of the current
            ' culture.
            lb.Text = (isTimeSpan / 1000).ToString & " sec"

        End Sub

        Public Sub showTimeSpan(lb As System.Windows.Forms.ToolStripStatusLabel)

            lb.Text = (isTimeSpan / 1000).ToString & " sec"

        End Sub

        ''' <summary>
        ''' Runs the same checks as StartSatz.testIt, but with a 100-byte minimum and code 99 for
        ''' exceptions.
        ''' </summary>
        Private Sub testIt()

            Try


                ' ist ein Filename übergeben ??
                If String.IsNullOrEmpty(myFileName) Then
                    myErrID = 1
                    myErrTxt = "Kein Dateiname übergeben !"
                    Exit Sub
                End If

                ' existiert die Datei ?
                If Not System.IO.File.Exists(myFileName) Then
                    myErrID = 2
                    myErrTxt = "EjALL-File nicht gefunden !  (" & myFileName & ")"
                    Exit Sub
                End If

                Dim fiA As New IO.FileInfo(myFileName)
                Dim myLen As Int64 = fiA.Length

                ' ist die Datei lang genug ??
                If myLen < (100) Then
                    myErrID = 3
                    myErrTxt = "EjALL-File ist zu kurz !" & vbCrLf & "( Anzahl Bytes : " & myLen.ToString & " )"
                    Exit Sub
                End If

            Catch ex As Exception

                myErrID = 99
                myErrTxt = "Interner Fehler"
                cMBox.intErr(1, "CLASS: cEjALL.readToSheet.testIt()", ex)

            End Try

        End Sub

        Public Function Exec() As Boolean


            testIt()

            '
            ' Abbruch, wenn Fehler
            '
            If myErrID > 0 Then Return False


            Dim myData() As Byte

            Dim sc As Integer = 0


            ' The record buffer spans indices 0 to 10: P1, P2 and up to nine text fields.
            Dim anzDaten As Int32 = 10    ' Anz. Spalten in einem Datensatz

            ' Next sheet row to write; its start value is also the base for RowMax.
            Dim lastRow As Int32 = 0        ' letzter Datensatz im Sheet

            ' Sheet vorbereiten ..
            Try

                With mySheet

                    ' Clearing resets the sheet to 5000 rows. Appending starts after the last
                    ' non-empty row and adds 5000 rows of room.
                    If myAppend = False Then

                        .ClearRange(0, 0, .RowCount, .ColumnCount, True)
                        .RowCount = 5000

                    Else

                        lastRow = .NonEmptyRowCount

                        .RowCount = .RowCount + 5000

                    End If

                    ' Holds the starting row for now; after the loop it becomes the number of rows
                    ' added.
                    mySheetInfo.RowMax = lastRow

                End With

            Catch ex As Exception

                myErrID = 99
                myErrTxt = "Interner Fehler"
                cMBox.intErr(1, "CLASS: cEjALL.readToSheet.Exec()", ex)
                Return False

            End Try


            ' ALLE Bytes einlesen..
            myData = IO.File.ReadAllBytes(myFileName)

            ' innerhalb des Datensatzes
            Dim aktRowPos As Int32 = 0
            Dim hauptText As String = ""
            Dim SubText As String = ""

            Dim dataInsert As Object(,)

            ' Matrix für das Sheet.SetArray einer Spalte anlegen ..
            ReDim dataInsert(0, 8)

            ' Shown in column 0 of every row until the first date record replaces it. Each date
            ' record's value is then carried forward to all following rows.
            Dim aktDatum As String = "yymmdd"

            ' Statusanzeige
            Dim showState As New Tools.AnzeigeBalken
            ' The bar counts bytes, not records, because setSatz is called once per byte.
            showState.setMaxWert = myData.GetUpperBound(0)
            showState.ProgressBarTS = progressB
            showState.Start()

            Dim aktZ As New Tools.ZeitMessung(True)


            ' Byte-wise state machine over aktRowPos. At 0 the byte becomes P1 and at 1 it becomes
            ' P2, both as hex text. From 2 on, each byte is appended as a character to field
            ' aktRowPos, a tab (9) moves to the next field, and a zero byte ends and writes the
            ' record. Example: FF F1 '2' '4' 09 '1' '2' 00 gives P1 "FF", P2 "F1", field 2 "24"
            ' and field 3 "12".
            Try

                Dim son As New cKonv.Sonderzeichen

                '
                ' ALLE Byte's durchlaufen
                '
                For sc = 0 To myData.GetUpperBound(0)

                    ' erste Zeile, es gibt ja ZWEI
                    If aktRowPos = 0 Then

                        ' A new buffer per record keeps fields of the previous record out of this
                        ' one. Index 10 is the last slot, so more than nine text fields raise an
                        ' exception, and Exec then returns False with code 99.
                        ReDim dataInsert(0, anzDaten)

                        hauptText = ""
                        SubText = ""

                    End If

                    ' Schreiben eines Datensatzes ..
                    If myData(sc) = 0 Then

                        Dim isBon As Boolean = False


                        ' Date records update the first and last date and time. Receipt records,
                        ' marked by P2 "FF", also update the first and last receipt number from
                        ' field 4.
                        If isDateRecord(hauptText, SubText, isBon) Then

                            ' ist ein Datum gültig ?
                            aktDatum = dataInsert(0, 2)

                            If mySheetInfo.Datum1 = "" Then
                                mySheetInfo.Datum1 = dataInsert(0, 2)
                                mySheetInfo.Zeit1 = dataInsert(0, 3)
                            End If

                            mySheetInfo.DatumN = dataInsert(0, 2)
                            mySheetInfo.ZeitN = dataInsert(0, 3)

                            If isBon Then

                                If mySheetInfo.Bon1 = "" Then
                                    mySheetInfo.Bon1 = dataInsert(0, 4)
                                End If
                                mySheetInfo.BonN = dataInsert(0, 4)

                            End If

                        End If

                        ' Runs for every record that is not a receipt record. For date records it
                        ' runs after SheetInfo and aktDatum took the raw text, so only the grid
                        ' cells get the converted values.
                        If isBon = False Then
                            ' locale Zahlen in US umwandeln
                            dataInsert(0, 2) = son.ECR_PC_Str(dataInsert(0, 2))
                            dataInsert(0, 3) = son.ECR_PC_Str(dataInsert(0, 3))
                        End If

                        ' schreibe Datensatz ins Grid

                        With mySheet

                            'dem letzten Sheetdatensatz den aktuellen Datensatz übergeben ..

                            If lastRow > (.RowCount - 2) Then .RowCount = .RowCount + 1000
                            ' Column 0 gets the carried date, and SetArray writes the buffer from
                            ' column 1 on. The row count grows by 1000 whenever the write position
                            ' reaches the last two rows.
                            .SetValue(lastRow, 0, aktDatum)
                            .SetArray(lastRow, 1, dataInsert)

                        End With

                        lastRow += 1

                        ' Resetting to 0 makes the next iteration start a fresh buffer and clear
                        ' the marker texts.
                        aktRowPos = 0
                        myAnzSatze += 1

                    Else

                        '
                        ' Versuch einen Datensatz aus dem EjALL-File durch die Sheet-Row's zu ziehen
                        '
                        '
                        If aktRowPos = 0 Then

                            '2 Zeilen pro Datensatz ..

                            dataInsert(0, 0) = cKonv.Byte_HEX(myData(sc))
                            hauptText = cKonv.Byte_HEX(myData(sc))
                            aktRowPos = 1

                        ElseIf aktRowPos = 1 Then

                            '2 Zeilen pro Datensatz ..

                            dataInsert(0, 1) = cKonv.Byte_HEX(myData(sc))
                            SubText = cKonv.Byte_HEX(myData(sc))
                            aktRowPos = 2

                        ElseIf myData(sc) <> 9 Then

                            ' bei Erfolg ARRAY Inhalt aktualisieren ..

                            dataInsert(0, aktRowPos) = dataInsert(0, aktRowPos) & Chr(myData(sc))

                        Else

                            ' A tab only advances to the next field; it is never stored in a cell.
                            aktRowPos += 1

                        End If

                    End If

                    ' 25.09.2017, ProgressBar update ..
                    showState.setSatz()

                Next


                Try

                    With mySheet

                        ' Trims the sheet to the filled rows plus two and locks the columns after
                        ' reading.
                        .RowCount = .NonEmptyRowCount + 2
                        .Columns(-1).Locked = True


                        ' Example: appending 300 records to a sheet with 120 filled rows gives
                        ' lastRow 420 and RowMax 420 - 120 = 300.
                        mySheetInfo.RowMax = lastRow - mySheetInfo.RowMax

                    End With

                Catch ex As Exception

                    myErrID = 99
                    myErrTxt = "Interner Fehler"
                    cMBox.intErr(4, "CLASS: cEjALL.readToSheet.Exec()", ex)
                    Return False

                End Try

                son.Close()


            Catch ex As Exception

                myErrID = 99
                myErrTxt = "Interner Fehler"
                cMBox.intErr(9, "CLASS: cEjALL.readToSheet.Exec()", ex)
                Return False

            End Try


            aktZ.Timer_Ende()
            ' Reached only after a successful run, so a failed run leaves the previous time span
            ' in place.
            isTimeSpan = aktZ.ret_mSec


            Return True

        End Function

        ''' <summary>
        ''' Classifies a record by its two hex markers. The P1P2 pairs "FFF1", "FF01" and "FF02"
        ''' mark a date record. Any record with P2 "FF", whatever its P1, counts as a date record
        ''' that also carries a receipt number. Example: "A0","FF" gives True with isBon True, and
        ''' "FF","03" gives False.
        ''' </summary>
        Private Function isDateRecord(ByVal p1 As String, ByVal p2 As String, ByRef isBon As Boolean) As Boolean

            Dim retB As Boolean = False
            Dim sMix As String = p1 & p2

            isBon = False

            Select Case sMix

                Case "FFF1"
                    retB = True

                Case "FF01"
                    retB = True

                Case "FF02"
                    retB = True

                Case Else     ' verschiedene Werte für P1P2 die KEIN DatumsSatz sind..

            End Select


            If p2 = "FF" Then
                retB = True
                isBon = True
            End If


            Return retB


        End Function

    End Class

    ''' <summary>
    ''' Shows the SheetInfo values as tab-aligned lines in a modal message box. RowMax is the number
    ''' of rows added by the readToSheet run that filled it.
    ''' </summary>
    Shared Sub ShowSheetInfo(si As SheetInfo_Struc)

        Dim sdt As String = "ShowSheetInfo .." & vbCrLf

        sdt = sdt & "Sheetname" & vbTab & vbTab & si.SheetName & vbCrLf
        sdt = sdt & "FullName " & vbTab & vbTab & si.FullFileName & vbCrLf
        sdt = sdt & "Filesize " & vbTab & vbTab & si.FileSize.ToString & vbCrLf

        sdt = sdt & "von Datum" & vbTab & vbTab & si.Datum1 & ", " & si.Zeit1 & vbCrLf
        sdt = sdt & "bis Datum" & vbTab & vbTab & si.DatumN & ", " & si.ZeitN & vbCrLf

        sdt = sdt & "von Bon   " & vbTab & vbTab & si.Bon1 & vbCrLf
        sdt = sdt & "bis Bon   " & vbTab & vbTab & si.BonN & vbCrLf

        sdt = sdt & "Rows..    " & vbTab & vbTab & si.RowMax & vbCrLf

        MsgBox(sdt)


    End Sub

    ''' <summary>
    ''' A class rather than a structure, so readToSheet.SheetInfo returns a reference and the caller
    ''' sees what Exec writes. readToSheet tests the empty-string defaults to detect the first date
    ''' and the first receipt.
    ''' </summary>
    Class SheetInfo_Struc


        Property SheetName As String = ""
        Property FullFileName As String = ""
        Property FileSize As Int64

        Property Datum1 As String = ""
        Property DatumN As String = ""

        Property Zeit1 As String = ""
        Property ZeitN As String = ""

        Property RowMax As Int64 = 0

        Property Bon1 As String = ""
        Property BonN As String = ""

    End Class

End Class
