Imports FarPoint.Win.Spread

''' <summary>
''' Copies electronic-journal rows into the working spreadsheet.
''' </summary>
Public Class cToSheet

    ''' <summary>
    ''' Copies rows from vonRow onward until the first row dated after bisDatum, keeping only opart
    ''' values between vonP1 and bisP1. bDaten becomes True only when at least one row was copied.
    ''' bisRow ends at the last row that was examined.
    ''' </summary>
    Public Shared Sub EJ_All(ByRef bDaten As Boolean, ByRef bisRow As Long)
        ' Daten von ejSheet(FarPoint) nach VBSheet EjTable, copy der Werte bis BonDatum
        ' 0.Opart, 1.Datum, 2.Kasse, 3.BonNr, 4.Operant, 5.Kopf/Ladevorgang, 6.P1, 7.P2, 9.BetragBon
        ' Achtung hier nach Datum ist akt. ERCNr in die Tabelle eingefügt, weil noch nicht im platzhalter
        '      dh 9= akt. ECRNr
        ' bDaten wird auf true gesetzt, wenn bis zum eingegebnen Datum in Source Daten gefunden wurde
        ' bislast wir in der akt Zeile der Wert des letzten Row geschrieben damit im neuen Ladevorgang weiter kopiert wird
        Dim vonSheet As SheetView = copyDaten.vonSheet
        Dim nachSheet As SheetView = copyDaten.nachSheet
        Dim nachSheetName As String = copyDaten.nachSheetName
        Dim vonRow As Integer = copyDaten.vonRow
        Dim bisDatum As String = copyDaten.bisDatum
        Dim BonSheet As Boolean = copyDaten.BonSheet
        Dim vonP1 As String = copyDaten.vonP1
        Dim bisP1 As String = copyDaten.bisP1
        Dim CopyP1 As Boolean = (bisDatum.Length > 0)
        Dim row As Integer = 0
        Dim rowSheet As Integer = 0
        Dim Op1 As String = ""
        Dim Op2 As String = ""
        Dim Op3 As String = ""     ' von fpSheet
        Dim OneRow(,) As Object = Nothing   ' object-Array für eine Zeile von fpSheet
        Dim ERCNr As String = "0"
        With nachSheet
            ' The target is cleared and renamed before the vonRow check, so even with no source
            ' rows it ends up empty under the new name.
            .ClearRange(0, 0, .RowCount, .ColumnCount, True)
            .RowCount = 2           ' damit erster Satz, dann einsetzen der Datensätze
            .SheetName = nachSheetName                  '  Nr. muss gelassen werden
            Trace.ShowX(.SheetName, copyDaten.nachSheetIndex, Form5.fs.Sheets.IndexOf(nachSheet).ToString)
        End With
        If vonRow = -1 Then Exit Sub

        OneRow = New Object(0, 9) {}            ' ein Row zur Zeit dazu
        Dim anzeige As New Tools.AnzeigeBalken
        Try
            With vonSheet
                ' anzeige
                anzeige.ProgressBarTS = Form1.ts_ProgressBar
                anzeige.setMaxWert = (.NonEmptyRowCount - vonRow)
                anzeige.Start()
                For row = vonRow To .NonEmptyRowCount - 1
                    '                       liest das Datum
                    Op3 = CType(.GetValue(row, 0), String)      ' akt. Datum
                    ' Dates are compared as strings, so this works only with a date format that
                    ' sorts as text, such as yyyy-MM-dd. The source must be sorted by date,
                    ' because the first later date ends the copy. An empty bisDatum copies all.
                    If CopyP1 And bisDatum < Op3 Then
                        Trace.ShowX("copySheet(), i,vonRow, aktRow, bisdatum, aktdatum", vonRow, row, bisDatum, Op3)
                        Exit For      ' es sind keine Daten bis zum eingegebnen Datum verfgbar
                    End If
                    ' Set before the opart filter, so filtered-out rows also advance bisRow.
                    bisRow = row
                    anzeige.setSatz()
                    '                         bis  isFahrer
                    Op1 = IIf(BonSheet = True, .GetValue(row, 2), .GetValue(row, 1))      ' opart von EJ-Sheet, Wert ist, Text (z.B IrText) falsch?
                    Op2 = IIf(BonSheet = True, .GetValue(row, 3), .GetValue(row, 2))      ' Batart

                    ' Checked before the range filter, so a 92/FE row sets ERCNr for every
                    ' following copied row even when it is not copied itself. Its first field
                    ' follows the type code.
                    If Op1 = "92" And Op2 = "FE" Then
                        ERCNr = IIf(BonSheet = True, .GetText(row, 4), .GetText(row, 3))
                        ' kann so sein, muss aber nicht
                    End If
                    ' Compared as text, so oparts need a uniform width, e.g. two digits, for the
                    ' range to hold.
                    If Op1 < vonP1 Or Op1 > bisP1 Then  ' ist die Opart im gültigen Bereich(von - bis)
                        Continue For
                    End If

                    ' 1.Datum >= isDatum, kann nur weiter gehen
                    OneRow = .GetArray(row, 0, 1, 9)      ' eine Zeile von fsSheets
                    With nachSheet                       ' ein Satz in den Konvert-Sheet einsetzen
                        rowSheet = .NonEmptyRowCount
                        ' Grows in steps of 1000 once within 10 rows of the end, instead of
                        ' resizing for every row.
                        If rowSheet > (.RowCount - 10) Then
                            .RowCount += 1000
                        End If
                        .SetArray(rowSheet, 0, OneRow)
                        ' ERCNr stays "0" until the first 92/FE row is seen.
                        .SetText(rowSheet, 9, ERCNr)    ' wegen der Akt ERCNr, muss geändert werden
                    End With
                    bDaten = True
                Next
            End With
            With nachSheet
                ' Trims the sheet down to the rows actually filled.
                .RowCount = .NonEmptyRowCount
                .Columns.Item(-1).Locked = True
            End With
            anzeige.Close(True)
        Catch ex As Exception
            PelneLin.isError.internal(0, "cToSheet.EJ_All(), row(i)=" & row.ToString, ex)
        End Try
    End Sub

End Class
