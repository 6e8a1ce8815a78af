Imports System.IO
Imports FarPoint.Win.Spread

''' <summary>
''' Each test drives the main window and the default form instances through their buttons and combo
''' boxes, then reads the spreadsheet cells those handlers filled.
''' </summary>
Public Class JobTests
    <Fact>
    Public Sub Start_fuelltKassenUndMwstListe()
        ' The assertions expect the loaded start-up data to offer exactly two registers and two
        ' tax tables. The first register entry appears as its display text, and Form5 must already
        ' hold its seven working sheets before any journal is read.
        Dim f As KonvToFinEX.Form1 = Haupt
        Assert.Equal(2, f.cb_Kasse.Items.Count)
        Assert.Equal("ER-390M (06)", f.cb_Kasse.Items(0))
        Assert.Equal(2, f.cb_Mwst.Items.Count)
        ' Form5 is reached through its default instance, so these are the same sheets that the
        ' split tests later fill and count.
        Assert.Equal(7, KonvToFinEX.My.MyProject.Forms.Form5.fs.Sheets.Count)
    End Sub

    <Fact>
    Public Sub Mwst_ladetSteuerdatei()
        Dim f As KonvToFinEX.Form1 = Haupt
        ' Selecting the first tax entry is what loads its file into fsMwst. Rows 0 and 1 then hold
        ' the two rates with three decimals, and column 2 holds the incl./excl. flag.
        f.cb_Mwst.SelectedIndex = 0
        Dim s As SheetView = f.fsMwst.Sheets(0)
        ' Trim lets the label match even when the cell carries padding around the text.
        Assert.Equal("Mwst voll", s.GetText(0, 0).Trim)
        Assert.Equal("19,000", s.GetText(0, 1))
        Assert.Equal("incl.", s.GetText(0, 2))
        Assert.Equal("7,000", s.GetText(1, 1))
        Assert.Equal("excl.", s.GetText(3, 2))
    End Sub

    <Fact>
    Public Sub Mwst_manuellAusDialog()
        Dim dlg As KonvToFinEX.formMwst = KonvToFinEX.My.MyProject.Forms.formMwst
        ' The timer polls every 100 ms. The first tick that finds the dialog visible stops the
        ' timer, so the fields are filled and OK is clicked only once.
        Dim uhr As New Timer With {.Interval = 100}
        AddHandler uhr.Tick, Sub()
                                 If Not dlg.Visible Then Exit Sub
                                 uhr.Stop()
                                 dlg.tb_Label.Text = "Manuell"
                                 dlg.Mwst1.Value = 19
                                 dlg.rb_MwstExcl.Checked = True
                                 dlg.btn_OK.PerformClick()
                             End Sub
        uhr.Start()
        ' Form5 is shown before the selection because the test ends by checking that the dialog
        ' left both Form5 and the main window enabled.
        KonvToFinEX.My.MyProject.Forms.Form5.Show()
        ' The second tax entry is filled from formMwst, so this assignment is what brings up the
        ' dialog that the timer answers.
        Haupt.cb_Mwst.SelectedIndex = 1
        Dim s As SheetView = Haupt.fsMwst.Sheets(0)
        Assert.Equal("Mwst-1", s.GetText(0, 0))
        ' The expected rate uses the current culture, so 19 becomes 19,000 under a German culture
        ' and 19.000 under an invariant one. This keeps the check independent of the machine's
        ' settings.
        Assert.Equal(19D.ToString("0.000#"), s.GetText(0, 1))
        Assert.Equal("excl.", s.GetText(3, 2))
        ' The title text is the label typed into tb_Label, preceded by two spaces.
        Assert.Equal("  Manuell", Haupt.fsMwst.TitleInfo.Text)
        Assert.True(Haupt.Enabled)
        Assert.True(KonvToFinEX.My.MyProject.Forms.Form5.Enabled)
    End Sub

    <Fact>
    Public Sub Einlesen_fuelltJournalUndUebersicht()
        ' Einlesen returns the root folder of the run. The journal must end up copied into its
        ' BOX000000000001 subfolder as EjALL.dat.
        Dim root As String = Einlesen()
        Dim s As SheetView = KonvToFinEX.My.MyProject.Forms.Form2.fs.Sheets(0)
        ' NonEmptyRowCount ignores empty trailing rows, so 10 is the number of journal records the
        ' read produced.
        Assert.Equal(10, s.NonEmptyRowCount)
        Assert.Equal("51", s.GetText(1, 1))
        Assert.Equal("FF", s.GetText(1, 2))
        Assert.Equal("Brot", s.GetText(2, 4))
        ' The overview sheet keeps run facts at fixed rows: row 3 holds the box id and row 8 holds
        ' the journal date.
        Dim uebersicht As SheetView = Haupt.fs0.Sheets(0)
        Assert.Equal("BOX000000000001", uebersicht.GetText(3, 1))
        Assert.Equal("01.12.2026", uebersicht.GetText(8, 1))
        Assert.True(File.Exists(Path.Combine(root, "BOX000000000001", "EjALL.dat")))
    End Sub
