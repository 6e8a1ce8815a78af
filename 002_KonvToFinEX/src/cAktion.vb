' Loads journal (EjALL) files into a spread sheet in three ways and records whether the most
' recent load succeeded. EinLesen_mBox takes a file from the SD card drive, or a chosen file in
' file mode. It builds a per-register folder from the BoxID, moves the previous copy to a numbered
' backup, copies the new file in and reads it. EinLesen_Filemodus rereads that copy, and
' EinLesen_oBox copies, sorts and appends several files in order. Each path hands the sheet to a
' readToSheet object and keeps the returned summary in the shared sheetInfoALL, which
' Einlesen_SheetInfo writes out, so that routine belongs after a successful load.
Imports PelneLin
Imports Tools
Imports FarPoint.Win.Spread
Imports System.ComponentModel


Public Class cAktion
    ''' <summary>
    ''' Passed unchanged to every readToSheet created here; it stays Nothing until something outside
    ''' this class assigns it.
    ''' </summary>
    Public Shared myToolStripProgressBar As ToolStripProgressBar = Nothing
    ''' <summary>
    ''' Each EinLesen_* routine sets this to False first and to True only as its last statement, so
    ''' any early Exit Sub leaves it False.
    ''' </summary>
    Public Shared isEinlesen_OK As Boolean = False
    ''' <summary>
    ''' Summary of the latest load. mBox and Filemodus replace it whole, oBox builds it field by
    ''' field across files, and Einlesen_SheetInfo reads it.
    ''' </summary>
    Public Shared sheetInfoALL As New cEjALL.SheetInfo_Struc

    ''' <summary>
    ''' Selects a target cell in toInfoSheet; only ModellName, BoxID and EcrID have a cell there,
    ''' BoxTyp and ModellID have none.
    ''' </summary>
    Public Enum InfoFeld
        ModellID = 1
        BoxTyp = 2
        BoxID = 3
        EcrID = 4
        ModellName = 5

    End Enum

    Public Shared Function Einlesen_OK() As Boolean

        Return isEinlesen_OK

    End Function

    ''' <summary>
    ''' Formats Datum1 and DatumN from sheetInfoALL with the mask "??.??.??" and writes them to
    ''' columns 1 and 2 of row showRowDatum, so it shows meaningful values only after a load has
    ''' filled sheetInfoALL.
    ''' </summary>
    Public Shared Sub Einlesen_SheetInfo()
        Dim Datum1, DatumN As String

        Datum1 = Konv.unsortDatum(sheetInfoALL.Datum1, "??.??.??")
        DatumN = Konv.unsortDatum(sheetInfoALL.DatumN, "??.??.??")
        Dim FirstRow As Integer = cECR_EjALL.showRowDatum

        cClass.toSheet0(FirstRow, 1, Datum1)
        cClass.toSheet0(FirstRow, 2, DatumN)

        cClass.MaxRows_Liste2(cECR_EjALL.sheet, cECR_EjALL.showRowAnz)
        cClass.toSheet0(cECR_EjALL.showRowAnz, 2, cECR_EjALL.Filename)

        Form2.fs.Sheets(0).SheetName = cECR_EjALL.Sheetname

    End Sub

    ''' <summary>
    ''' Rereads the journal at aktEjALL_File, the path EinLesen_mBox copies into, using the
    ''' configured box type; a missing file, a bad start record or a failed read each stop with
    ''' their own message.
    ''' </summary>
    Public Shared Sub EinLesen_Filemodus(ByVal mySheet As SheetView)
        Dim ok As Boolean = False
        Dim start As cEjALL.StartSatz
        Dim EjAll_File As String
        EjAll_File = cProg.Kasse.aktEjALL_File
        isEinlesen_OK = False

        Dim readEJ As cEjALL.readToSheet
        Dim retSheetInfo As cEjALL.SheetInfo_Struc
        cMBox.Info(5, EjAll_File)

        'Get ecrid / boxid, Modell_ID
        Try
            If System.IO.File.Exists(EjAll_File) = False Then
                cMBox.Fehler(3, EjAll_File)
                Exit Sub
            End If
        Catch ex As Exception
            cMBox.intErr(1, "cAktion.EinLesen_Filemodus()", ex)
            Exit Sub
        End Try

        start = New cEjALL.StartSatz
        start.EjALLDatei = EjAll_File
        start.BoxTyp = cProg.Modell.BoxTyp
        start.Modell_ID = cProg.Modell.ID
        ' Auslesen parses the start record, whose BoxID and EcrID fill the info cells below, so a
        ' nonzero retErrID ends the load before the sheet is read.
        start.Auslesen()

        If start.retErrID > 0 Then
            cMBox.Fehler(24, EjAll_File, start.retErrID, start.retErrText)
            Exit Sub

        End If

        retSheetInfo = New cEjALL.SheetInfo_Struc
        readEJ = New cEjALL.readToSheet
        readEJ.EjALLDatei = EjAll_File
        readEJ.Sheet = mySheet
        ' False makes this a single-file read; EinLesen_oBox sets it True from the second file on
        ' so rows accumulate.
        readEJ.DatenAppend = False
        readEJ.mitProgressbar = myToolStripProgressBar

        ok = readEJ.Exec()

        If readEJ.retErrID > 0 Then
            Dim datei_Neu As New System.IO.FileInfo(EjAll_File)
            cMBox.Fehler(23, datei_Neu.Name, readEJ.retErrID.ToString(), readEJ.retErrText)
            Exit Sub
        End If

        retSheetInfo = readEJ.SheetInfo

        sheetInfoALL = retSheetInfo 'globales Feld füllen

        toInfoSheet(InfoFeld.ModellName, cProg.Modell.Name)
        toInfoSheet(InfoFeld.BoxID, start.BoxID)
        toInfoSheet(InfoFeld.EcrID, start.EcrID)

        cEjALL.ShowSheetInfo(retSheetInfo)
        cMBox.Info(24)

        isEinlesen_OK = True

    End Sub

    ''' <summary>
    ''' Reads a box-type journal from EjALLName on SDCard_LW, or from fromEjALL_File in file mode;
    ''' the drive letter check applies only outside file mode, and SD_Ready returns True at once in
    ''' file mode.
    ''' </summary>
    Public Shared Sub EinLesen_mBox(ByVal mySheet As SheetView)
        Dim ok As Boolean = False
        isEinlesen_OK = False
        If cProg.Schalter.fromEJ_File = False Then
            If String.IsNullOrEmpty(cProg.SDCard_LW) Then
                cMBox.Fehler(1)
                Exit Sub
            End If
        End If
        If SD_Ready() = False Then
            Exit Sub
        End If

        Dim spr As String = ""
        If cProg.Schalter.fromEJ_File = True Then
            spr = cProg.Kasse.fromEjALL_File
        Else
            spr = cProg.SDCard_LW & cProg.Kasse.EjALLName
        End If

        'Get ecrid / boxid, Modell_ID
        Try
            If System.IO.File.Exists(spr) = False Then
                cMBox.Fehler(3, spr)
                Exit Sub
            End If
        Catch ex As Exception
            cMBox.intErr(1, "cAktion.Einlesen_mBox(); Absturz beim Suchen der EJ-Datei.", ex)
            Exit Sub
        End Try

        Dim start As cEjALL.StartSatz
        Dim InhaltSatz1 As cEjALL.InhaltSatz1

        start = New cEjALL.StartSatz
        start.EjALLDatei = spr
        ' Box type is fixed to mitBox here, whereas EinLesen_Filemodus takes cProg.Modell.BoxTyp.
        start.BoxTyp = cEjALL.BoxTyp.mitBox
        start.Modell_ID = cProg.Modell.ID
        start.Auslesen()

        If start.retErrID > 0 Then
            cMBox.Fehler(24, spr, start.retErrID, start.retErrText)
            Exit Sub

        End If

        InhaltSatz1 = New cEjALL.InhaltSatz1
        InhaltSatz1.Datum = start.Datum
        InhaltSatz1.Zeit = start.Zeit
        InhaltSatz1.FileSize = 0
        InhaltSatz1.FullDateiName = spr
        InhaltSatz1.DateTime = InhaltSatz1.Datum & InhaltSatz1.Zeit
        InhaltSatz1.BoxID = start.BoxID
        InhaltSatz1.EcrID = start.EcrID.ToString()

        ' NUL becomes "_" and TAB becomes "T", so a BoxID holding A, TAB, 1 turns into "AT1"
        ' before it is used as a folder name in setAktKassenPfad; EcrID is cleaned the same way.
        InhaltSatz1.BoxID = Replace(InhaltSatz1.BoxID, Chr(0), "_")
        InhaltSatz1.BoxID = Replace(InhaltSatz1.BoxID, Chr(9), "T")
        InhaltSatz1.EcrID = Replace(InhaltSatz1.EcrID, Chr(0), "_")
        InhaltSatz1.EcrID = Replace(InhaltSatz1.EcrID, Chr(9), "T")

        ' Has to come before the next lines, because it sets Pfad.EjALL, Export and Backup, which
        ' aktEjALL_File and makeBackup both read.
        cAktion.setAktKassenPfad(InhaltSatz1.BoxID)

        cProg.Kasse.aktEjALL_File = cProg.Kasse.Pfad.EjALL & cProg.Kasse.EjALLName
        ' A missing register folder means there is no earlier copy, so the three folders are
        ' created and no backup is made; an existing folder gets its old copy moved to a numbered
        ' backup unless noBackup is set.
        If System.IO.Directory.Exists(cProg.Kasse.Pfad.EjALL) = False Then
            cMBox.Info(3, InhaltSatz1.BoxID, cProg.Kasse.Pfad.EjALL)
            System.IO.Directory.CreateDirectory(cProg.Kasse.Pfad.EjALL)
            System.IO.Directory.CreateDirectory(cProg.Kasse.Pfad.Export)
            System.IO.Directory.CreateDirectory(cProg.Kasse.Pfad.Backup)
        Else
            If cProg.Schalter.noBackup = False Then
                ' Backup durchführen: existieren die Pfade, Name von letzter EjAll-Datei, Nummerierung, ....
                If Not makeBackup() Then
                    Exit Sub
                End If

            Else
                cMBox.Info(6)

            End If
        End If

        ' kopiere in Kassenverzeichnis
        Dim von As String = spr
        Dim nach As String = cProg.Kasse.aktEjALL_File
        ' Overwriting is allowed; the existence check after it stops the load when no target file
        ' resulted.
        System.IO.File.Copy(von, nach, True)
        If System.IO.File.Exists(nach) = False Then
            cMBox.Fehler(6, von, nach)
            Exit Sub
        End If

        Dim readEJ As cEjALL.readToSheet
        Dim retSheetInfo As cEjALL.SheetInfo_Struc

        retSheetInfo = New cEjALL.SheetInfo_Struc
        readEJ = New cEjALL.readToSheet
        readEJ.EjALLDatei = spr
        readEJ.Sheet = mySheet
        readEJ.DatenAppend = False
        readEJ.mitProgressbar = myToolStripProgressBar
        ok = readEJ.Exec()
        readEJ.showTimeSpan(Form2.ts_Label2)

        If readEJ.retErrID > 0 Then
            Dim datei_Neu As New System.IO.FileInfo(spr)
            cMBox.Fehler(23, datei_Neu.Name, readEJ.retErrID.ToString(), readEJ.retErrText)
            Exit Sub
        End If

        retSheetInfo = readEJ.SheetInfo
        sheetInfoALL = retSheetInfo 'globales Feld füllen


        ' Rows 3 and 4 of column 1 are the same coordinates toInfoSheet uses for BoxID and EcrID;
        ' the cleaned IDs go there.
        cClass.toSheet0(3, 1, InhaltSatz1.BoxID)
        cClass.toSheet0(4, 1, InhaltSatz1.EcrID)
        cMBox.Info(24)
        isEinlesen_OK = True
    End Sub
    ''' <summary>
    ''' Moves the current journal copy to the next numbered name in the Backup folder. For example,
    ''' if the highest backup is EjAll.012, retLetzteID gives 12, this becomes 13 and the file moves
    ''' to EjAll.013. It returns False without moving when the number is 999 or more, could not be
    ''' found, or the target already exists.
    ''' </summary>
    Public Shared Function makeBackup() As Boolean
        ' Backup durchführen: existieren die Pfade, Name von letzter EjAll-Datei, Nummerierung, ....
        Dim ok As Boolean = False
        Dim aktPfad_Backup As String = cProg.Kasse.Pfad.Backup
        Dim aktFilter As String = "EjAll.*"
        Dim aktDatei As String = cProg.Kasse.aktEjALL_File
        Dim aktNeuDatei As String = ""
        Dim letzteID As Integer = 0

        letzteID = retLetzteID(aktPfad_Backup, aktFilter)

        ' retLetzteID returns 1000 on error, so this branch covers both an exhausted range and an
        ' unreadable folder; EjAll.999 is the last name the scheme reaches.
        If letzteID >= 999 Then
            cMBox.Fehler(7)
            Return ok
        End If

        If letzteID = 999 Then
            cMBox.Fehler(7)
            Return ok
        End If

        If letzteID = 1000 Then
            cMBox.Fehler(7)
            Return ok
        End If

        letzteID = letzteID + 1
        aktNeuDatei = retBackupName(aktPfad_Backup, letzteID, aktFilter)

        If System.IO.File.Exists(aktNeuDatei) = True Then
            cMBox.Fehler(8, aktNeuDatei)
            Return ok
        End If

        Try
            ' Any exception from Move returns False, which makes EinLesen_mBox stop before copying
            ' the new file.
            System.IO.File.Move(aktDatei, aktNeuDatei)
        Catch ex As Exception
            cMBox.intErr(1, "cLadeEJ.makeBackup()", ex)
            Return False
        End Try

        If System.IO.File.Exists(aktNeuDatei) = False Then
            cMBox.Fehler(9, aktNeuDatei)
            Return ok
        End If

        Try
            ' After a successful move the source is normally gone; a failed delete is only
            ' reported and the function still returns True.
            If System.IO.File.Exists(aktDatei) = True Then
                System.IO.File.Delete(aktDatei)
            End If
        Catch ex As Exception
            cMBox.intErr(2, "cLadeEJ.makeBackup()", ex)
        End Try


        Dim inf As New System.IO.FileInfo(aktNeuDatei)
        cMBox.Info(4, inf.Name)
        ok = True
        Return ok
    End Function

    ''' <summary>
    ''' Puts a three-digit number in place of "*" in the filter: pfad "X\", nr 7 and filter
    ''' "EjAll.*" give "X\EjAll.007". Padding to three digits makes name order match numeric order
    ''' up to 999.
    ''' </summary>
    Private Shared Function retBackupName(ByVal pfad As String, ByVal nr As Integer, ByVal Filter As String) As String
        Dim ret As String = ""
        Dim ziffer As String = ""
        ziffer = Right("00000" & nr.ToString(), 3)

        ret = Replace(Filter, "*", ziffer)

        ret = pfad & ret

        Return ret
    End Function
    ''' <summary>
    ''' Takes the extension of the last entry GetFiles lists for the filter, drops its dot and
    ''' converts it, so ".012" gives 12. An empty folder gives 0, and any exception, such as a
    ''' missing folder or an extension CInt cannot convert, gives 1000.
    ''' </summary>
    Private Shared Function retLetzteID(ByVal pfad As String, ByVal Filter As String) As Integer
        Dim ret As Integer = 0
        Dim anzahl As Integer = 0

        Try
            Dim eintraege() As String = System.IO.Directory.GetFiles(pfad, Filter)
            anzahl = eintraege.Count
            If anzahl = 0 Then
                ret = 0
            Else
                Dim liste As New System.IO.FileInfo(eintraege(anzahl - 1))
                ret = CInt(Mid(liste.Extension, 2))
            End If

        Catch ex As Exception
            ret = 1000
            cMBox.intErr(1, "cAktion.retLetzteID()," & vbCrLf & "pfad=" & pfad & vbCrLf & "filter=" & Filter & vbCrLf & "anzahl=" & anzahl.ToString(), ex)
            MsgBox(ex.Message())
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' For registers without a box: copies journal files into the folder for aktSNR, sorts them,
    ''' asks for confirmation, then reads them one after another into the same sheet.
    ''' </summary>
    Public Shared Sub EinLesen_oBox(ByVal mySheet As SheetView)
        Dim ok As Boolean = False
        Dim retB As Boolean
        Dim EjALLDateien() As cEjALL.InhaltSatz1 = Nothing

        Dim EjALLMuster As String = cProg.Kasse.EjALLMuster

        isEinlesen_OK = False
        cAktion.setAktKassenPfad(cProg.Kasse.aktSNR)

        Dim lese As New ReadEjALL_Pfad.ohneBox
        lese.vonDatei = cProg.Kasse.EjALLName
        lese.vonSDLW = cProg.SDCard_LW

        lese.ModellId = cProg.Modell.ID
        lese.ZielPfad = cProg.Kasse.Pfad.EjALL
        lese.ZielMuster = cProg.Kasse.EjALLMuster
        lese.ZielExportPfad = cProg.Kasse.Pfad.Export

        lese.DeleteZielPfad()
        lese.CreateZielPfad()

        If cProg.Schalter.fromEJ_File = True Then
            lese.direktCopy(cProg.Kasse.fromEjALL_File, 1)
        Else
            lese.Exec()
        End If

        If lese.retFehler().errID > 0 Then
            cMBox.Fehler(20, lese.retFehler().errID.ToString(), lese.retFehler().errTxt(0), "")
            Exit Sub
        End If

        ' SortEjAll hands back the matching files in ZielPfad through EjALLDateien; the loop below
        ' reads them in that order.
        retB = ReadEjALL_Pfad.ohneBox.SortEjAll(EjALLMuster, cProg.Kasse.Pfad.EjALL, EjALLDateien)
        If retB = False Then
            Exit Sub
        End If

        ' liste der sortierten Dateien in Debugfenster ausgeben
        ReadEjALL_Pfad.ohneBox.ListArray(EjALLDateien)

        ' Cancel ends the load with isEinlesen_OK still False.
        cMBox.Frage(4)
        If cMBox.retCode() = DialogResult.Cancel Then
            Exit Sub
        End If

        'mach so weiter wie oben
        Dim readEJ As cEjALL.readToSheet
        Dim retSheetInfo As cEjALL.SheetInfo_Struc

        retSheetInfo = New cEjALL.SheetInfo_Struc()
        sheetInfoALL = New cEjALL.SheetInfo_Struc

        Dim anz_ls As Integer = 0

        For i As Integer = 0 To EjALLDateien.Count - 1
            readEJ = New cEjALL.readToSheet
            readEJ.EjALLDatei = EjALLDateien(i).FullDateiName
            readEJ.Sheet = mySheet
            ' The first file replaces the sheet contents and every later one appends to it.
            readEJ.DatenAppend = If(i > 0, True, False)
            readEJ.mitProgressbar = myToolStripProgressBar
            ok = readEJ.Exec()
            If readEJ.retErrID > 0 Then
                Dim datei_Neu As New System.IO.FileInfo(EjALLDateien(i).FullDateiName)
                cMBox.Fehler(23, datei_Neu.Name, readEJ.retErrID.ToString(), readEJ.retErrText)
                Exit Sub
            End If
            'holen.......
            retSheetInfo = readEJ.SheetInfo

            ' Start values come from the first file only, while end values are overwritten on each
            ' pass; with three files, Datum1 comes from file 0 and DatumN from file 2.
            If i = 0 Then
                sheetInfoALL.Datum1 = retSheetInfo.Datum1
                sheetInfoALL.Zeit1 = retSheetInfo.Zeit1
                sheetInfoALL.Bon1 = retSheetInfo.Bon1
            End If
            sheetInfoALL.DatumN = retSheetInfo.DatumN
            sheetInfoALL.ZeitN = retSheetInfo.ZeitN
            sheetInfoALL.BonN = retSheetInfo.BonN
            anz_ls = anz_ls + 1
        Next

        ' Last data row after all appends, so it counts rows across every file read.
        sheetInfoALL.RowMax = mySheet.GetLastNonEmptyRow(FarPoint.Win.Spread.NonEmptyItemFlag.Data)
        ' Message 24 for one file, otherwise 25 with the count; an empty list also reaches 25 with
        ' a count of 0.
        Dim Msgnr As Integer = If(anz_ls = 1, 24, 25)
        cMBox.Info(Msgnr, anz_ls.ToString())
        isEinlesen_OK = True
    End Sub
    ''' <summary>
    ''' EjALL becomes DatenRoot &amp; KassenPfad &amp; "\", and Export and Backup are that path plus
    ''' their template names; for example, "B1" gives DatenRoot &amp; "B1\" with the Export and
    ''' Backup names appended.
    ''' </summary>
    Public Shared Sub setAktKassenPfad(ByVal KassenPfad As String)
        Try
            cProg.Kasse.Pfad.EjALL = cProg.Pfad.DatenRoot & KassenPfad & "\"
            cProg.Kasse.Pfad.Export = cProg.Kasse.Pfad.EjALL & cProg.Vorlagen.Kasse_Export
            cProg.Kasse.Pfad.Backup = cProg.Kasse.Pfad.EjALL & cProg.Vorlagen.Kasse_Backup
        Catch ex As Exception
            cMBox.intErr(1, "cAktion.setAktKassenPfad()", ex)
        End Try

    End Sub

    Public Shared Sub nachEinlesen()
    End Sub
    ''' <summary>
    ''' Prepares the sheet at SheetIndex through setSheetStructure with a row count of 50.
    ''' </summary>
    Public Shared Sub setStruc_VorlagenSheet(ByRef fs As FpSpread, ByVal SheetIndex As Integer)
        Dim ok As Boolean = False
        Dim processStruc As cEjALL.setSheetStructure

        processStruc = New cEjALL.setSheetStructure
        processStruc.Spread = fs
        processStruc.Sheet = fs.Sheets(SheetIndex)
        processStruc.RowCounts = 50
        ok = processStruc.exec()

    End Sub
    ''' <summary>
    ''' Writes to column 1 of the first sheet of Form1.fs0: ModellName in row 2, BoxID in row 3 and
    ''' EcrID in row 4; BoxTyp and ModellID select no cell, and an unknown value is reported and
    ''' skipped.
    ''' </summary>
    Public Shared Sub toInfoSheet(ByVal Feld As InfoFeld, ByRef inhalt As String)
        Dim CellPosi() As Integer = {}
        ' Sheet(0) auf "Form1.fs0" verknüpft
        Dim mySheet As SheetView = Form1.fs0.Sheets(0)
        Try
            Select Case Feld
                Case InfoFeld.BoxID
                    CellPosi = {3, 1}
                Case InfoFeld.BoxTyp
                    'gibt es nicht
                Case InfoFeld.EcrID
                    CellPosi = {4, 1}
                Case InfoFeld.ModellID
                    'gibt es nicht
                Case InfoFeld.ModellName
                    CellPosi = {2, 1}
                Case Else
                    cMBox.intErr(1, "cAktion.toInfoSheet(), falscher Eintrag!", Nothing)
                    Exit Sub
            End Select

            mySheet.SetValue(CellPosi(0), CellPosi(1), inhalt.ToString())
        Catch ex As Exception
            cMBox.intErr(2, "cAktion.toInfoSheet()", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the folder dialog from Adresse.dirDialog and returns the choice through Pfad; the
    ''' result is True only for a non-empty selection, and Pfad is left unchanged otherwise.
    ''' </summary>
    Public Shared Function Pfad_Suchen(ByRef Pfad As String) As Boolean
        ' nicht in cAktion

        Dim ok As Boolean = False

        Try
            Dim Dialog As System.Windows.Forms.FolderBrowserDialog
            Dim Auswahl As String
            Dialog = New System.Windows.Forms.FolderBrowserDialog
            Dialog.Description = "FileModus; Exportpfad suchen.."

            Dialog = Adresse.dirDialog
            Dialog.ShowDialog()
            Auswahl = Dialog.SelectedPath
            If Auswahl.Length > 0 Then
                Pfad = Dialog.SelectedPath
                ok = True
            End If
        Catch ex As Exception
            cMBox.intErr(1, "cAktion.Pfad_Suchen()", ex)
        End Try

        Return ok
        ' nicht in cAktion
    End Function
    ''' <summary>
    ''' Only a removable drive that is not ready is refused with a message; other drive types pass
    ''' without a readiness check, and a drive name DriveInfo rejects is reported and returns False.
    ''' </summary>
    Public Shared Function SD_Ready() As Boolean
        Dim ok As Boolean = False
        Dim check As System.IO.DriveInfo
        If cProg.Schalter.fromEJ_File = True Then
            Return True
        End If
        Try
            check = New System.IO.DriveInfo(cProg.SDCard_LW)

            If check.DriveType = System.IO.DriveType.Removable Then
                If Not check.IsReady Then
                    cMBox.Fehler(2) 'SD-Karte prüfen !
                    Return False
                End If
            End If

            ok = True

        Catch ex As Exception
            cMBox.intErr(1, "cAktion.SD_Ready()", ex)
        End Try

        Return ok

    End Function

End Class
