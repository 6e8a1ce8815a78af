Imports FarPoint.Win.Spread
Imports PelneLin

''' <summary>
''' Writes the session's data into the register's export folder, and writes one sheet as a text file
''' on request. Alles checks the folder and empties it unless cProg.FileModus is set. It then copies
''' three template files from the Ini folder, saves Form3b's logbook spread as a PDF, and exports
''' nine sheets in turn. Before each cClass.exportSheet call it loads that sheet's descriptor values
''' into copyDaten, and showExport then colors the matching status cell. FilterVorlage_Ascii asks
''' for a target via SucheDatei and saves a row range of Form2's first sheet as tab-separated text.
''' </summary>
Public Class cExport
    Public Shared Sub Alles()
        Dim isOK As Boolean = False
        Dim Tabellenname As String = ""
        Dim ExportPfad As String
        Dim datei As String = ""
        Dim fp As String = ""
        ExportPfad = cProg.Kasse.Pfad.Export

        Try
            If Not IO.Directory.Exists(ExportPfad) Then
                ' A missing folder ends the export with a message; the folder is not created here.
                cMBox.Fehler(51, ExportPfad)
                Return
            End If

            Dim fList As String() = IO.Directory.GetFiles(ExportPfad)
            Dim i As Integer = 0
            ' Unless FileModus is on, every file in the folder is deleted first; a file that
            ' cannot be deleted is skipped silently and the loop goes on.
            If Not cProg.FileModus Then
                For i = 0 To fList.Length - 1
                    Try
                        IO.File.Delete(fList(i))
                    Catch ex As Exception
                    End Try
                Next
            End If

            cClass.showInfo("Export der Vorlagen in den Export-Pfad..")
            Application.DoEvents()
            ' isOK starts True because copyAusVorlage proceeds only while it is True. The first
            ' failing copy sets it False, the remaining copies return at once, and the export
            ' stops at the next check.
            isOK = True
            copyAusVorlage(prog.OFD.dtdFile, isOK)
            copyAusVorlage(prog.OFD.IndexFile, isOK)
            copyAusVorlage(prog.OFD.p1p2TextFile, isOK)

            If Not isOK Then Return
            ' One-second pauses separate the steps; DoEvents before them lets pending messages,
            ' such as the repaint of the info text, be processed.
            Threading.Thread.Sleep(1000)

            fp = ExportPfad & cDaten.Datei.PdfLogFile
            Dim uebergabeFS As FarPoint.Win.Spread.FpSpread = Form3b.fs
            cClass.showInfo("Export von <logbuch>  in die Datei:" & cDaten.Datei.PdfLogFile)
            Application.DoEvents()
            isOK = fsTools.savePDF(fp, uebergabeFS, 0, False, True)      'Logbuch als PDF sichern...
            Threading.Thread.Sleep(1000)

            ' Each block sets all four copyDaten fields before exportSheet, whose only argument,
            ' Tabellenname, stays empty. Leaving one field out would keep the previous sheet's
            ' value. Example: for cECR_Pgm the file is ECR-Pgm.txt and the status row is 16.
            copyDaten.nachSheet = cECR_REG_All.sheet
            copyDaten.nachSheetName = cECR_REG_All.Sheetname
            copyDaten.FileName = cECR_REG_All.Filename
            copyDaten.showRow = cECR_REG_All.showRowAnz
            isOK = cClass.exportSheet(Tabellenname)
            showExport(cECR_REG_All.showRowAnz, isOK)

            copyDaten.nachSheet = cECR_Pgm.sheet
            copyDaten.nachSheetName = cECR_Pgm.Sheetname
            copyDaten.FileName = cECR_Pgm.Filename
            copyDaten.showRow = cECR_Pgm.showRowAnz
            isOK = cClass.exportSheet(Tabellenname)
            showExport(cECR_Pgm.showRowAnz, isOK)

            copyDaten.nachSheet = cECR_Report.sheet
            copyDaten.nachSheetName = cECR_Report.Sheetname
            copyDaten.FileName = cECR_Report.Filename
            copyDaten.showRow = cECR_Report.showRowAnz
            isOK = cClass.exportSheet(Tabellenname)
            showExport(cECR_Report.showRowAnz, isOK)

            copyDaten.nachSheet = cECR_Bon.sheet
            copyDaten.nachSheetName = cECR_Bon.Sheetname
            copyDaten.FileName = cECR_Bon.Filename
            copyDaten.showRow = cECR_Bon.showRowAnz
            isOK = cClass.exportSheet(Tabellenname)
            showExport(cECR_Bon.showRowAnz, isOK)

            copyDaten.nachSheet = cECR_FF.sheet
            copyDaten.nachSheetName = cECR_FF.Sheetname
            copyDaten.FileName = cECR_FF.Filename
            copyDaten.showRow = cECR_FF.showRowAnz
            isOK = cClass.exportSheet(Tabellenname)
            showExport(cECR_FF.showRowAnz, isOK)

            copyDaten.nachSheet = cPC_Pgm.sheet
            copyDaten.nachSheetName = cPC_Pgm.Sheetname
            copyDaten.FileName = cPC_Pgm.Filename
            copyDaten.showRow = cPC_Pgm.showRowAnz
            isOK = cClass.exportSheet(Tabellenname)
            showExport(cPC_Pgm.showRowAnz, isOK)

            copyDaten.nachSheet = cPC_FF.sheet
            copyDaten.nachSheetName = cPC_FF.Sheetname
            copyDaten.FileName = cPC_FF.Filename
            copyDaten.showRow = cPC_FF.showRowAnz
            isOK = cClass.exportSheet(Tabellenname)
            showExport(cPC_FF.showRowAnz, isOK)

            copyDaten.nachSheet = cECR_REG_Head.sheet
            copyDaten.nachSheetName = cECR_REG_Head.Sheetname
            copyDaten.FileName = cECR_REG_Head.Filename
            copyDaten.showRow = cECR_REG_Head.showRowAnz
            isOK = cClass.exportSheet(Tabellenname)
            showExport(cECR_REG_Head.showRowAnz, isOK)

            copyDaten.nachSheet = cECR_REG_Data.sheet
            copyDaten.nachSheetName = cECR_REG_Data.Sheetname
            copyDaten.FileName = cECR_REG_Data.Filename
            copyDaten.showRow = cECR_REG_Data.showRowAnz
            isOK = cClass.exportSheet(Tabellenname)
            showExport(cECR_REG_Data.showRowAnz, isOK)

            ' TopMost is dropped while the completion message shows and restored afterwards. The
            ' CD button is enabled only after a run reaches this point without an exception.
            Form1.TopMost = False
            cMBox.Info(10)
            Form1.TopMost = True
            Form1.btn_ToCD.Enabled = True

        Catch ex As Exception
            ' An exception at any step skips the remaining exports and reports error 64 plus an
            ' internal log entry.
            cMBox.Fehler(64)
            cMBox.intErr(2, "cExport.Alles()", ex)
        End Try

    End Sub

    Private Shared Sub copyAusVorlage(ByVal Datei As String, ByRef isOK As Boolean)
        ' Both paths append the file name directly, so the Ini and export folder paths need their
        ' trailing separator.
        Dim vorlage As String = cProg.Pfad.Ini & Datei
        Dim ziel As String = cProg.Kasse.Pfad.Export & Datei
        ' Once an earlier copy has failed, the call does nothing, which skips the rest of the
        ' template chain.
        If Not isOK Then Return

        Try
            ' File.Copy does not overwrite, so an existing target raises an exception. It is
            ' logged, and the export goes on only while the target is there.
            IO.File.Copy(vorlage, ziel)
            ' A copy that returns yet leaves no target file counts as a failure.
            If Not IO.File.Exists(ziel) Then
                cMBox.Fehler(52, Datei)
                isOK = False
                Return
            End If
        Catch ex As Exception
            isError.internal(1, "cExport.copyAusVorlage(), Datei:" & Datei, ex)
            ' After an exception, the result depends only on whether the target exists. An older
            ' file left there because FileModus skipped the clean-up therefore counts as success.
            isOK = IO.File.Exists(ziel)
        End Try
    End Sub
    ''' <summary>
    ''' Colors cell (row, 2) in sheet 0 of Form1.fs0 green on success and red otherwise, in bold
    ''' Verdana 8; row is a descriptor's showRowAnz.
    ''' </summary>
    Private Shared Sub showExport(ByVal row As Integer, ByVal bOK As Boolean)
        Dim gruen As Drawing.Color = Color.Green
        Dim rot As Drawing.Color = Color.Red
        With Form1.fs0.Sheets(0).Cells(row, 2)
            ' IIf returns Object, so the chosen Color is converted back when assigned.
            .ForeColor = IIf(bOK, gruen, rot)
            .Font = New Drawing.Font("verdana", 8, FontStyle.Bold)
        End With
    End Sub
    Public Shared Sub FilterVorlage_Ascii()
        Dim fp As String = ""
        Dim ausQuelle As FarPoint.Win.Spread.SheetView = Form2.fs.Sheets(0)
        ' Nothing happens if the dialog is cancelled or raises an error.
        If Not SucheDatei(fp) Then Return
        Try
            ' The chosen file is removed first; a failure here, such as a file that does not exist
            ' yet, is ignored.
            IO.File.Delete(fp)
        Catch ex As Exception
        End Try
        Try
            Dim startRow As Integer = CInt(cProg.Kasse.Tabelle.Erste_Satz)
            ' Both bounds are inclusive. With Erste_Satz 5 and LetzteSatz 14, the range starts at
            ' row 5 and covers 10 rows.
            Dim RowCount As Integer = CInt(cProg.Kasse.Tabelle.LetzteSatz - cProg.Kasse.Tabelle.Erste_Satz + 1)
            Dim startCol As Integer = 0
            ' Only the first eight columns, starting at column 0, are written.
            Dim colCount As Integer = 8
            Dim isOK As Boolean = False
            Dim TxtDataFlag As TextFileFlags = TextFileFlags.None
            ' Only custom column header text is included; rows end with a new line and cells are
            ' separated by tabs.
            Dim Header As FarPoint.Win.Spread.Model.IncludeHeaders = FarPoint.Win.Spread.Model.IncludeHeaders.ColumnHeadersCustomOnly
            Dim VZ As String = vbNewLine
            Dim Trenner As String = vbTab
            Dim IDFile As New System.IO.FileInfo(fp)
            cClass.showInfo("Export aller EjALL-Daten in die Textdatei: " & IDFile.Name)
            isOK = ausQuelle.SaveTextFileRange(startRow, startCol, RowCount, colCount, fp, TxtDataFlag, Header, VZ, Trenner, "")
            If isOK Then
                cMBox.Info(61, RowCount.ToString, fp)
            Else
                cMBox.Fehler(63, fp)
            End If
        Catch ex As Exception
            cMBox.intErr(1, "cExport.FilterVorlage_Ascii()", ex)
        End Try
        ' Runs after either outcome, including a caught exception.
        cClass.showInfo()
    End Sub
    ''' <summary>
    ''' Opens PelneLin.ChoiseFile's save dialog in the application folder with a txt filter. datei
    ''' receives the chosen path through ByRef, and an exception is logged and yields False.
    ''' </summary>
    Private Shared Function SucheDatei(ByRef datei As String) As Boolean
        Dim isOK As Boolean = False
        Try
            Dim choiseFile As New PelneLin.ChoiseFile
            choiseFile.DefaultExt = "txt"
            choiseFile.Filter = "Textdatei *.txt|*.txt| *.*|*.*"
            choiseFile.InitPfad = Application.StartupPath & "\"
            choiseFile.Titel = "Name der Textdatei für den Export der EjAll-Daten.."
            isOK = choiseFile.Save(datei)
        Catch ex As Exception
            cMBox.intErr(1, "cExport.FilterVorlage_Ascii.SucheDatei()", ex)
        End Try
        Return isOK
    End Function
End Class