End Class

''' <summary>
''' Each test reads the journal anew, and a new read empties the working sheets, so a split or
''' conversion never sees rows left by an earlier test.
''' </summary>
Public Class JobTests2
    ''' <summary>
    ''' Splits by record-code range into the working sheets: receipts, program, report, the
    ''' receipt heads (P2 FF) and the FF codes.
    ''' </summary>
    <Fact>
    Public Sub Aufteilen_verteiltNachCodes()
        Einlesen()
        ' PerformClick raises Click synchronously, so the whole split has finished when the
        ' assertions read Form5's sheets.
        Haupt.btn_Aufteilen.PerformClick()
        Dim fs As FpSpread = KonvToFinEX.My.MyProject.Forms.Form5.fs
        Assert.Equal("ECR-BonAll", fs.Sheets(0).SheetName)
        ' The counts add up to 7 + 1 + 1 + 1 + 1 = 11, which is more than the ten journal rows.
        ' The sheets therefore do not partition the journal, and at least one row is placed on two
        ' of them.
        Assert.Equal(7, fs.Sheets(0).NonEmptyRowCount)
        Assert.Equal(1, fs.Sheets(1).NonEmptyRowCount)
        Assert.Equal("PGM", fs.Sheets(1).GetText(0, 4))
        Assert.Equal(1, fs.Sheets(2).NonEmptyRowCount)
        Assert.Equal(1, fs.Sheets(3).NonEmptyRowCount)
        Assert.Equal("0001", fs.Sheets(3).GetText(0, 5))
        Assert.Equal(1, fs.Sheets(4).NonEmptyRowCount)
        Assert.Equal(0, fs.Sheets(5).NonEmptyRowCount)
    End Sub

    ''' <summary>
    ''' The filter dates of overview row 10 (as typed into the grid): only the records from the
    ''' first to the last date reach the working sheets.
    ''' </summary>
    <Fact>
    Public Sub Aufteilen_nurImDatumsbereich()
        Einlesen(dreiTage:=True)
        Dim uebersicht As SheetView = Haupt.fs0.Sheets(0)
        ' The filter is typed into the shared overview row and cleared in Finally, so later splits
        ' do not inherit it even when this split throws.
        Try
            ' Row 10 holds the from date in column 1 and the to date in column 2. Giving both the
            ' same day keeps only that day's records.
            uebersicht.SetText(10, 1, "02.12.2026")
            uebersicht.SetText(10, 2, "02.12.2026")
            Haupt.btn_Aufteilen.PerformClick()
        Finally
            uebersicht.SetText(10, 1, "")
            uebersicht.SetText(10, 2, "")
        End Try
        Dim fs As FpSpread = KonvToFinEX.My.MyProject.Forms.Form5.fs
        Assert.Equal(2, fs.Sheets(0).NonEmptyRowCount)
        ' Column 0 of the receipt sheet holds the date as yyyyMMdd, so both remaining rows must
        ' carry the filtered day.
        Assert.Equal({"20261202", "20261202"}, {fs.Sheets(0).GetText(0, 0), fs.Sheets(0).GetText(1, 0)})
        Assert.Equal(1, fs.Sheets(3).NonEmptyRowCount)
        ' The program sheet stays empty, so its record lies outside the chosen day.
        Assert.Equal(0, fs.Sheets(1).NonEmptyRowCount)
        ' The count on the overview must agree with the two rows left on sheet 0 after filtering.
        Assert.Equal("2", uebersicht.GetText(20, 1))
    End Sub

    <Fact>
    Public Sub Konvertieren_fuelltBonPosUndKopf()
        Einlesen()
        Haupt.btn_Aufteilen.PerformClick()
        ' Conversion works on the sheets the split filled, so the split has to be clicked first.
        Haupt.btn_Konvert.PerformClick()
        ' Sheets 0 and 1 of FormOFD are the Bon_POS and Bon_KOPF tables that a new read empties
        ' again.
        Dim fs As FpSpread = KonvToFinEX.My.MyProject.Forms.FormOFD.fs
        Dim pos As SheetView = fs.Sheets(0)
        Assert.Equal(2, pos.NonEmptyRowCount)
        Assert.Equal("5102", pos.GetText(0, 0))
        ' The receipt id joins the yyyyMMdd date and the four-digit receipt number with an
        ' underscore. The number is the 0001 that the split put on working sheet 3.
        Assert.Equal("20261201_0001", pos.GetText(0, 1))
        Assert.Equal("Brot", pos.GetText(0, 5))
        ' Amounts are written as text with two decimals and a comma separator.
        Assert.Equal("2,50", pos.GetText(0, 9))
        Assert.Equal("x", pos.GetText(1, 12))
        Dim kopf As SheetView = fs.Sheets(1)
        Assert.Equal(3, kopf.NonEmptyRowCount)
        Assert.Equal("0,40", kopf.GetText(0, 14))
        Assert.Equal("BAR", kopf.GetText(1, 18))
        Assert.Equal({"KARTE", "5,00"}, {kopf.GetText(2, 18), kopf.GetText(2, 17)})
        ' Columns 3 and 4 of sheet 2 are joined, so the check passes whichever of the two carries
        ' the unknown note.
        Assert.Contains("unbekannt", fs.Sheets(2).GetText(0, 4) & fs.Sheets(2).GetText(0, 3))
        Assert.Equal("99", fs.Sheets(3).GetText(0, 3))
    End Sub

    <Fact>
    Public Sub Export_schreibtVorlagenLogUndTabellen()
        Dim root As String = Einlesen()
        Haupt.btn_Aufteilen.PerformClick()
        Haupt.btn_Konvert.PerformClick()
        ' The export brings up Form3b. The timer presses its btn_Save once the form is visible, so
        ' the export can complete within the single PerformClick below.
        Dim uhr As New Timer With {.Interval = 100}
        AddHandler uhr.Tick, Sub()
                                 Dim f As Form = KonvToFinEX.My.MyProject.Forms.Form3b
                                 If f.Visible Then
                                     uhr.Stop()
                                     ' Find with True also searches nested controls. Indexing (0)
                                     ' throws if no control named btn_Save exists.
                                     CType(f.Controls.Find("btn_Save", True)(0), Button).PerformClick()
                                 End If
                             End Sub
        ' FormOFD is shown first because the export must leave it enabled again afterwards.
        KonvToFinEX.My.MyProject.Forms.FormOFD.Show()
        ' Boxen answers every message box with OK while the export runs, so no box can stop it.
        Using boxen As New Boxen
            uhr.Start()
            Haupt.btn_Export.PerformClick()
        End Using
        Assert.True(KonvToFinEX.My.MyProject.Forms.FormOFD.Enabled)
        Dim export As String = Path.Combine(root, "BOX000000000001", "Export")
        For Each d As String In {"index.xml", "gdpdu-01-08-2002.dtd", "p1p2Text.txt", "logfile.pdf", "ECR-BON_Pos.txt", "ECR-BON-Kopf.txt", "ECR-BON_ALL.txt"}
            Assert.True(File.Exists(Path.Combine(export, d)), d)
        Next
        Dim zeilen() As String = File.ReadAllLines(Path.Combine(export, "ECR-BON_Pos.txt"))
        Assert.StartsWith("DS_ID" & vbTab & "BON_ID", zeilen(0))
        Assert.Contains("Brot", zeilen(1))
        Assert.Equal(Drawing.Color.Green, Haupt.fs0.Sheets(0).Cells(15, 2).ForeColor)
        Assert.True(Haupt.btn_ToCD.Enabled)
    End Sub
