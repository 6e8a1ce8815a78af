' Shared helpers for a WinForms program that loads, filters, counts and exports data held in
' FarPoint Spread sheets on several forms. LadeMwst reads a binary tax file in fixed 23-byte
' records into Form1's fsMwst sheet. copyToSheet2 and copyToSheet3 copy rows from a source sheet
' into a target sheet when they fall within a start row, an end date and a program-number range,
' then record row counts in column 1 of the overview sheet Form1.fs0.Sheets(0). copyToSheet3 and
' exportSheet take their sheets, names and file name from the shared copyDaten fields, so those
' must be set before either is called. The date searches compare column 0 as strings, so they rely
' on that column holding dates in a sortable text form, in ascending order. showInfo reports
' progress in a status label and pumps the message loop so the label repaints during long work.
Imports System.IO
Imports PelneLin
Imports Tools

Public Class cClass


    ''' <summary>
    ''' Points to Form1.ts_Label3; showInfo assigns it again on every call before using it.
    ''' </summary>
    Private Shared showText As ToolStripStatusLabel = Nothing

    ''' <summary>
    ''' Prefix for the error text reported by PfadAnlegen.
    ''' </summary>
    Private Shared errHead As String = "KonvToFin.cClass.(alles.vb)."

    Public Shared Sub setFormTitel()
        Dim Aid As String = " v." & My.Settings.setupVersion & ", " & My.Settings.setupDate
        My.Forms.Form1.Text = "  < Konvertierung der EjALL-Daten zur Auswertung ..... > , " & Aid
        My.Forms.Form2.Text = "  < Vorlagen >"
        My.Forms.Form3b.Text = "  < Logbuch des Export-Vorgangs >"
    End Sub

    ''' <summary>
    ''' Builds the tax file path by putting the text of prog.mwstListe in place of "@" in the Ini
    ''' folder path. For example, if mwstListe renders as 2, the file is tax2.pgm in that folder.
    ''' </summary>
    Private Shared Function retMwstFile() As String
        Dim datei As String
        Dim pfad As String = cProg.Pfad.Ini
        datei = pfad + "tax@.pgm"
        Return datei.Replace("@", prog.mwstListe.ToString)
    End Function

    ''' <summary>
    ''' A row and column of -1 address the whole sheet, so every cell is cleared while RowCount and
    ''' ColumnCount stay as they are.
    ''' </summary>
    Private Shared Sub clearSheet(ByRef sheet As FarPoint.Win.Spread.SheetView)
        With sheet
            .ClearRange(-1, -1, .RowCount, .ColumnCount, True)
        End With
    End Sub

    ''' <summary>
    ''' Only shows a message box and returns True. LadeMwst returns this result when it succeeds.
    ''' </summary>
    Private Shared Function fillSheet_VollHalbOhne__(ByRef sheet As FarPoint.Win.Spread.SheetView) As Boolean
        fillSheet_VollHalbOhne__ = False

        MsgBox("Mwst; Definitionen voll/Halb/Ohne nicht mehr benötigt !!??")
        Return True

    End Function

    ''' <summary>
    ''' err is ByRef and is only set on failure: 1 means no path (the sheet is also cleared), 2
    ''' means the file is missing, 3 means a record could not be read, 4 means conversion or writing
    ''' to the sheet failed. Because err is not reset here, a caller that passes a positive value
    ''' gets False even after a clean load. Rows written before a failure stay in the sheet.
    ''' </summary>
    Public Shared Function LadeMwst(ByRef err As Integer) As Boolean
        LadeMwst = False
        Dim sheetMwst As FarPoint.Win.Spread.SheetView = My.Forms.Form1.fsMwst.Sheets(0)
        Dim fullfileName As String = retMwstFile()

        ' Each record is 18 text bytes, then a 4-byte tax number, then a 1-byte flag, 23 bytes in
        ' all. These buffers are reused for every record.
        Dim MWString(17) As Byte
        Dim MwNrByte(3) As Byte
        Dim DreieckByte(0) As Byte
        Dim daten() As Byte
        Dim i As Integer = 0
        Dim anz As Integer = 0
        Dim curRecord(0, 2) As Object

        If String.IsNullOrEmpty(fullfileName) Then
            cMBox.Fehler(10, fullfileName)
            err = 1
            Call clearSheet(sheetMwst)
        ElseIf Not System.IO.File.Exists(fullfileName) Then
            cMBox.Fehler(11, fullfileName)
            err = 2
        Else


            daten = System.IO.File.ReadAllBytes(fullfileName)
            My.Forms.Trace.ShowX("tax.pgm, bytes", daten.GetLength(0))


            ' If the file length is not a multiple of 23, Array.Copy throws on the last partial
            ' record. That sets err to 3 and ends the loop.
            Do While i < daten.GetLength(0)

                Try
                    Array.Copy(daten, i, MWString, 0, 18)
                    i = i + 18
                    Array.Copy(daten, i, MwNrByte, 0, 4)   'MwstNr
                    i = i + 4
                    Array.Copy(daten, i, DreieckByte, 0, 1)
                    i = i + 1
                Catch ex As Exception
                    isError.Internal(1, " cClass.LadeMwst(err)", "#1", ex)
                    err = 3
                    Exit Do
                End Try

                My.Forms.Trace.ShowX("tax.pgm, nach copy, text , i=", i, Konv.Bytes_Text(MWString))

                Try
                    curRecord(0, 0) = Konv.Bytes_Text(MWString)
                    ' convNK turns the integer into text with three decimals after a comma. For
                    ' example, 19000 becomes "19,000".
                    curRecord(0, 1) = convNK(Konv.Bytes_Long(MwNrByte))
                    ' A flag byte of 0 shows "excl."; any other value shows "incl.".
                    curRecord(0, 2) = IIf(DreieckByte(0) = 0, "excl.", "incl.")
                Catch ex As Exception
                    isError.Internal(1, " cClass.LadeMwst(err)", "#2", ex)
                    err = 4
                    Exit Do
                End Try
                Try
                    ' anz is both the target row and the number of records loaded, so record n
                    ' goes into row n-1, columns 0 to 2.
                    sheetMwst.SetArray(anz, 0, curRecord)
                    anz = anz + 1
                    My.Forms.Trace.ShowX("row=", anz, curRecord(0, 0).ToString, curRecord(0, 1).ToString, curRecord(0, 2).ToString)
                Catch ex As Exception
                    isError.Internal(1, " cClass.LadeMwst(err)", "#3", ex)
                    err = 4
                    Exit Do
                End Try

            Loop

            If err <= 0 Then
                LadeMwst = fillSheet_VollHalbOhne__(sheetMwst)
                ' The result is also stored in prog.mwstListeOK, where other code can read whether
                ' the tax list loaded.
                prog.mwstListeOK = LadeMwst

                My.Forms.Trace.ShowX("Ende: ", TimeOfDay)
            End If
        End If
    End Function

    ''' <summary>
    ''' Puts a comma before the last three digits and relies on the Mid calls. 19000 gives "19"
    ''' &amp; "," &amp; "000" = "19,000", and 500 gives ",500". For 5, Mid gets a negative length
    ''' and throws; the error is reported and "5" is returned unchanged. 0 is handled separately as
    ''' "0,000".
    ''' </summary>
    Private Shared Function convNK(ByVal wert As Long) As String
        Dim kommaZ As Integer
        Dim m As String = wert.ToString

        kommaZ = m.Length

        If wert = 0 Then
            m = "0,000"
        Else
            Try
                m = Mid(m, 1, kommaZ - 3) & "," & Mid(m, kommaZ - 2)
            Catch ex As Exception
                cMBox.intErr(0, ">" & m, ex)
            End Try
        End If



        Return m


    End Function


    ''' <summary>
    ''' row stays -1 when no match is found. A 10-character date is first converted with sortDatum
    ''' so it compares as a string against column 0. The first row whose column 0 value is not
    ''' earlier than vonDatum wins, which assumes column 0 is in ascending order.
    ''' </summary>
    Public Shared Sub ersterDatenSatz(ByVal Sheet As FarPoint.Win.Spread.SheetView, ByVal vonDatum As String, ByRef row As Integer)
        Dim aktDatum As String = ""
        Dim i As Integer = 0

        row = -1

        If vonDatum.Length = 10 Then
            vonDatum = PelneLin.Konv.sortDatum(vonDatum)
        End If
        My.Forms.Trace.ShowX("suche, vonDatum", vonDatum)

        Try
            With Sheet
                For i = 0 To .NonEmptyRowCount
                    aktDatum = .GetValue(i, 0)
                    If vonDatum <= aktDatum Then
                        row = i
                        Exit For
                    End If
                Next i
            End With

        Catch ex As Exception
            PelneLin.isError.Internal(0, "cClass.(calles.vb)ersterdatenSatz(), i=" & i, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one cell of the overview sheet on Form1. Errors are reported, not thrown.
    ''' </summary>
    Public Shared Sub toSheet0(row As Integer, col As Integer, s As String)
        Dim sheet As FarPoint.Win.Spread.SheetView = My.Forms.Form1.fs0.Sheets(0)

        Try
            sheet.SetValue(row, col, s.ToString)
        Catch ex As Exception
            PelneLin.isError.Internal(0, "cClass.toSheet0()", ex)
        End Try

    End Sub
    ''' <summary>
    ''' Returns def when the cell is empty or cannot be read; otherwise returns the cell's text.
    ''' </summary>
    Public Shared Function fromSheet0(row As Integer, col As Integer, def As String) As String
        Dim sheet As FarPoint.Win.Spread.SheetView = My.Forms.Form1.fs0.Sheets(0)
        fromSheet0 = def

        Try
            If Not IsNothing(sheet.GetValue(row, col)) Then
                fromSheet0 = sheet.GetValue(row, col).ToString
            End If
        Catch ex As Exception
            PelneLin.isError.Internal(0, "cClass.fromSheet0()", ex)
        End Try

    End Function


    ''' <summary>
    ''' On OK, pfad gets the chosen folder with a trailing backslash so callers can append file
    ''' names directly. On cancel, pfad keeps its old value and the result is False.
    ''' </summary>
    Public Shared Function sucheZielPfad(ByRef pfad As String) As Boolean
        Dim ordnerDialog As New FolderBrowserDialog
        Dim dr As DialogResult = DialogResult.None

        With ordnerDialog
            ' Ausgangspunkt der Suche festlegen
            .RootFolder = Environment.SpecialFolder.MyComputer

            ' Dialog öffnen
            dr = .ShowDialog

            ' Auswerten
            If dr = DialogResult.OK Then
                pfad = .SelectedPath + "\"
            End If

            .Dispose()
        End With
        ordnerDialog = Nothing

        Return (dr = DialogResult.OK)


    End Function

    Public Shared Sub MaxRows_Liste(ByVal index As Integer)
        Dim Anz As Long = 0

        Try
            ' Sheets above index 1 are counted on Form5 and the others on Form2. The count goes
            ' into column 1 of the overview row equal to index.
            If index > 1 Then
                Anz = My.Forms.Form5.fs.Sheets(index).NonEmptyRowCount
            Else
                Anz = My.Forms.Form2.fs.Sheets(index).NonEmptyRowCount
            End If
            With My.Forms.Form1.fs0.Sheets(0)
                .SetValue(index, 1, Anz)
            End With

        Catch ex As Exception
            cMBox.intErr(0, " Fehler in cClass.MaxRows_Liste()", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Puts the sheet's number of non-empty rows into column 1 of the given overview row. The
    ''' overload below writes a count supplied by the caller instead.
    ''' </summary>
    Public Shared Sub MaxRows_Liste2(ByVal sheet As FarPoint.Win.Spread.SheetView, ByVal row As Integer)
        Dim Anz As Long = 0

        Try
            Anz = sheet.NonEmptyRowCount


            With My.Forms.Form1.fs0.Sheets(0)
                .SetValue(row, 1, Anz)
            End With

        Catch ex As Exception
            cMBox.intErr(0, "cClass.MaxRows_Liste2()", ex)
        End Try
    End Sub
    Public Shared Sub MaxRows_Liste2(maxrows As Long, ByVal row As Integer)

        Try
            With My.Forms.Form1.fs0.Sheets(0)
                .SetValue(row, 1, maxrows)
            End With

        Catch ex As Exception
            cMBox.intErr(0, "cClass.MaxRows_Liste2()", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Setting RowCount to 0 and then to 100 drops all rows with their contents and leaves 100
    ''' empty rows. The ByRef overload above clears cells but keeps the row count.
    ''' </summary>
    Public Shared Sub clearSheet(ByVal sheet As FarPoint.Win.Spread.SheetView, ByVal Index As Integer)

        With sheet
            .RowCount = 0
            .RowCount = 100
        End With

    End Sub


    ''' <summary>
    ''' Resets every sheet on Form5.fs in the same way, to 100 empty rows.
    ''' </summary>
    Public Shared Sub clearAllFilterSheet()
        Dim i As Integer = 0

        With My.Forms.Form5.fs
            For i = 0 To .Sheets.Count - 1
                With .Sheets(i)
                    .RowCount = 0
                    .RowCount = 100
                End With
            Next
        End With

    End Sub

    ''' <summary>
    ''' Sets to zero the count column of each overview row named by a class's showRowAnz.
    ''' </summary>
    Public Shared Sub setAllFilterAnz_0()

        With My.Forms.Form1.fs0.Sheets(0)
            .SetValue(cECR_REG_All.showRowAnz, 1, 0)
            .SetValue(cECR_Pgm.showRowAnz, 1, 0)
            .SetValue(cECR_Report.showRowAnz, 1, 0)
            .SetValue(cECR_REG_Data.showRowAnz, 1, 0)
            .SetValue(cECR_REG_Head.showRowAnz, 1, 0)
            .SetValue(cECR_Bon.showRowAnz, 1, 0)
            .SetValue(cECR_FF.showRowAnz, 1, 0)
            .SetValue(cPC_Pgm.showRowAnz, 1, 0)
            .SetValue(cPC_FF.showRowAnz, 1, 0)
        End With


    End Sub

    ''' <summary>
    ''' Blocks the calling thread, which here is the UI thread, so the form does not respond while
    ''' it waits.
    ''' </summary>
    Public Shared Sub sleeps(ByVal mSec As Integer)
        System.Threading.Thread.Sleep(mSec)
    End Sub

    Public Shared Sub showInfo()
        showInfo("", True)
    End Sub
    Public Shared Sub showInfo(ByVal txt As String)
        showInfo(txt, False)
    End Sub
    ''' <summary>
    ''' With no text, bLeer is True and the label turns Snow; with text it turns LightYellow. The
    ''' Static font is created once and shared by all calls. DoEvents makes the new text visible at
    ''' once, even inside long loops.
    ''' </summary>
    Public Shared Sub showInfo(ByVal txt As String, ByVal bLeer As Boolean)
        Static Ferdana As New Font("Ferdana", 9)


        showText = My.Forms.Form1.ts_Label3
        With showText
            .BackColor = IIf(bLeer, Color.Snow, Color.LightYellow)
            .ForeColor = Color.Red
            .Text = txt
            .Font = Ferdana
        End With

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' With nachUnten, the first row from the top whose column 0 is not earlier than datum is
    ''' taken. Otherwise the last non-empty row whose column 0 is not later than datum is taken. For
    ''' dates 1, 3, 5 and datum 4, the forward search gives row 2 and the backward search gives row
    ''' 1. row is only set when a match is found, which is also when True is returned.
    ''' </summary>
    Public Shared Function sucheDatumSatz(ByVal sheet As FarPoint.Win.Spread.SheetView, ByVal datum As String, ByRef row As Long, ByVal nachUnten As Boolean) As Boolean
        sucheDatumSatz = False

        Dim i As Long = 0
        Dim anz As Long = 0


        My.Forms.Trace.ShowX("suche.. datum, sheet", datum, sheet.SheetName, nachUnten)
        Try
            With sheet
                If nachUnten Then
                    For i = 0 To .RowCount - 1
                        If datum <= .GetValue(i, 0) Then
                            row = i
                            sucheDatumSatz = True
                            Exit For
                        End If
                    Next i
                End If
                If Not nachUnten Then
                    For i = .NonEmptyRowCount - 1 To 0 Step -1
                        If datum >= .GetValue(i, 0) Then
                            row = i
                            sucheDatumSatz = True
                            Exit For
                        End If
                    Next i
                End If

            End With
        Catch ex As Exception
            isError.Internal(0, "KonvToFin.(cAlles.vb)cClass.sucheDatumSatz()", ex)
        End Try
    End Function

    ''' <summary>
    ''' File names are the part after the last backslash. They are appended directly to the label
    ''' text, so that text must end with a backslash. Each copy has its own Try, so a failure on the
    ''' PC file does not stop the ECR file. The result is True even when a copy failed.
    ''' </summary>
    Public Shared Function exportOriginal() As Boolean
        exportOriginal = False

        Dim fullPfad_PC As String = ""
        Dim fullPfad_ECR As String = ""
        Dim Datei_PC As String = ""
        Dim Datei_ECR As String = ""

        fullPfad_PC = PelneLin.Pfade.aktKasse.fileEjALL_PC
        fullPfad_ECR = PelneLin.Pfade.aktKasse.fileEjALL_ECR
        Dim zielPath As String = My.Forms.Form1.lb_ExportPfad.Text
        Dim slashPos As Integer = 0


        slashPos = InStrRev(fullPfad_PC, "\")
        Datei_PC = Mid(fullPfad_PC, slashPos + 1)

        slashPos = InStrRev(fullPfad_ECR, "\")
        Datei_ECR = Mid(fullPfad_ECR, slashPos + 1)

        Call showInfo("Export von Original < " & Datei_PC & " >  in das Export-Verzeichnis")
        Application.DoEvents()

        Try
            ' The old copy is deleted first because File.Copy without overwrite throws when the
            ' target exists. File.Delete does not throw when the file is absent.
            File.Delete(zielPath & Datei_PC)
            File.Copy(fullPfad_PC, zielPath & Datei_PC)
        Catch ex As Exception
            cMBox.intErr(0, "cAlles.exportOriginal(), Fehler beim Kopieren", ex)
        End Try
        Call showInfo("Export von Original < " & Datei_ECR & " >  in das Export-Verzeichnis")
        Try
            File.Delete(zielPath & Datei_ECR)
            File.Copy(fullPfad_ECR, zielPath & Datei_ECR)
        Catch ex As Exception
            cMBox.intErr(0, "cAlles.exportOriginal(),Fehler beim Kopieren", ex)
        End Try

        ' The pause keeps the message readable before showInfo() clears it.
        Call sleeps(1500)


        Call showInfo()
        Application.DoEvents()
        exportOriginal = True

    End Function

    ''' <summary>
    ''' Exports copyDaten.nachSheet as text, with tab-separated columns and CRLF line ends, into the
    ''' till's export folder. On failure the file name is appended to txt, so a caller can collect
    ''' all failed files in one string across several calls.
    ''' </summary>
    Public Shared Function exportSheet(ByRef txt As String) As Boolean
        exportSheet = False

        Dim sheet As FarPoint.Win.Spread.SheetView = copyDaten.nachSheet
        Dim sheetName As String = copyDaten.nachSheetName
        Dim Datei As String = copyDaten.FileName
        Dim pfad As String = cProg.Kasse.Pfad.Export
        Dim ziel As String = pfad + Datei


        Dim flags As FarPoint.Win.Spread.TextFileFlags = 0
        Dim incHead As FarPoint.Win.Spread.Model.IncludeHeaders = 1

        Call showInfo("Export von <" & sheetName & ">  in die Datei: " & Datei)
        Application.DoEvents()

        With sheet
            exportSheet = .SaveTextFile(ziel, flags, incHead, vbCrLf, vbTab, "")
        End With

        If Not exportSheet Then
            cMBox.Fehler(55, sheetName, ziel)
            txt = txt + Datei
        End If
        Call sleeps(1500)

        Call showInfo()
        Application.DoEvents()
    End Function

    ''' <summary>
    ''' Removes one trailing backslash before the checks. The result is whether the folder exists
    ''' afterwards, so an already existing folder also gives True.
    ''' </summary>
    Public Shared Function PfadAnlegen(ByVal pfad As String) As Boolean
        PfadAnlegen = False

        Try

            If pfad.EndsWith("\") Then
                pfad = Mid(pfad, 1, pfad.Count - 1)
            End If

            If Not Directory.Exists(pfad) Then
                Directory.CreateDirectory(pfad)
            End If

            PfadAnlegen = Directory.Exists(pfad)

        Catch ex As Exception
            isError.Internal(0, errHead & "PfadAnlegen", ex)

        End Try

    End Function

    Public Shared Function sheetExport__y(ByVal sheet As FarPoint.Win.Spread.SheetView, ByVal Index As Integer, ByRef errX As String) As Boolean
        sheetExport__y = False

    End Function

    ''' <summary>
    ''' FileInfo.Length throws when the file does not exist; the exception is not caught here.
    ''' </summary>
    Public Shared Function retFileSize(datei As String) As Long
        Return (New FileInfo(datei).Length)
    End Function

    ''' <summary>
    ''' i is a 1-based field number in tab-separated data. For "a&lt;Tab&gt;b&lt;Tab&gt;c", i=2
    ''' gives "b". i=4 or i=0 is out of range: def is returned, the error is reported and i is set
    ''' to 0. Empty data also gives def and i=0, without an error.
    ''' </summary>
    Public Shared Function extFeld(ByVal data As String, ByRef i As Integer, ByVal def As String) As String
        extFeld = ""
        Dim x() As String = Split(data, vbTab)

        If data.Length = 0 Then
            i = 0
            Return def
        Else
            Try
                extFeld = x(i - 1)
            Catch ex As Exception
                extFeld = def
                i = 0
                PelneLin.isError.Internal(0, "KonvToFin.(cAlles.vb)cClass.extFeld()", ex)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Builds seven sheets (i from 0 to 6) on Form5.fs. The first replaces sheet 0 and the other
    ''' six are appended, so each further call adds six more sheets. Every sheet is locked against
    ''' editing and gets skin 1.
    ''' </summary>
    Public Shared Sub setDatenSpread()
        Dim i As Integer = 0
        Dim fpSpread As FarPoint.Win.Spread.FpSpread = Nothing
        Dim sheetView As FarPoint.Win.Spread.SheetView
        Dim nname() As String = My.Forms.Form1.SheetNames
        Dim VertikaleBalken As FarPoint.Win.Spread.ScrollBarButtons = FarPoint.Win.Spread.ScrollBarButtons.PageUpDown + FarPoint.Win.Spread.ScrollBarButtons.LineUpDown + FarPoint.Win.Spread.ScrollBarButtons.BoxUpDown

        Try
        Catch ex As Exception
            cMBox.intErr(0, "KonToFin.cClass.setDatenSpread(), Blatt anlegen", ex)
        End Try

        Try
            fpSpread = My.Forms.Form5.fs

            With fpSpread
                DirectCast(.VerticalScrollBar, FarPoint.Win.Spread.FpScrollBar).Buttons = VertikaleBalken
                .TabStripRatio = 0.6
                .TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.AsNeeded
                i = 0
                Do
                    sheetView = New FarPoint.Win.Spread.SheetView
                    sheetView = newSheet.makeIT()
                    sheetView.Visible = True
                    sheetView.Columns(-1).Locked = True
                    fsTools.LadeSheetSkin(sheetView, 1)
                    fsTools.ResizeNotAllowed(sheetView, True, False)
                    If i > 0 Then
                        .Sheets.Add(sheetView)
                    Else
                        .Sheets(0) = sheetView
                    End If
                    i = i + 1
                Loop Until i > 6
            End With
        Catch ex As Exception
            cMBox.intErr(1, "KonToFin.cClass.setDatenSpread(), Blatt anlegen", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies rows from copyDaten.vonSheet, starting at copyDaten.vonRow, into copyDaten.nachSheet.
    ''' The target is always cleared first and renamed. When vonRow is -1 it is left with 2 empty
    ''' rows and nothing is copied. bDaten is only ever set to True here, so the caller must reset
    ''' it.
    ''' </summary>
    Public Shared Sub copyToSheet3(ByRef bDaten As Boolean, ByRef bisRow As Long)
        Dim MyArray(,) As Object = Nothing
        Dim aktdatum As String = ""
        Dim bisdatum As String = copyDaten.bisDatum
        Dim i As Integer = 0

        Dim vonSheet As FarPoint.Win.Spread.SheetView = copyDaten.vonSheet
        Dim nachSheet As FarPoint.Win.Spread.SheetView = copyDaten.nachSheet
        Dim AnzeigeBalken As New Tools.AnzeigeBalken
        Dim BonSheet As Boolean = copyDaten.BonSheet
        Dim datenRow As Integer = 0
        Dim nachsheetname As String = copyDaten.nachSheetName
        Dim vonRow As Integer = copyDaten.vonRow
        Dim vonP1 As String = copyDaten.vonP1
        Dim bisP1 As String = copyDaten.bisP1
        Dim bisDat As Boolean = bisdatum.Length > 0
        Dim Status As String = ""

        AnzeigeBalken.ProgressBarTS = My.Forms.Form1.ts_ProgressBar

        With nachSheet
            .ClearRange(0, 0, .RowCount, .ColumnCount, True)
            .RowCount = 2
            .SheetName = nachsheetname
            My.Forms.Trace.ShowX(.SheetName, copyDaten.nachSheetIndex, My.Forms.Form5.fs.Sheets.IndexOf(nachSheet))
        End With

        If vonRow = -1 Then

            Exit Sub
        End If

        MyArray = New Object(0, 9) {}

        Try
            With vonSheet

                ' The progress bar counts the rows from vonRow to the last non-empty row, one step
                ' per row read.
                AnzeigeBalken.setMaxWert = .NonEmptyRowCount - vonRow
                AnzeigeBalken.Start()

                ' Stops at the first row whose date is after bisdatum (an empty one copies all),
                ' so column 0 must be in ascending order. bisRow tracks the last row within the
                ' date range, including rows skipped by the program filter.
                For i = vonRow To .NonEmptyRowCount - 1
                    aktdatum = .GetValue(i, 0)
                    If bisDat And bisdatum < aktdatum Then
                        My.Forms.Trace.ShowX("copySheet(), i,vonRow, aktRow, bisdatum, aktdatum", vonRow, i, bisdatum, aktdatum)
                        Exit For
                    Else
                        bisRow = i
                    End If

                    AnzeigeBalken.setSatz()

                    ' Bon sheets keep the program number in column 2 and other sheets in column 1.
                    Status = IIf(BonSheet, .GetValue(i, 2), .GetValue(i, 1))
                    ' The range test compares strings, so "10" passes the range "1" to "9",
                    ' because "10" sorts between them.
                    If Status < vonP1 Or Status > bisP1 Then
                        Continue For
                    End If

                    ' Takes columns 0 to 8 of one row as a 1x9 block.
                    MyArray = .GetArray(i, 0, 1, 9)

                    With nachSheet
                        datenRow = .NonEmptyRowCount
                        ' The target grows in steps of 1000 rows whenever fewer than 10 spare rows
                        ' are left, so SetArray never writes past RowCount.
                        If datenRow > .RowCount - 10 Then
                            .RowCount += 1000
                        End If

                        .SetArray(datenRow, 0, MyArray)
                        bDaten = True
                    End With
                Next i
            End With

            With nachSheet
                ' Trims the target to its data plus one empty row.
                .RowCount = .NonEmptyRowCount + 1
                .Columns(-1).Locked = True
            End With
        Catch ex As Exception
            isError.Internal(0, "cClass.(cAlles.vb).copyToSheet3(), i=" & i.ToString, ex)
        End Try
        AnzeigeBalken.Close(True)

    End Sub

    ''' <summary>
    ''' The program range comes from Form1.P1_Von and P1_Bis at position index. The start row and
    ''' end date apply only when Form1.DatumFilter.isFilter is set; otherwise copying starts at row
    ''' 0 with no date limit. Index 7 reads the program number from column 2 instead of column 1.
    ''' </summary>
    Public Shared Sub copyToSheet2(ByVal MainSheet As FarPoint.Win.Spread.SheetView, ByVal zielSheet As FarPoint.Win.Spread.SheetView, ByVal index As Integer, ByVal isECR As Boolean)


        Dim MyArray(,) As Object = Nothing
        Dim aktRow As Long = 0


        Dim datenRow As Integer = 0
        Dim RowIt As Long = 0

        Dim vonP1 As String = My.Forms.Form1.P1_Von(index)
        Dim bisP1 As String = My.Forms.Form1.P1_Bis(index)
        Dim vPrgArt As String = ""

        MyArray = New Object(1, 8) {}

        With zielSheet
            .ClearRange(0, 0, .RowCount, .ColumnCount, True)
        End With

        Dim datum2 As String = ""
        Dim vonRow As Long = 0
        Dim gefDatum1 As Boolean = False

        With My.Forms.Form1
            If .DatumFilter.isFilter Then
                vonRow = IIf(isECR, .DatumFilter.ECR.vonRow, .DatumFilter.PC.vonRow)
                datum2 = .DatumFilter.Datum2
                gefDatum1 = True

            End If
        End With


        ' With no start row, only the overview count is refreshed. MaxRows_Liste counts the sheet
        ' chosen by index on Form5 or Form2.
        If vonRow = -1 Then
            Call MaxRows_Liste(index)

            Exit Sub
        End If


        With MainSheet
            ' Scans up to RowCount, not just the non-empty rows, so empty trailing rows are also
            ' tested against the date and range.
            For aktRow = vonRow To .RowCount - 1
                If index = 7 Then

                    vPrgArt = .GetValue(aktRow, 2)
                Else
                    vPrgArt = .GetValue(aktRow, 1)
                End If

                If gefDatum1 And datum2 < .GetValue(aktRow, 0) Then Exit For

                If vPrgArt >= vonP1 And vPrgArt <= bisP1 Then
                    ' Takes columns 0 to 7, one fewer than copyToSheet3 copies.
                    MyArray = .GetArray(aktRow, 0, 1, 8)
                    With zielSheet
                        datenRow = .NonEmptyRowCount
                        If datenRow > .RowCount - 10 Then
                            .RowCount += 1000
                        End If
                        .SetArray(datenRow, 0, MyArray)

                    End With

                    RowIt += 1

                End If
            Next
        End With


        With zielSheet
            ' Leaves two empty rows after the data before the count is written.
            .RowCount = .NonEmptyRowCount + 2
        End With


        Call MaxRows_Liste(index)


    End Sub

End Class
