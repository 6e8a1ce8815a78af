' Converts register records from Form5's source sheet into two spreadsheet tables on this form:
' line rows on sheet 0 (LadeDaten) and receipt head rows on sheet 1 (LadeDatenKopf). Each source
' row carries a two-character code half in column 1 and a record type in column 2, and their
' joined text selects a handler that maps the record's fields into the output row. Rows of type FF
' open a receipt, and their key and time are carried into the rows that follow. ausBon_POS and
' ausBon_KOPF split the codes between the two loads, and rejected rows are appended to sheet 2 or
' 3 through toFehlerSheet. Both loads first refresh the VAT table from Form1, and share the class
' fields aktSheet_Kopf, posNr, vArr and nArr.
Imports PelneLin
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model


Public Class FormOFD
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column indices of the line sheet (sheet 0). Each index is the position of the same name in
    ''' n, so the two must change together. Z1 = 13 holds the record's status text.
    ''' </summary>
    Friend DS_ID As Integer = 0
    Friend BON_ID As Integer = 1
    Friend BON_POS As Integer = 2
    Friend P_ZEIT As Integer = 3
    Friend ART_NR As Integer = 4
    Friend POSTEXT As Integer = 5
    Friend MENGE As Integer = 6
    Friend EINHEIT As Integer = 7
    Friend STK_BR As Integer = 8
    Friend GES_BR As Integer = 9
    Friend ST_PROZ As Integer = 10
    Friend P_RAB_BR As Integer = 11
    Friend P_STORN As Integer = 12
    Friend Z1 = 13
    ''' <summary>
    ''' Column headings for sheet 0, laid out by makeSheet. Its 14 entries set the column count, and
    ''' LadeDaten sizes nArr to 14 columns to match.
    ''' </summary>
    Private n() As String = New String() {"DS_ID", "BON_ID", "BON_POS", "P_ZEIT", "ART_NR", "POSTEXT", "MENGE", _
                                          "EINHEIT", "STK_BR", "GES_BR", "ST_PROZ", "P_RAB_BR", "P_STORN", "Z1"}
    ''' <summary>
    ''' Column indices into the one-row record vArr read from the source sheet. Column 1 is the code
    ''' half p1p2 and column 2 the record type, Feld1 to Feld6 are columns 3 to 8, and column 9 is
    ''' read as the status.
    ''' </summary>
    Friend p1 As Integer = 1
    Friend p2 As Integer = 2
    Friend Feld1 As Integer = 3
    Friend Feld2 As Integer = 4
    Friend Feld3 As Integer = 5
    Friend Feld4 As Integer = 6
    Friend Feld5 As Integer = 7
    Friend Feld6 As Integer = 8
    ''' <summary>
    ''' VAT values by rate number. setMwst_Array fills indices 1 to 4, index 0 is never filled, and
    ''' setTaxWert looks a record's rate number up here.
    ''' </summary>
    Private aVat(4) As String
    Private aVatTyp(4) As String
    ''' <summary>
    ''' Record and output row used by art_5102_. Only LadeDaten fills these fields, while
    ''' LadeDatenKopf declares locals of the same name.
    ''' </summary>
    Private vArr(,) As Object
    Private nArr(,) As Object

    ''' <summary>
    ''' Column indices of the head sheet (sheet 1), matching the order of m. _Z1 = 21 is the status
    ''' column.
    ''' </summary>
    Friend _BON_ID As Integer = 0
    Friend _DS_ID As Integer = 1
    Friend _BON_TYP As Integer = 2
    Friend _KASS_DAT As Integer = 3
    Friend _BU_DAT As Integer = 4
    Friend _BON_NR As Integer = 5
    Friend _KASSE_NR As Integer = 6
    Friend _MITARBEITER As Integer = 7
    Friend _B_ZEIT As Integer = 8
    Friend _WAEH As Integer = 9
    Friend _UMS_BRUTTO As Integer = 10
    Friend _UMS_BR_0 As Integer = 11
    Friend _UST_7 As Integer = 12
    Friend _UMS_BR_7 As Integer = 13
    Friend _UST_19 As Integer = 14
    Friend _UMS_BR_19 As Integer = 15
    Friend _B_STORN As Integer = 16
    Friend _UMS_KASSE As Integer = 17
    Friend _ZAHLART As Integer = 18
    Friend _BONTEXT As Integer = 19
    Friend _B_RAB_BR As Integer = 20
    Friend _Z1 = 21
    ''' <summary>
    ''' Headings for sheet 1. Its 22 entries give LadeDatenKopf's nArr the columns 0 to 21.
    ''' </summary>
    Private m() As String = New String() {"BON_ID", "DS_ID", "BON_TYP", "KASS_DAT", "BU_DAT", _
                                          "BON_NR", "KASSE_NR", "MITARBEITER", "B_ZEIT", "WAEH", _
                                          "UMS_BRUTTO", "UMS_BR_0", "UST_7", "UMS_BR_7", "UST_19", "UMS_BR_19", _
                                          "B_STORN", "UMS_KASSE", "ZAHLART", "BONTEXT", "B_RAB_BR", "Z1"}
    Private taxVoll As Integer = 1
    ''' <summary>
    ''' Selects the error sheet in toFehlerSheet: True while LadeDatenKopf runs (sheet 3), False
    ''' while LadeDaten runs (sheet 2).
    ''' </summary>
    Private aktSheet_Kopf As Boolean = False


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Must follow InitializeComponent, which creates fs and the sheets that makeSheet formats.
        makeSheet()

    End Sub

    Private Sub FormOFD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.torriMex_ecklogo
        Me.ShowIcon = True
        Me.ShowInTaskbar = True

    End Sub

    ''' <summary>
    ''' The user's close is cancelled and the form only minimises, so the sheets keep their data for
    ''' the next load.
    ''' </summary>
    Private Sub FormOFD_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user is turned into minimising. Closes for other reasons, such as
        ' the application ending, go ahead.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.WindowState = FormWindowState.Minimized

    End Sub

    ''' <summary>
    ''' Formats sheet 0 from n and sheet 1 from m: 100 rows each and one left-aligned text column
    ''' per heading, with width 100 and Courier New 8. The same cell type and font object serve
    ''' every column. A failure is reported through isError.internal and leaves the sheets partly
    ''' set up.
    ''' </summary>
    Private Sub makeSheet()
        Dim v1 As ScrollBarButtons = CType(15, ScrollBarButtons)
        Dim spalte As Integer = 0
        Dim sheetPos As SheetView = fs.Sheets(0)
        Dim sheetKopf As SheetView = fs.Sheets(1)

        Dim v As TextCellType = New TextCellType
        Dim fo As New Font("Courier New", 8)
        Try
            With sheetPos
                .RowCount = 100
                .RowHeader.Visible = False
                ' GetUpperBound gives the last index, so adding 1 gives the count, e.g. 13 + 1 =
                ' 14 columns.
                .ColumnCount = n.GetUpperBound(0) + 1
                .ColumnHeader.AutoText = HeaderAutoText.Blank
                For spalte = 0 To n.GetUpperBound(0)
                    With .Columns(spalte)
                        .Width = 100
                        .Label = n(spalte)
                        .CellType = v
                        .HorizontalAlignment = CellHorizontalAlignment.Left
                        .VerticalAlignment = CellVerticalAlignment.Center
                        .Font = fo
                    End With
                Next
            End With
            fsTools.LadeSheetSkin(fs.Sheets(0), 1)
            With fs.Sheets
                fsTools.ResizeNotAllowed(.Item(0), True, True)
            End With
            With sheetKopf
                .RowCount = 100
                .RowHeader.Visible = False
                .ColumnCount = m.GetUpperBound(0) + 1
                .ColumnHeader.AutoText = HeaderAutoText.Blank
                For spalte = 0 To m.GetUpperBound(0)
                    With .Columns(spalte)
                        .Width = 100
                        .Label = m(spalte)
                        .CellType = v
                        .HorizontalAlignment = CellHorizontalAlignment.Left
                        .VerticalAlignment = CellVerticalAlignment.Center
                        .Font = fo
                    End With
                Next
            End With
            fsTools.LadeSheetSkin(sheetKopf, 1)
            fsTools.ResizeNotAllowed(sheetKopf, True, True)
            With fs
                .VerticalScrollBar.Buttons = v1
                .TabStripRatio = 0.6
                .TabStripPolicy = TabStripPolicy.AsNeeded
            End With
        Catch ex As Exception
            isError.internal(0, "KonvToFin.formOFD.makeSheet()", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies column 1 of rows 0 to 3 of Form1's VAT sheet into aVat(1) to aVat(4), so rate number
    ''' 1 maps to row 0, rate 2 to row 1, and so on. Both loads call this first, so a change on that
    ''' sheet takes effect at the next load.
    ''' </summary>
    Private Sub setMwst_Array()
        Dim i As Integer
        With Form1.fsMwst.Sheets(0)
            For i = 0 To 3
                aVat(i + 1) = .GetValue(i, 1)
            Next
        End With
    End Sub


    ''' <summary>
    ''' Loads head rows for the default code range "50" to "7F".
    ''' </summary>
    Public Sub LadeDatenKopf(ByRef bDaten As Boolean)
        LadeDatenKopf("50", "7F", bDaten)
    End Sub

    ''' <summary>
    ''' Builds head rows on sheet 1 from every non-empty row of Form5's source sheet. A row of type
    ''' FF opens a receipt: its key, time, till, number, staff and receipt type are held in locals
    ''' and written into each following row until the next FF row. Line codes claimed by ausBon_POS
    ''' are left to LadeDaten. Other known codes go through the Select to a handler, and unknown or
    ''' out-of-range rows go to sheet 3. bDaten is only ever set to True here.
    ''' </summary>
    Public Sub LadeDatenKopf(ByVal von As String, ByVal bis As String, ByRef bDaten As Boolean)

        ' def. sheet bezüge
        Dim quelle As SheetView = Form5.fs.Sheets(0)
        Dim ziel As SheetView = fs.Sheets(1)
        ' def. counting
        Dim i As Integer = 0
        Dim einschub As Integer = 0
        ' def. arrays
        Dim vArr(,), nArr(,) As Object
        Dim seqVon, seqBis As String

        ' def. lokale vars
        Dim p1p2, dsTyp, bInhalt, bonSchluessel, bon_nr, kasse_nr, ma As String
        Dim b_zeit, kass_dat, bon_typ As String

        ' füllen arrays
        vArr = New Object(0, 9) {}
        nArr = New Object(0, 21) {}

        seqVon = von
        seqBis = bis

        ' clear vars
        p1p2 = ""
        dsTyp = ""
        bInhalt = ""
        bonSchluessel = ""
        b_zeit = ""
        kasse_nr = ""
        kass_dat = ""
        bon_nr = ""
        ma = ""
        bon_typ = ""

        ' ermittle DS_ID 

        ' loop bon_pos bis 14, 
        ' oder loop bon_kopf bis &5101 = startbon
        setMwst_Array()

        ' Routes rejected rows of this load to sheet 3.
        aktSheet_Kopf = True
        With ziel
            ' Clears the previous load. Setting RowCount to 2 makes the first write below grow the
            ' sheet.
            .ClearRange(0, 0, .RowCount, .ColumnCount, True)

            .RowCount = 2

            Trace.ShowX(.SheetName, copyDaten.nachSheetIndex, fs.Sheets.IndexOf(ziel))
        End With
        Dim mBar As New Tools.AnzeigeBalken
        With quelle
            ' show balken
            mBar.ProgressBarTS = Form1.ts_ProgressBar
            mBar.setMaxWert = .NonEmptyRowCount - 0
            mBar.Start()
            Try
                For i = 0 To .NonEmptyRowCount - 1

                    mBar.setSatz()
                    ' The codes are compared as strings. With the defaults, "51" and "7A" pass,
                    ' while "4F" and "80" fall outside and go to the error sheet.
                    p1p2 = .GetValue(i, 1)
                    If p1p2 < seqVon Or p1p2 > seqBis Then
                        ' Out-of-range rows are read with 9 columns (0 to 8), so their status
                        ' column is not copied. In-range rows are read with 10.
                        vArr = .GetArray(i, 0, 1, 9)
                        toFehlerSheet(i, vArr)
                        Continue For
                    Else
                        vArr = .GetArray(i, 0, 1, 10)
                        dsTyp = vArr(0, 2).ToString
                    End If

                    ' clear new array
                    clearNachArray(nArr)

                    ' */ mache Datensatz-Schlüssel
                    If dsTyp = "FF" Then
                        ' The key joins Feld1 and Feld3 with an underscore, e.g. "A1" and "17"
                        ' give "A1_17". The time takes the first four characters of Feld2, e.g.
                        ' "1432" gives "14:32".
                        bonSchluessel = vArr(0, Feld1) & "_" & vArr(0, Feld3)  ' kann erst nach dem vArr() gemacht werden 
                        b_zeit = Mid(vArr(0, Feld2), 1, 2) & ":" & Mid(vArr(0, Feld2), 3, 2)
                        kasse_nr = vArr(0, Feld4)
                        kass_dat = vArr(0, Feld1)
                        bon_nr = vArr(0, Feld3)
                        ma = vArr(0, Feld5)
                        ' The first code half "52" gives TRAINING, and every other value gives
                        ' NORMAL.
                        bon_typ = setBonTyp(p1p2)
                    End If
                    ' These head values are written for every record. Before the first FF row they
                    ' are still the empty strings set above.
                    nArr(0, _DS_ID) = p1p2 & dsTyp
                    nArr(0, _BON_ID) = bonSchluessel
                    nArr(0, _BON_NR) = bon_nr
                    nArr(0, _KASSE_NR) = kasse_nr
                    nArr(0, _MITARBEITER) = ma
                    nArr(0, _BON_TYP) = bon_typ
                    nArr(0, _KASS_DAT) = kass_dat
                    nArr(0, _BU_DAT) = kass_dat
                    nArr(0, _B_ZEIT) = b_zeit
                    nArr(0, _Z1) = vArr(0, 9)
                    If dsTyp = "FF" Then
                        ' Of the FF rows, only those with code 73 go on, to become NULLBON rows.
                        ' Every other FF row only updates the receipt values held above.
                        If p1p2 <> "73" Then Continue For
                    End If

                    ' Joins both halves, e.g. "51" and "0F" give "510F". Codes claimed by
                    ' ausBon_POS are skipped next because LadeDaten writes them to the line sheet.
                    bInhalt = p1p2 & dsTyp

                    ' */ einfache Konvertierung (1:1)
                    If ausBon_POS(bInhalt) Then Continue For

                    ' untersuche die seqVon und verteile auf Arrays (Kopf/Pos)
                    Select Case bInhalt
                        ' Each case fills the amount and text columns of nArr. Cases with Continue
                        ' For drop the record without writing or logging it, and Case Else sends
                        ' it to sheet 3.
                        Case "73FF"
                            setText(i, vArr, nArr, "NULLBON")
                            nArr(0, _BON_TYP) = "NULLBON"
                        Case "5107"
                            TaxZeile2(i, vArr, nArr)
                        Case "510C"
                            ' The literal 2 picks the Integer overload of setText, which ignores
                            ' it and uses the record's Feld1 as text. String arguments pick the
                            ' overload that writes the given text.
                            setText(i, vArr, nArr, 2)
                        Case "510D"
                            ' 510D takes the discount from Feld4, and 510E takes it from Feld3.
                            art_510D(i, vArr, nArr, Feld4)
                        Case "510E"
                            art_510D(i, vArr, nArr, Feld3)
                        Case "510F"
                            art_510F(i, vArr, nArr)
                        Case "5110"
                            art_510F(i, vArr, nArr)
                        Case "5111"
                            art_510F(i, vArr, nArr)
                        Case "5112"
                            art_510F(i, vArr, nArr)
                        Case "5113"
                            art_510F(i, vArr, nArr)
                        Case "5115"
                            art_5115(i, vArr, nArr)
                        Case "5117"
                            art_5117(i, vArr, nArr)
                        Case "511A"
                            setText(i, vArr, nArr, "Void Mode")
                        Case "511E"
                            art_5117(i, vArr, nArr)
                        Case "51F1"
                            Continue For
                        Case "51F3"
                            art_51F3(i, vArr, nArr)
                        Case "5207"
                            TaxZeile2(i, vArr, nArr)
                        Case "520C"
                            setText(i, vArr, nArr, 2)
                        Case "520F"
                            art_510F(i, vArr, nArr)
                        Case "5210"
                            art_510F(i, vArr, nArr)
                        Case "5211"
                            art_510F(i, vArr, nArr)
                        Case "5212"
                            art_510F(i, vArr, nArr)
                        Case "5213"
                            art_510F(i, vArr, nArr)
                        Case "5215"
                            art_5115(i, vArr, nArr)
                        Case "5217"
                            art_5117(i, vArr, nArr)
                        Case "521A"
                            setText(i, vArr, nArr, "Void Mode")
                        Case "5401"
                            setText(i, vArr, nArr, "Schwund")
                        Case "550C"
                            art_550C(i, vArr, nArr)
                        Case "5515"
                            Continue For
                        Case "55F1"
                            Continue For
                        Case "5A07"
                            TaxZeile2(i, vArr, nArr)
                        Case "5B07"
                            TaxZeile2(i, vArr, nArr)
                        Case "5C07"
                            TaxZeile2(i, vArr, nArr)
                        Case "5A01"
                            setTisch(i, vArr, nArr, "Tisch neu: ")
                        Case "5B01"
                            setTisch(i, vArr, nArr, "Tisch: ")
                        Case "5C01"
                            setTisch(i, vArr, nArr, "Tisch: ")
                        Case "5A28"
                            setTisch(i, vArr, nArr, "Order: ")
                        Case "5B28"
                            setTisch(i, vArr, nArr, "Order: ")
                        Case "5A2A"
                            ' Passing 1 writes "Neuer Saldo", and passing 2 ("5A23", "5B23")
                            ' writes "Alter Saldo".
                            art_5A2A(i, vArr, nArr, 1)
                        Case "5B2A"
                            art_5A2A(i, vArr, nArr, 1)
                        Case "5A23"
                            art_5A2A(i, vArr, nArr, 2)
                        Case "5B23"
                            art_5A2A(i, vArr, nArr, 2)
                        Case "5A0F"
                            art_510F(i, vArr, nArr)
                        Case "5A10"
                            art_510F(i, vArr, nArr)
                        Case "5A11"
                            art_510F(i, vArr, nArr)
                        Case "5B0F"
                            art_510F(i, vArr, nArr)
                        Case "5B10"
                            art_510F(i, vArr, nArr)
                        Case "5B11"
                            art_510F(i, vArr, nArr)
                        Case "5C0F"
                            art_510F(i, vArr, nArr)
                        Case "5C10"
                            art_510F(i, vArr, nArr)
                        Case "5C11"
                            art_510F(i, vArr, nArr)
                        Case "5C2E"
                            setText(i, vArr, nArr, "Bew.Beleg")
                        Case "5D01"
                            art_5D01(i, vArr, nArr)
                        Case "5A26"
                            Continue For
                        Case "5B26"
                            Continue For
                        Case "5A29"
                            Continue For
                        Case "5B29"
                            Continue For
                        Case "5A20"
                            Continue For
                        Case "5B20"
                            Continue For
                        Case "5C15"
                            Continue For
                        Case "7001"
                            setText(i, vArr, nArr, "Bediener-Anmeldung")
                        Case "7101"
                            setText(i, vArr, nArr, "Bediener-Abmeldung")
                        Case "7201"
                            setText(i, vArr, nArr, "Check Change")
                        Case Else
                            ' falls nicht erholt
                            toFehlerSheet(i, vArr)
                            Continue For
                    End Select
                    ' erhöhe INDEX
                    With ziel
                        ' erhöhe einschub
                        If einschub > .RowCount - 10 Then
                            ' Grows by 1000 rows once fewer than ten spare rows are left. Starting
                            ' from 2 rows, the first write (einschub 0 > -8) grows the sheet to
                            ' 1002, and the next growth comes when einschub reaches 993 (993 >
                            ' 992).
                            .RowCount = .RowCount + 1000
                        End If
                        ' verlade array
                        .SetArray(einschub, 0, nArr)
                        einschub += 1
                    End With

                Next
            Catch ex As Exception
                ' One Try covers the whole loop, so an exception ends it. Rows written so far
                ' stay, and the message gives the source row index and the last code.
                cMBox.intErr(1, "FormOFD.LadeDatenKopf(..), i, p1p2 = " & i.ToString & ", " & bInhalt, ex)
            End Try
            With ziel
                ' Drops the spare rows added by the growth step. bDaten becomes True only if at
                ' least one row was written; otherwise the caller's value is kept.
                .RowCount = .NonEmptyRowCount
                If .RowCount > 0 Then bDaten = True
                ' finish
                .Columns(-1).Locked = True
            End With
        End With
        mBar.Close(True)
    End Sub

    ' allgemeine funktion
    Private Sub TaxZeile_(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)
        Dim sSatz As String
        Dim iSatz As Integer
        nullUmsatz(row, vArr, nArr)
        Try
            ' Val reads the leading number of the text, e.g. "2" gives 2. An index above 4 is
            ' outside aVatTyp and lands in the Catch.
            iSatz = Val(vArr(0, Feld1))
            sSatz = aVatTyp(iSatz)
            If sSatz = "1" Then
                nArr(0, _UST_19) = vArr(0, Feld3)
                nArr(0, _UMS_BR_19) = vArr(0, Feld4)
            End If
            If sSatz = "2" Then
                nArr(0, _UST_7) = vArr(0, Feld3)
                nArr(0, _UMS_BR_7) = vArr(0, Feld4)
            End If
            If sSatz = "3" Then
                nArr(0, _UMS_BRUTTO) = vArr(0, Feld4)
                nArr(0, _UMS_BR_0) = vArr(0, Feld4)
            End If
            nArr(0, _BONTEXT) = "Mwst-Satz#" & iSatz
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the tax columns by the rate text in Feld5, which must match exactly, decimal comma
    ''' and three decimals included. Any other text throws, and the record is logged to the error
    ''' sheet. The exception stays inside this method, so the caller still writes the row with zero
    ''' amounts and its BONTEXT, which is set before the Select.
    ''' </summary>
    Private Sub TaxZeile2(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)
        Dim sSatz As String
        nullUmsatz(row, vArr, nArr)
        Try
            sSatz = vArr(0, Feld5)
            nArr(0, _BONTEXT) = "Mwst-Satz#" + vArr(0, Feld1)
            Select Case sSatz
                Case "19,000"
                    nArr(0, _UST_19) = vArr(0, Feld3)
                    nArr(0, _UMS_BR_19) = vArr(0, Feld4)
                Case "7,000"
                    nArr(0, _UST_7) = vArr(0, Feld3)
                    nArr(0, _UMS_BR_7) = vArr(0, Feld4)
                ' For the zero rate, the gross from Feld4 goes into both the total and the
                ' zero-rate column.
                Case "0,000"
                    nArr(0, _UMS_BRUTTO) = vArr(0, Feld4)
                    nArr(0, _UMS_BR_0) = vArr(0, Feld4)
                Case Else
                    Throw New Exception("")
            End Select

        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try
    End Sub

    ''' <summary>
    ''' Sets every head amount column to the text "0,00", with a decimal comma. Rows without a given
    ''' amount then show zero instead of the empty string left by clearNachArray. The head handlers
    ''' call this before writing their own values, so those values win.
    ''' </summary>
    Private Sub nullUmsatz(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)

        Try
            nArr(0, _UMS_BRUTTO) = "0,00"
            nArr(0, _UMS_BR_0) = "0,00"
            nArr(0, _UST_7) = "0,00"
            nArr(0, _UMS_BR_7) = "0,00"
            nArr(0, _UST_19) = "0,00"
            nArr(0, _UMS_BR_19) = "0,00"
            nArr(0, _UMS_KASSE) = "0,00"
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try
    End Sub

    ''' <summary>
    ''' Ignores pos and uses the record's Feld1 as the text. LadeDatenKopf calls it with the literal
    ''' 2 for 510C and 520C.
    ''' </summary>
    Private Sub setText(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object, ByVal pos As Integer)

        setText(row, vArr, nArr, vArr(0, Feld1))

    End Sub

    ''' <summary>
    ''' Waiter balance rows: the balance from Feld1 goes to UMS_KASSE, with the text chosen by id.
    ''' </summary>
    Private Sub art_5A2A(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object, ByVal id As Integer)

        ' IIf evaluates both branches, which are constants here; any id other than 1 gives "Alter
        ' Saldo".
        Dim neu As String = IIf(id = 1, "Neuer Saldo", "Alter Saldo")

        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

        Try
            nArr(0, _BONTEXT) = neu
            ' */ setze wert aus innerem array[0,2] ins äusseres array [?,?] 
            nArr(0, _UMS_KASSE) = vArr(0, Feld1)
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try

    End Sub

    ''' <summary>
    ''' Rows that carry only a text: amounts are zero and BONTEXT is the given text.
    ''' </summary>
    Private Sub setText(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object, ByVal txt As String)

        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

        Try
            nArr(0, _BONTEXT) = txt
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try


    End Sub

    ''' <summary>
    ''' Table rows: the prefix plus Feld1, e.g. "Order: " and "7" give "Order: 7".
    ''' </summary>
    Private Sub setTisch(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object, ByVal txt As String)

        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

        Try
            nArr(0, _BONTEXT) = txt & vArr(0, Feld1)
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try

    End Sub

    Private Sub art_5D01(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)
        ' Ausgang &H5A2D
        ' Text    -   String & 2 bytes (Hexwert) 

        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

        Try
            ' e.g. Feld1 "3" and Feld2 "5" give "Tisch: 3-->5".
            nArr(0, _BONTEXT) = "Tisch: " & vArr(0, Feld1) & "-->" & vArr(0, Feld2)
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try

    End Sub

    ''' <summary>
    ''' Cancelled registration (550C): text from Feld2, and B_STORN marked "x".
    ''' </summary>
    Private Sub art_550C(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)
        ' Ausgang &H5364
        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

        Try
            nArr(0, _BONTEXT) = vArr(0, Feld2)
            nArr(0, _B_STORN) = "x"
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try

    End Sub

    ''' <summary>
    ''' Payment rows (5117, 511E, 5217): Feld1 as text and Feld2 as the till amount UMS_KASSE.
    ''' </summary>
    Private Sub art_5117(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)
        ' Ausgang &H5137
        ' Eingang Zahlung bar oder Scheck; 
        ' == Summarische Auflistung im Registrierstreifen von Bargeld- und Scheckumsätzen

        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

        Try
            nArr(0, _BONTEXT) = vArr(0, Feld1)
            nArr(0, _UMS_KASSE) = vArr(0, Feld2)
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try

    End Sub

    ''' <summary>
    ''' Subtotal rows (5115, 5215): only the fixed text "ZWS", with all amounts zero.
    ''' </summary>
    Private Sub art_5115(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)
        ' Ausgang &H5115
        ' Eingang Zwischensumme: \rAULI - ?; Pos.14
        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

        Try
            nArr(0, _BONTEXT) = "ZWS"
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try

    End Sub

    ''' <summary>
    ''' Text from Feld2 with zero amounts. The zeroing runs after the text, and the order does not
    ''' matter because nullUmsatz does not touch BONTEXT.
    ''' </summary>
    Private Sub art_510C(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)

        Try
            nArr(0, _BONTEXT) = vArr(0, Feld2)
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try

        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

    End Sub

    ''' <summary>
    ''' The short form passes an empty text, so BONTEXT keeps the "" from clearNachArray.
    ''' </summary>
    Private Sub art_510F(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)
        art_510F(row, vArr, nArr, "")
    End Sub
    ''' <summary>
    ''' ZAHLART from Feld2 and UMS_KASSE from Feld3. BONTEXT is written only when bonText is
    ''' non-empty.
    ''' </summary>
    Private Sub art_510F(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object, ByVal bonText As String)

        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

        Try
            nArr(0, _ZAHLART) = vArr(0, Feld2)
            nArr(0, _UMS_KASSE) = vArr(0, Feld3)
            If bonText.Length > 0 Then nArr(0, _BONTEXT) = bonText
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try

    End Sub

    ''' <summary>
    ''' Discount rows: text from Feld2, and B_RAB_BR from the column passed as inFeld (Feld4 for
    ''' 510D, Feld3 for 510E).
    ''' </summary>
    Private Sub art_510D(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object, ByVal inFeld As Integer)

        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

        Try
            nArr(0, _BONTEXT) = vArr(0, Feld2)
            nArr(0, _B_RAB_BR) = vArr(0, inFeld)
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try

    End Sub

    ''' <summary>
    ''' Card payment (51F3): ZAHLART from Feld2, and the amount UMS_KASSE from Feld5.
    ''' </summary>
    Private Sub art_51F3(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)

        ' */ umsätze 0
        nullUmsatz(row, vArr, nArr)

        Try
            nArr(0, _ZAHLART) = vArr(0, Feld2)
            nArr(0, _UMS_KASSE) = vArr(0, Feld5)
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try

    End Sub


    ''' <summary>
    ''' The first line of a receipt (5102): the position count starts again at 1, then as art_5102,
    ''' on the class fields vArr and nArr.
    ''' </summary>
    Private Sub art_5102_(ByVal row As Integer)
        posNr = 0
        ' Relies on LadeDaten having read the current record into the class fields vArr and nArr.
        ' These are the same arrays that LadeDaten writes to sheet 0 afterwards.
        art_5102(row, vArr, nArr)
    End Sub

    ''' <summary>
    ''' A sold line: Feld1 article number to ART_NR, Feld2 text to POSTEXT, Feld3 quantity to MENGE,
    ''' Feld4 unit price to STK_BR, Feld5 line amount to GES_BR, Feld6 VAT rate number to ST_PROZ
    ''' (through setTaxWert). EINHEIT is "Stk", P_RAB_BR "0,00", BON_POS counts the lines of the
    ''' receipt. Amounts left empty stay "0,00".
    ''' </summary>
    Private Sub art_5102(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)
        nullPosition(nArr)
        Try
            ' posNr is a class field and goes back to 0 only on a 5102 record through art_5102_.
            ' Lines of other codes keep counting on from the previous receipt.
            posNr += 1
            nArr(0, BON_POS) = posNr.ToString
            nArr(0, ART_NR) = vArr(0, Feld1)
            nArr(0, POSTEXT) = vArr(0, Feld2)
            nArr(0, MENGE) = vArr(0, Feld3)
            nArr(0, EINHEIT) = "Stk"
            If Not String.IsNullOrEmpty(vArr(0, Feld4)) Then nArr(0, STK_BR) = vArr(0, Feld4)
            If Not String.IsNullOrEmpty(vArr(0, Feld5)) Then nArr(0, GES_BR) = vArr(0, Feld5)
            ' nArr(0, ST_PROZ) is passed ByRef as an array element, so setTaxWert writes the
            ' looked-up rate straight into the row. If the lookup throws, the Catch logs the
            ' record and the row is still written with ST_PROZ empty.
            setTaxWert(vArr(0, Feld6), nArr(0, ST_PROZ))
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try
    End Sub

    ''' <summary>
    ''' A cancelled line (5105): mapped as art_5102, and P_STORN "x" makes it a cancellation line.
    ''' </summary>
    Private Sub art_5105(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)
        art_5102(row, vArr, nArr)
        ' art_5102 has already counted the line, so this only adds the cancel mark.
        nArr(0, P_STORN) = "x"
    End Sub

    ''' <summary>
    ''' A cancelled amount (5106): Feld1 text to POSTEXT, Feld2 amount to GES_BR, Feld3 VAT rate
    ''' number to ST_PROZ; P_STORN "x", BON_POS counts on.
    ''' </summary>
    Private Sub art_5106(ByVal row As Integer, ByVal vArr(,) As Object, ByRef nArr(,) As Object)
        nullPosition(nArr)
        Try
            posNr += 1
            nArr(0, BON_POS) = posNr.ToString
            nArr(0, POSTEXT) = vArr(0, Feld1)
            ' An empty amount keeps the "0,00" set by nullPosition.
            If Not String.IsNullOrEmpty(vArr(0, Feld2)) Then nArr(0, GES_BR) = vArr(0, Feld2)
            setTaxWert(vArr(0, Feld3), nArr(0, ST_PROZ))
            nArr(0, P_STORN) = "x"
        Catch ex As Exception
            toFehlerSheet(row, vArr)
        End Try
    End Sub

    ''' <summary>
    ''' The amount columns of a line row start as "0,00", as nullUmsatz does for the head rows.
    ''' </summary>
    Private Sub nullPosition(ByRef nArr(,) As Object)
        nArr(0, STK_BR) = "0,00"
        nArr(0, GES_BR) = "0,00"
        nArr(0, P_RAB_BR) = "0,00"
    End Sub
    ''' <summary>
    ''' Line counter of the current receipt: reset by art_5102_, and raised by art_5102 and
    ''' art_5106.
    ''' </summary>
    Private posNr As Integer = 0

    ''' <summary>
    ''' Returns "TRAINING" only for the first code half "52". Every other value, the empty string
    ''' included, gives "NORMAL".
    ''' </summary>
    Private Function setBonTyp(ByVal p1 As String) As String
        ' &H5102 Start Bon
        ' &H5202 Start Lieferant Bon (nur für Bedienungkasse geeignet)
        ' &H5A02 Start Tisch (nur für Bedienungkasse geeignet)

        setBonTyp = ""

        Select Case p1
            Case "52"
                setBonTyp = "TRAINING"

            Case Else
                setBonTyp = "NORMAL"

        End Select
    End Function

    ''' <summary>
    ''' Loads line rows for the default code range "50" to "7F".
    ''' </summary>
    Public Sub LadeDaten(ByRef bDaten As Boolean)
        LadeDaten("50", "7F", bDaten)

    End Sub
    ''' <summary>
    ''' Builds line rows on sheet 0 from the same source sheet. FF rows only set the receipt key and
    ''' time for the rows that follow, and are not written themselves. Codes claimed by ausBon_KOPF
    ''' are left to LadeDatenKopf. Line codes go to art_5102, art_5105 or art_5106, and any other
    ''' code or out-of-range row goes to sheet 2. Each step has its own Try that, on failure, sets
    ''' bDaten False, reports a numbered error and leaves the loop.
    ''' </summary>
    Public Sub LadeDaten(ByVal von As String, ByVal bis As String, ByRef bDaten As Boolean)

        ' def. sheet bezüge
        Dim quelle As SheetView = Form5.fs.Sheets(0)
        Dim ziel As SheetView = fs.Sheets(0)
        ' def. counting
        Dim i As Integer = 0
        Dim einschub_z As Integer = 0
        ' def. arrays
        Dim seqVon, seqBis As String

        ' def. lokale vars
        Dim p1p2, dsTyp, bInhalt, bonSchluessel, b_zeit As String

        ' füllen arrays
        vArr = New Object(0, 9) {}
        ' Assigns the class fields, which art_5102_ reads. The 14 columns match n.
        nArr = New Object(0, 13) {}

        seqVon = von
        seqBis = bis

        ' clear vars
        p1p2 = ""
        dsTyp = ""
        bInhalt = ""
        bonSchluessel = ""
        b_zeit = ""

        ' ermittle DS_ID 

        ' loop bon_pos bis 14, 
        ' oder loop bon_kopf bis &5101 = startbon
        setMwst_Array()
        ' Routes rejected rows of this load to sheet 2.
        aktSheet_Kopf = False
        ' ds_zaehl counts the records that reach the dispatch, and einschub counts within a block
        ' of 500.
        Dim ds_zaehl As Long = 0              ' zähle records DS_ID
        Dim einschub As Integer = 0
        ' Status from column 9 of the current record, copied into Z1 of each line row.
        Dim bonStatus As String = "?"
        With ziel
            .ClearRange(0, 0, .RowCount, .ColumnCount, True)

            .RowCount = 2

            Trace.ShowX(.SheetName, copyDaten.nachSheetIndex, fs.Sheets.IndexOf(ziel))
        End With
        Dim mBar As New Tools.AnzeigeBalken
        With quelle
            ' show balken
            mBar.ProgressBarTS = Form1.ts_ProgressBar
            mBar.setMaxWert = .NonEmptyRowCount - 0
            mBar.Start()
            For i = 0 To .NonEmptyRowCount - 1
                Try
                    p1p2 = .GetValue(i, 1)
                Catch ex As Exception
                    p1p2 = ""
                    bDaten = False
                    isError.internal(1, "formOFD.ladeDaten(), (1)", ex)
                    ' Ends the whole load when the code cell cannot be read.
                    Exit For
                End Try
                Try

                    mBar.setSatz()
                    If p1p2 < seqVon Or p1p2 > seqBis Then
                        ' Out-of-range rows are copied to sheet 2 starting at column 0, without
                        ' the row number that toFehlerSheet puts in front.
                        vArr = .GetArray(i, 0, 1, 9)
                        With fs.Sheets(2)
                            .SetArray(.NonEmptyRowCount, 0, vArr)
                        End With
                        GoTo skipLine
                    Else
                        vArr = .GetArray(i, 0, 1, 10)
                        dsTyp = vArr(0, 2).ToString
                        bonStatus = CStr(vArr(0, 9))
                    End If
                Catch ex As Exception
                    bDaten = False
                    isError.internal(2, "formOFD.ladeDaten(), (1)", ex)
                    Exit For
                End Try
                Try
                    ' clear new array
                    clearNachArray(nArr)
                Catch ex As Exception
                    bDaten = False
                    isError.internal(3, "formOFD.ladeDaten(), (1)", ex)
                    Exit For
                End Try

                Try
                    ' */ mache Datensatz-Schlüssel
                    If (dsTyp = "FF") Then
                        ' Same key and time as in LadeDatenKopf, held for the following lines. The
                        ' FF row itself is not written.
                        bonSchluessel = vArr(0, Feld1) & "_" & vArr(0, Feld3)  ' kann erst nach dem vArr() gemacht werden 
                        b_zeit = Mid(vArr(0, Feld2), 1, 2) & ":" & Mid(vArr(0, Feld2), 3, 2)
                        GoTo skipLine
                    Else
                        ' Receipt key and time come from the last FF row. Before any FF row they
                        ' are empty.
                        nArr(0, DS_ID) = p1p2 & dsTyp
                        nArr(0, BON_ID) = bonSchluessel
                        nArr(0, P_ZEIT) = b_zeit
                        nArr(0, Z1) = bonStatus
                    End If
                Catch ex As Exception
                    bDaten = False
                    isError.internal(4, "formOFD.ladeDaten(), p1p2=" & p1p2 & dsTyp, ex)
                    Exit For
                End Try

                bInhalt = p1p2 & dsTyp

                ' */ einfache Konvertierung (1:1)
                Try
                    ' Head codes belong to LadeDatenKopf and are skipped here. ausBon_KOPF lists
                    ' the same codes as LadeDatenKopf's Select, apart from 73FF.
                    If ausBon_KOPF(bInhalt) Then GoTo skipLine
                Catch ex As Exception
                    bDaten = False
                    isError.internal(5, "formOFD.ladeDaten(), p1p2=" & p1p2 & dsTyp, ex)
                    Exit For
                End Try
                ds_zaehl += 1
                ' setze anzahl
                einschub += 1
                ' Every 500 records, cClass.MaxRows_Liste2 is called with the count so far: the
                ' 501st record resets einschub to 1 and passes 501, and the next call comes at
                ' 1001. Records that then go to the error sheet are counted too.
                If einschub > 500 Then
                    einschub = 1
                    cClass.MaxRows_Liste2(ds_zaehl, cECR_REG_Data.showRowAnz)
                End If
                ' untersuche die seqVon und verteile auf Arrays (Kopf/Pos)

                Try ' du musst eine schleife machen bis du ein high-value (bon_start) gefunden hast.
                    ' These codes are the ones ausBon_POS returns True for, so adding a line code
                    ' means adding it in both places. Codes 5502 to 5506 are marked cancelled on
                    ' top of the usual mapping.
                    Select Case bInhalt
                        Case "5102"
                            art_5102_(i)
                        Case "5103"
                            art_5102(i, vArr, nArr)
                        Case "5104"
                            art_5102(i, vArr, nArr)
                        Case "5105"
                            art_5105(i, vArr, nArr)
                        Case "5106"
                            art_5106(i, vArr, nArr)
                        Case "5118"
                            art_5102(i, vArr, nArr)
                        Case "5202"
                            art_5102(i, vArr, nArr)
                        Case "5203"
                            art_5102(i, vArr, nArr)
                        Case "5204"
                            art_5102(i, vArr, nArr)
                        Case "5205"
                            art_5105(i, vArr, nArr)
                        Case "5206"
                            art_5106(i, vArr, nArr)
                        Case "5402" ' MwstWechsel
                            art_5102(i, vArr, nArr)
                        Case "5502"
                            art_5102(i, vArr, nArr)
                            nArr(0, P_STORN) = "x"
                        Case "5503"
                            art_5102(i, vArr, nArr)
                            nArr(0, P_STORN) = "x"
                        Case "5504"
                            art_5102(i, vArr, nArr)
                            nArr(0, P_STORN) = "x"
                        Case "5505"
                            art_5105(i, vArr, nArr)
                            nArr(0, P_STORN) = "x"
                        Case "5506"
                            art_5106(i, vArr, nArr)
                            nArr(0, P_STORN) = "x"
                        Case "5A02"
                            art_5102(i, vArr, nArr)
                        Case "5A04"
                            art_5102(i, vArr, nArr)
                        Case "5B02"
                            art_5102(i, vArr, nArr)
                        Case "5B04"
                            art_5102(i, vArr, nArr)
                        Case "5C02"
                            art_5102(i, vArr, nArr)
                        Case "5C04"
                            art_5102(i, vArr, nArr)
                        Case "5D04"
                            art_5102(i, vArr, nArr)
                        Case "5D05"
                            art_5102(i, vArr, nArr)

                        Case Else
                            ' falls nicht erholt
                            toFehlerSheet(i, vArr)
                            ' Moves on to the next source row, skipping the write below.
                            Continue For
                    End Select
                Catch ex As Exception
                    bDaten = False
                    isError.internal(2, "formOFD.ladeDaten(), (1)", ex)
                    Exit For
                End Try
                ' erhöhe INDEX
                With ziel
                    ' erhöhe einschub
                    If einschub_z > .RowCount - 10 Then
                        ' Same growth rule as in LadeDatenKopf: 1000 more rows once fewer than ten
                        ' are left.
                        .RowCount = .RowCount + 1000
                    End If

                    ' verlade array
                    .SetArray(einschub_z, 0, nArr)
                    einschub_z += 1
                End With