End Class

Public Class JobTests3
    ''' <summary>
    ''' All journal rows, columns 0 to 7, with the column labels first, into the file chosen in the
    ''' save dialog.
    ''' </summary>
    <Fact>
    Public Sub TextExport_schreibtAlleJournalZeilen()
        Einlesen()
        Dim datei As String = Path.Combine(NeuerOrdner("text"), "journal.txt")
        ' Dateidialog types the target path into the save dialog and presses Save. Boxen collects
        ' the message that reports the count. Disposing both stops their timers before the next
        ' test.
        Using dialog As New Dateidialog(datei), boxen As New Boxen
            Haupt.btn_TextExport.PerformClick()
            Assert.Contains("10 Zeilen wurden exportiert", boxen.Alle)
        End Using
        Dim zeilen() As String = File.ReadAllLines(datei)
        ' The file holds eleven lines: the label line plus the ten rows the message reports.
        Assert.Equal(11, zeilen.Length)
        ' Columns 0 to 7 are joined with tabs. Column 7 is empty in this row, so the line ends in
        ' a tab: seven tabs and eight parts.
        Assert.Equal("20261201" & vbTab & "FF" & vbTab & "F1" & vbTab & "20261201" & vbTab & "1200" & vbTab & "BOX000000000001X" & vbTab & "06ECR00000000001" & vbTab, zeilen(1))
        ' Splitting on tab gives eight parts here too, so every data line carries all eight
        ' columns.
        Assert.Equal(8, zeilen(3).Split(CChar(vbTab)).Length)
    End Sub
End Class

Public Class JobTests4
    ''' <summary>
    ''' Reading a known register again moves its journal into Backup with the next number.
    ''' </summary>
    <Fact>
    Public Sub Einlesen_nummeriertSicherungen()
        ' The first read has no earlier journal to keep. The second and third each move the
        ' existing journal into Backup, as .001 and then .002.
        Dim root As String = Einlesen()
        Einlesen(root)
        Einlesen(root)
        Dim backup As String = Path.Combine(root, "BOX000000000001", "Backup")
        ' Names are sorted, so the comparison does not depend on the order GetFiles returns them.
        Assert.Equal({"EjAll.001", "EjAll.002"}, Directory.GetFiles(backup).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d).ToArray)
    End Sub

    ''' <summary>
    ''' The export log dialog's PDF button writes the log as PDF into the export folder.
    ''' </summary>
    <Fact>
    Public Sub LogAlsPdf()
        Dim root As String = Einlesen()
        Dim log As Form = KonvToFinEX.My.MyProject.Forms.Form3b
        ' Once the log is visible, the timer presses btn_PDF and closes the log, which lets the
        ' Start call below return.
        Dim uhr As New Timer With {.Interval = 100}
        AddHandler uhr.Tick, Sub()
                                 If Not log.Visible Then Exit Sub
                                 uhr.Stop()
                                 CType(log.Controls.Find("btn_PDF", True)(0), Button).PerformClick()
                                 log.Close()
                             End Sub
        Dim datei As String = Path.Combine(root, "BOX000000000001", "Export", "logfile.pdf")
        Using boxen As New Boxen
            uhr.Start()
            ' Geoeffnet must report the PDF path for this action, the same check the help test
            ' makes for the help file.
            Assert.Equal(datei, Geoeffnet(Sub() KonvToFinEX.My.MyProject.Forms.Form3b.Start(False)))
            Assert.Contains("Die PDF-Datei wurde gespeichert", boxen.Alle)
            Assert.DoesNotContain("Interner Fehler", boxen.Alle)
        End Using
        ' The main window is enabled by hand so the tests that follow can click its buttons.
        Haupt.Enabled = True
        ' Code page 28591 maps each byte to exactly one character. The binary parts of the PDF
        ' therefore read without decoding errors, and the header and box id can be searched as
        ' text.
        Dim pdf As String = File.ReadAllText(datei, Text.Encoding.GetEncoding(28591))
        Assert.StartsWith("%PDF-1.4", pdf)
        Assert.Contains("BOX000000000001", pdf)
    End Sub

    ''' <summary>
    ''' Help opens the shipped help file in the desktop's viewer; without it, message 183 names it.
    ''' </summary>
    <Fact>
    Public Sub Hilfe_oeffnetHilfedateiOhneDateiMeldung183()
        Dim hilfe As String = Path.Combine(Application.StartupPath, "vorlagen", "KonvToFinEX.pdf")
        Using boxen As New Boxen
            Assert.Equal(hilfe, Geoeffnet(Sub() Haupt.btn_Hilfe.PerformClick()))
            Assert.Empty(boxen.Texte)
        End Using
        ' The help file is moved aside and restored in Finally, so the shipped file is back even
        ' when an assertion fails.
        File.Move(hilfe, hilfe & ".weg")
        Try
            Using boxen As New Boxen
                Haupt.btn_Hilfe.PerformClick()
                ' Boxen joins the title and the text with |. The first check therefore pins the
                ' title, and the help file's name must appear in the text.
                Assert.Contains("Fehler  -183|", boxen.Alle)
                Assert.Contains(KonvToFinEX.cProg.HelpFile, boxen.Alle)
            End Using
        Finally
            File.Move(hilfe & ".weg", hilfe)
        End Try
    End Sub

    ''' <summary>
    ''' The trace window: lines go to its list and to the file set with printOut, off stops them,
    ''' clear empties the list, and the time lines carry the seconds since midnight.
    ''' </summary>
    <Fact>
    Public Sub Trace_ZeilenAusEinLeerenZeit()
        Dim t As KonvToFinEX.Trace = KonvToFinEX.My.MyProject.Forms.Trace
        Dim datei As String = Path.Combine(NeuerOrdner("trace"), "trace.txt")
        Dim liste As ListBox = CType(t.Controls.Find("ListBox1", True)(0), ListBox)
        t.Show()
        ' The trace window is a shared default instance, so its list is cleared before lines are
        ' counted.
        t.ClearListBox()
        ' From here on, lines also go to datei until printOut(False, "") ends the file output.
        t.printOut(True, datei)
        ' ShowX joins its arguments with a comma and a space, giving "a, b".
        t.ShowX("a", "b")
        ' After btn_aus, the "weg" line must reach neither the list nor the file, and Ein turns
        ' output back on.
        t.btn_aus.PerformClick()
        t.ShowX("weg")
        t.Ein()
        t.ShowXTimeStart("Start")
        t.printOut(False, "")
        Assert.Equal(2, liste.Items.Count)
        Assert.Equal("a, b", liste.Items(0))
        ' The time line carries the seconds after a tab. DateAndTime.Timer measures seconds since
        ' midnight the same way, so the range allows five seconds back and one ahead.
        Dim sekunden As Integer = CInt(CStr(liste.Items(1)).Split(CChar(vbTab))(1))
        Assert.InRange(sekunden, CInt(DateAndTime.Timer) - 5, CInt(DateAndTime.Timer) + 1)
        Assert.Equal(2, File.ReadAllLines(datei).Length)
        t.btn_Clear.PerformClick()
        Assert.Equal(0, liste.Items.Count)
        t.Hide()
    End Sub

    ''' <summary>
    ''' Every message id that the program's code shows has a text in the shipped table.
    ''' </summary>
    <Fact>
    Public Sub Meldungen_habenAlleEinenText()
        Vorbereiten()
        ' The program's source folder is found three levels above the start-up path, so the test
        ' reads the program's own .vb files.
        Dim quelle As String = Path.Combine(Application.StartupPath, "..", "..", "..", "002_KonvToFinEX", "src")
        Dim fehlend As New List(Of String)
        For Each d As String In Directory.GetFiles(quelle, "*.vb")
            ' Group 1 takes the method name. Groups 2 and 3 take the ids, either of a plain call
            ' such as cMBox.Fehler(6, ...) or of both branches in cMBox.Info(If(n = 0, 12, 13)).
            ' Group 3 fails for a plain call.
            For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(File.ReadAllText(d), "cMBox\.(Info|Frage|Warnung|Fehler)\((?:If\(\w+ = 0, )?(\d+)(?:, (\d+)\))?")
                ' Enum.Parse turns the name in group 1 into the MeldeTyp member of the same name.
                Dim typ As KonvToFinEX.cMBox.MeldeTyp = [Enum].Parse(GetType(KonvToFinEX.cMBox.MeldeTyp), m.Groups(1).Value)
                For Each g As Integer In {2, 3}
                    ' A missing id makes retMelde return a text containing "kein Text gefunden",
                    ' as the last test shows for Warnung 99. Each such call is collected, so a
                    ' failure lists all of them at once.
                    If m.Groups(g).Success AndAlso KonvToFinEX.cMBox.retMelde(typ, CInt(m.Groups(g).Value), Nothing).Text.Contains("kein Text gefunden") Then fehlend.Add(m.Value)
                Next
            Next
        Next
        Assert.Empty(fehlend)
    End Sub

    <Fact>
    Public Sub Meldung_fuelltTexteUndZeilen()
        Vorbereiten()
        ' Every box is answered with Cancel, so the return code of the question can be checked
        ' afterwards.
        Using boxen As New Boxen(DialogResult.Cancel)
            KonvToFinEX.cMBox.Fehler(6, "a.dat", "b.dat")
            ' The title carries five leading spaces before "Fehler  -6". The two file names fill
            ' the text on lines of their own, each indented by two spaces.
            Assert.Equal("     Fehler  -6|  Die Datei konnte nicht kopiert werden:" & vbNewLine & "  a.dat" & vbNewLine & "  nach b.dat", boxen.Alle)
            KonvToFinEX.cMBox.Frage(3)
        End Using
        Assert.Equal(DialogResult.Cancel, KonvToFinEX.cMBox.retCode)
        Assert.Contains("kein Text gefunden", KonvToFinEX.cMBox.retMelde(KonvToFinEX.cMBox.MeldeTyp.Warnung, 99, {"x"}).Text)
    End Sub