' Target of the GoTo jumps: the row is dropped and the loop goes on to the next source row.
skipLine:
            Next
        End With
        With ziel
            .RowCount = .NonEmptyRowCount
            ' A loop error sets bDaten False, but it turns True again here if any row was written
            ' before the error.
            If .RowCount > 0 Then bDaten = True
            ' finish
            .Columns(-1).Locked = True
        End With
        mBar.Close(True)
    End Sub

    ''' <summary>
    ''' Appends the record below the last non-empty row of the error sheet, with the source row
    ''' index in column 0 and the record from column 1. Sheet 3 serves LadeDatenKopf and sheet 2
    ''' serves LadeDaten, chosen by aktSheet_Kopf. Failures here are swallowed, so logging never
    ''' stops a load.
    ''' </summary>
    Private Sub toFehlerSheet(ByVal row As Integer, ByVal arr(,) As Object)

        Dim idx As Integer = IIf(aktSheet_Kopf, 3, 2)
        Try
            With fs.Sheets(idx)

                Dim lastRow As Integer = .NonEmptyRowCount
                .SetValue(lastRow, 0, row.ToString)
                .SetArray(lastRow, 1, arr)
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Turns the record's rate number into the VAT value held in aVat. Nothing or empty text falls
    ''' back to cDaten.ohneMwst; the text is then converted to Integer and used as the index. For
    ''' example, "2" gives aVat(2), the value from row 1 of Form1's VAT sheet. Non-numeric text or a
    ''' number outside 0 to 4 throws to the caller.
    ''' </summary>
    Private Sub setTaxWert(ByVal Steuer As Object, ByRef nach As Object)
        Dim zahl As Integer

        Dim nArray As String = cDaten.ohneMwst
        ' hole Value
        If Not IsNothing(Steuer) Then If Steuer.ToString <> "" Then nArray = Steuer.ToString
        ' Implicit conversion from String to Integer; it throws for non-numeric text.
        zahl = nArray

        nArray = aVat(zahl)

        nach = nArray

    End Sub

    ' alt, ist so nicht richtig
    Private Sub setTaxWert_(ByVal von As Object, ByRef nach As Object)
        Dim iSteuer As Integer

        If IsNothing(von) Then
        End If

        If von.ToString = "" Then von = "1"
        iSteuer = von
        von = aVat(iSteuer)
        nach = von
    End Sub

    ''' <summary>
    ''' Empties every column of the single output row. nArr is reused for all records, so values a
    ''' handler does not set would otherwise carry over from the previous record.
    ''' </summary>
    Private Sub clearNachArray(ByRef arr(,) As Object)
        Dim i As Integer = 0
        For i = 0 To arr.GetUpperBound(1)
            arr(0, i) = ""
        Next
    End Sub

    ''' <summary>
    ''' Shows the clicked row counted from 1, while the sheet counts from 0.
    ''' </summary>
    Private Sub fs_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles fs.CellClick
        ts_Label1.Text = "Zeile: " & e.Row + 1
    End Sub

    ''' <summary>
    ''' True for the line codes that LadeDaten maps. The empty cases keep the True set first, and
    ''' only Case Else returns False. LadeDatenKopf skips these codes.
    ''' </summary>
    Private Function ausBon_POS(ByVal p1p2 As String) As Boolean    ' alle InhaltsDat, die daten verdichten uns sich nicht selbst protokollieren
        ausBon_POS = True
        Select Case p1p2
            Case "5102" ' Startbon

            Case "5103" ' Bon, ohne Kassivorgang

            Case "5104" '  Starttraingsbon

            Case "5105" '  Stornierung eines POS durch Kellner

            Case "5106" '  Storno alles "vor Pos 14"

            Case "5118" '  Lösche Preis-Menge

            Case "5202" ' Startlieferantenbon

            Case "5203" ' Lieferantenbon ohne Kassenvorgang

            Case "5204" ' Startlieferantentrainingsbon

            Case "5205" '  Storno eines pos. im Kellnerbon

            Case "5206" '  Storno vor Pos. 14

            Case "5402" '  Startbon

            Case "5502" '  Bon ohne Kassenvorgang

            Case "5503" '  Start Trainings Bon

            Case "5504" '  Stornivorgang

            Case "5505" ' Lösche Kellnerzeilen

            Case "5506" ' Storno vor Pos 14

            Case "5A02" ' Startlieferantentrainingsbon

            Case "5A04"

            Case "5B02"

            Case "5B04"

            Case "5C02"

            Case "5C04"

            Case "5D04"

            Case "5D05"

            Case Else
                ausBon_POS = False
        End Select
    End Function

    ''' <summary>
    ''' True for the head codes that LadeDatenKopf maps or drops, which LadeDaten then skips. Works
    ''' the same way as ausBon_POS. A non-FF code in neither list ends up on the error sheet of both
    ''' loads.
    ''' </summary>
    Private Function ausBon_KOPF(ByVal p1p2 As String) As Boolean
        ausBon_KOPF = True

        Select Case p1p2

            Case "5107" ' Eingang Stammdaten zur Registrierzeile

            Case "510C" ' Eingang Text aus Registrierung/Funktionstaste - String (String Liste) (1 Byte)
                'in Eingang Text aus Registrierung
                ' <<enthält auch <UMSATZSTEUER 3 Zeichen>

            Case "510D" ' Eingang einzelner Prozentwert bei einem RAB-Pos

            Case "510E" ' Eingang Prozentwert für einen einzelnen Pos.

            Case "510F" ' Eingang Umsatz-Einzelsumme für einen Pos.

            Case "5110" ' do

            Case "5111" ' do

            Case "5112" ' do

            Case "5113" ' do

            Case "5115" ' Zwischensumme

            Case "5117" ' Eingang Zahlung bar oder Scheck

            Case "511A" ' Beleg Void Mode

            Case "511E" ' Eingang Zahlung nicht bar oder Scheck

            Case "51F1" 'Eingang Fremdwährung (4 Byte-Daten als Binär-Zahl. 3-Letztiziffern ohne Dezimalpunkt)
                'In CardSystem-Daten schicken

            Case "51F3" ' Kreditkarte

            Case "5207" '  MwSt. für einen Beleg

            Case "520C" '  Eingang Text aus Registrierung/Funktionstaste - String (String Liste) (1 Byte)

            Case "520F" ' Einzelsumme der ausgebuchten Umsätze für einen Pos.

            Case "5210" '  Eingang Barumsatz für einen Pos

            Case "5211" ' .. anderer

            Case "5212" '  .. anderer

            Case "5213" ' .. anderer

            Case "5215" '  Zwischensumme

            Case "5217" '  Eingang Zahlung bar oder Scheck

            Case "521A" ' Bon Void Mode

            Case "5401" '  Bon-Zwischenvorgang Operator-Vertreter/-Manager

            Case "550C" ' Storno-Registrierung

            Case "5515" ' Stornierung durch Kellner

            Case "55F1" ' Fremdwährung Stornierung

            Case "5A07" ' MwST-Totalisator-Daten eines Bons

            Case "5B07" ' MwST-Totalisator-Daten eines Bons

            Case "5C07" ' MwST-Totalisator-Daten eines Bons

            Case "5A01" '  Tischnummer

            Case "5B01" ' Tischnummer

            Case "5C01" ' Pers.Nummer und Tischnummer

            Case "5A28" ' Bedienung Tisch/Pers.Nummer

            Case "5B28" ' Bedienung Tisch/Pers.Nummer

            Case "5A2A" ' Aktueller Kellnersaldo

            Case "5B2A" ' Aktueller Kellnersaldo

            Case "5A23" ' Aktueller Kellnersaldo

            Case "5B23" ' Aktueller Kellnersaldo

            Case "5A0F" '  Eingang Umsatz-Einzelsumme für einen Pos.

            Case "5A10" '  Eingang Umsatz-Einzelsumme für einen Pos.

            Case "5A11" '  Eingang Umsatz-Einzelsumme für einen Pos.

            Case "5B0F" '  Eingang Umsatz-Einzelsumme für einen Pos.

            Case "5B10" '  Eingang Umsatz-Einzelsumme für einen Pos.

            Case "5B11" '  Eingang Umsatz-Einzelsumme für einen Pos.

            Case "5C0F" '  Eingang Umsatz-Einzelsumme für einen Pos.

            Case "5C10" '  Eingang Umsatz-Einzelsumme für einen Pos.

            Case "5C11" '  Eingang Umsatz-Einzelsumme für einen Pos.

            Case "5C15" '  .. anderer

            Case "5C2E" '  Eingang Bewirtungsbeleg

            Case "5A26" ' Information über gelöschte Pos

            Case "5B26" ' Information über gelöschte Pos

            Case "5A29" ' Bedienung an anderen Tisch umbuchen

            Case "5B29" ' Bedienung an anderen Tisch umbuchen

            Case "5A20" ' Bedienung storniert

            Case "5B20" ' Bedienung storniert

            Case "5D01" ' Stornierung am Tisch

            Case "7001" ' Bediener-Anmeldung

            Case "7101" ' Bediener-Abmeldung

            Case "7201" ' Pers.-Codeänderung

            Case Else
                ausBon_KOPF = False
        End Select

    End Function

End Class