End Class

Public Class JobTests5
    ''' <summary>
    ''' A register without a box: the file is copied under the numbered pattern into the register
    ''' folder, checked, and read from there.
    ''' </summary>
    <Fact>
    Public Sub Einlesen_ohneBox()
        Dim root As String = Einlesen(ohneBox:=True)
        Dim s As SheetView = KonvToFinEX.My.MyProject.Forms.Form2.fs.Sheets(0)
        Assert.Equal(10, s.NonEmptyRowCount)
        Assert.Equal("08ECR00000000001", s.GetText(0, 5))
        ' The search covers all subfolders, so exactly one copy named EjALL_1.dat may exist
        ' anywhere below root.
        Assert.Single(Directory.GetFiles(root, "EjALL_1.dat", SearchOption.AllDirectories))
        Assert.Equal("01.12.2026", Haupt.fs0.Sheets(0).GetText(8, 1))
    End Sub

    ''' <summary>
    ''' A new read empties the working sheets, Bon_POS and Bon_KOPF of the journal read before and
    ''' sets their counts to 0.
    ''' </summary>
    <Fact>
    Public Sub Einlesen_leertArbeitsblaetter()
        Einlesen()
        Haupt.btn_Aufteilen.PerformClick()
        ' Converting fills Bon_POS and Bon_KOPF, so the second read has real content to empty.
        Haupt.btn_Konvert.PerformClick()
        Einlesen()
        Assert.All(KonvToFinEX.My.MyProject.Forms.Form5.fs.Sheets, Sub(s) Assert.Equal(0, s.NonEmptyRowCount))
        Dim bons As FpSpread = KonvToFinEX.My.MyProject.Forms.FormOFD.fs
        Assert.Equal({0, 0}, {bons.Sheets(0).NonEmptyRowCount, bons.Sheets(1).NonEmptyRowCount})
        ' Row 20 holds the count of ECR-BonAll; naming cECR_REG_All here would make Mono set that
        ' class up when it compiles this test, before the main window has built the sheets.
        Assert.Equal("0", Haupt.fs0.Sheets(0).GetText(20, 1))
    End Sub

    ''' <summary>
    ''' File mode (/ejall=, in a process of its own): read, split, convert, and export into the
    ''' folder chosen, keeping what else is in it.
    ''' </summary>
    <Fact>
    Public Sub Dateimodus_exportiertInGewaehltenOrdner()
        Dim export As String = NeuerOrdner("export")
        ' A file placed in the folder beforehand shows whether the export keeps what is already
        ' there.
        File.WriteAllText(Path.Combine(export, "anderes.txt"), "bleibt")
        ' The /ejall= argument carries 2, 06 and the journal path, separated by commas.
        Dim p As Process = Kind("dateimodus", export, "/ejall=2,06," & Journal(NeuerOrdner("karte")))
        ' The child's output is read to the end before WaitForExit, so a full output pipe cannot
        ' keep the child from exiting.
        Assert.Contains("fertig", p.StandardOutput.ReadToEnd)
        Assert.True(p.WaitForExit(60000))
        For Each d As String In {"anderes.txt", "index.xml", "logfile.pdf", "ECR-BON_Pos.txt", "ECR-BON-Kopf.txt"}
            Assert.True(File.Exists(Path.Combine(export, d)), d)
        Next
    End Sub
End Class

Public Class StartTests
    <Fact>
    Public Sub Start_ohneKassenDateiBrichtAb()
        ' Pruefe hands its action the ini folder to change before the start. The text it returns
        ' must carry error code 15 after a tab when KassenID.txt is missing.
        Assert.Contains("FehlerCode: " & vbTab & "15", Pruefe(Sub(ini) File.Delete(Path.Combine(ini, "KassenID.txt"))))
    End Sub

    <Fact>
    Public Sub Start_falscheKassenZeileBrichtAb()
        ' An appended line "9~2" is refused with code 21 and quoted in the text. A line starting
        ' with ";" counts as a comment, and Pruefe then returns an empty string.
        Dim text As String = Pruefe(Sub(ini) File.AppendAllText(Path.Combine(ini, "KassenID.txt"), "9~2" & vbNewLine))
        Assert.Contains("FehlerCode: " & vbTab & "21", text)
        Assert.Contains("9~2", text)
        Assert.Equal("", Pruefe(Sub(ini) File.AppendAllText(Path.Combine(ini, "KassenID.txt"), "; Kommentar" & vbNewLine)))
    End Sub

    ''' <summary>
    ''' /e= names a file that is not there, and OK on the question starts without it.
    ''' </summary>
    <Fact>
    Public Sub Start_fehlendeJournalDateiStartetOhne()
        Dim p As Process = Kind("journal", "/e=" & Path.Combine(NeuerOrdner("karte"), "fehlt.dat"))
        ' The expected output shows the program falling back to EjALL.dat when the file named by
        ' /e= is missing.
        Assert.Contains("Journal=EjALL.dat" & vbLf, p.StandardOutput.ReadToEnd)
        Assert.True(p.WaitForExit(60000))
    End Sub
End Class
