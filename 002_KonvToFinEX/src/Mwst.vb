' Loads a tab-separated list of VAT entries into a shared list and shows their texts in a combo
' box. It then fills the first sheet of Form1's spread with three columns (text, rate,
' incl./excl.), taken either from a binary tax file or from the four rates entered on formMwst.
' ladeStruktur must run before Texte_ComboBox or LadeMwst_Typ1, since both read MwstListe.
' LadeMwst_Typ1 picks its entry through cProg.Mwst.aktListenID. Both table loaders set the spread
' title through setTitel, and problems are reported through cMBox or MsgBox rather than passed on
' to the caller.
Imports System.IO
Imports FarPoint.Win

Public Class Mwst
    ''' <summary>
    ''' Nothing until ladeStruktur has found the list file. Each successful read replaces it with a
    ''' new list, so a missing file leaves any earlier contents in place.
    ''' </summary>
    Public Shared MwstListe As List(Of Datensatz)
    Public Class Datensatz
        Friend Property Nr As String
        Friend Property Typ As String
        Friend Property Text As String
        Friend Property Datei As String
    End Class
 
    ''' <summary>
    ''' Every remaining line must hold exactly four tab-separated fields: Nr, Typ, Text, Datei. A
    ''' bad line is reported and skipped while the other lines still load. A missing list file ends
    ''' the method before the list is touched.
    ''' </summary>
    Public Shared Sub ladeStruktur()

        Dim dateiname As String = cProg.TaxAuswahlFile
        Dim zeile() As String
        Dim arr() As String
        Dim felder As Datensatz
        Dim taxFile As String

        Try
            If Not File.Exists(dateiname) Then
                Throw New Exception("Datei mit den Mwstsätzen Nicht gefunden!!" & vbNewLine & dateiname)
            End If
            zeile = System.IO.File.ReadAllLines(dateiname)

            MwstListe = New List(Of Datensatz)

            For Each s As String In zeile

                s = Trim(s)

                ' Blank lines and lines starting with ";" or "[" carry no entry and are skipped
                ' before splitting.
                If String.IsNullOrEmpty(s) Then Continue For
                If Mid(s, 1, 1) = ";" Then Continue For
                If Mid(s, 1, 1) = "[" Then Continue For

                arr = s.Split(CChar(vbTab))
                Try
                    'Probe auf korrekte Anzahl Felder
                    If arr.Count <> 4 Then Throw New Exception("Dateizeile mit falscher Anzahl Felder !" & vbNewLine & s)
                    'Feldzuweisungen
                    felder = New Datensatz
                    felder.Nr = arr(0)
                    felder.Typ = arr(1)
                    felder.Text = arr(2)
                    felder.Datei = arr(3)

                    'jetzt noch Test, ob Taxdatei vorhanden
                    taxFile = cProg.Pfad.TaxFiles & felder.Datei
                    ' Typ "0" entries need no tax file. For any other Typ, cProg.Pfad.TaxFiles
                    ' plus Datei must exist, or the line is rejected.
                    If (felder.Typ <> "0") And (Not File.Exists(taxFile)) Then Throw New Exception("Die Taxdatei zum Dateizeile fehlt!" & vbNewLine & s)

                    'Zeile in Liste aufnehmen
                    MwstListe.Add(felder)

                Catch ex As Exception
                    cMBox.intErr(1, "CLASS:Mwst.ladeStrutur(), falsche Datenzeile", ex)
                End Try
            Next

        Catch ex As Exception
            MsgBox("CLASS:Mwst.ladeStrutur()" & vbNewLine & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Items are added in list order, so combo index i shows MwstListe(i). If ladeStruktur has not
    ''' run, MwstListe is Nothing and the error goes to cMBox.
    ''' </summary>
    Public Shared Sub Texte_ComboBox(ByVal cb As ComboBox)
        Try
            With cb
                .Items.Clear()
                For Each mwstDS As Datensatz In MwstListe
                    .Items.Add(mwstDS.Text)
                Next
            End With
        Catch ex As Exception
            cMBox.intErr(0, "CLASS:Mwst.Texte_ComboBox()", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the binary tax file of the selected entry as consecutive 23-byte records: 18 bytes of
    ''' text, 4 bytes of rate and 1 flag byte. Each record becomes one spread row, starting at row
    ''' 0. err is only written on failure, and the result is True only if err is 0 at the end, so
    ''' callers must pass in 0. For example, a 46-byte file gives rows 0 and 1.
    ''' </summary>
    Public Shared Function LadeMwst_Typ1(ByRef err As Integer) As Boolean
        Dim rc As Boolean = False
        Dim textStr As String = ""        'Dateiname
        Dim AllBytes() As Byte
        Dim bText(17) As Byte
        Dim bPrice(3) As Byte
        Dim bIncl(0) As Byte
        Dim iRow As Integer = 0
        Dim mwstDS As Mwst.Datensatz = New Mwst.Datensatz
        Dim pos As Integer = 0
        Dim sv1 As FarPoint.Win.Spread.SheetView = Form1.fsMwst.Sheets(0)
        Dim arr(0, 2) As Object

        Try
            ' While aktListenID is still at its default -1, this lookup throws, and the outer
            ' Catch sets err to 1.
            mwstDS = MwstListe(cProg.Mwst.aktListenID)
            textStr = cProg.Pfad.TaxFiles & mwstDS.Datei

            If String.IsNullOrEmpty(textStr) Then
                cMBox.Fehler(10, textStr)
                err = 2
                Return False
            End If
            If Not File.Exists(textStr) Then
                cMBox.Fehler(11, textStr)
                err = 3
                Return False
            End If

            'Tabellenüberschrift setzen
            setTitel(mwstDS.Text)

            'hier muss die Ziel_Array ausgelesen und das Spread_Dokument geaendert werden
            AllBytes = File.ReadAllBytes(textStr)
            Trace.ShowX("tax.pgm, bytes", AllBytes.GetLength(0))

            ' If the length is not a multiple of 23, Array.Copy throws on the trailing partial
            ' record. That sets err to 4 and stops the loop, but rows already written stay in the
            ' sheet.
            While pos < AllBytes.GetLength(0)
                Try
                    'lesen eines Datensatz aus Textdatei 
                    Array.Copy(AllBytes, pos, bText, 0, 18) : pos += 18 'Mwst-Text lesen
                    Array.Copy(AllBytes, pos, bPrice, 0, 4) : pos += 4  'MwstSatz
                    Array.Copy(AllBytes, pos, bIncl, 0, 1) : pos += 1   'incl./excl. lesen
                Catch ex As Exception
                    cMBox.intErr(2, "Mwst.LadeMwst_Typ1()", ex)
                    err = 4
                    Exit While
                End Try
                Trace.ShowX("tax.pgm, nach copy, text , i=", pos, PelneLin.Konv.Bytes_Text(bText))
                Try
                    'Datensatz in arr uebertragen
                    arr(0, 0) = PelneLin.Konv.Bytes_Text(bText)
                    ' The 4-byte rate is read as a whole number that convNK shows with three
                    ' decimals. For example, 19000 becomes "19,000".
                    arr(0, 1) = convNK(PelneLin.Konv.Bytes_Long(bPrice))
                    ' A flag byte of 0 means excl.; any other value means incl.
                    arr(0, 2) = IIf(bIncl(0) = 0, "excl.", "incl.")
                Catch ex As Exception
                    cMBox.intErr(3, "Mwst.LadeMwst_Typ1()", ex)
                    err = 5
                    Exit While
                End Try

                Try
                    ' Writes the 1x3 array into row iRow, columns 0 to 2.
                    sv1.SetArray(iRow, 0, arr)
                    iRow += 1
                    Trace.ShowX("row=", iRow, arr(0, 0).ToString(), arr(0, 1).ToString(), arr(0, 2).ToString())
                Catch ex As Exception
                    cMBox.intErr(4, "Mwst.LadeMwst_Typ1()", ex)
                    err = 6
                    Exit While
                End Try
            End While

        Catch ex As Exception
            cMBox.intErr(1, "Mwst.LadeMwst_Typ1()", ex)
            err = 1
        End Try

        rc = err = 0
        Trace.ShowX("Ende: ", TimeOfDay)
        Return rc

    End Function


    ''' <summary>
    ''' Puts a comma before the last three digits of wert. For example, 7000 gives "7,000" and
    ''' -19000 gives "-19,000". Zero is special-cased to "0,000". A three-digit value such as 500
    ''' gives ",500". With fewer digits the Mid call throws, and the plain digits are returned after
    ''' the error report.
    ''' </summary>
    Private Shared Function convNK(ByVal wert As Long) As String
        Dim val As String
        Dim sl As Integer

        val = wert.ToString
        sl = val.Length
        If wert = 0 Then
            val = "0,000"
        Else
            Try
                val = Mid(val, 1, sl - 3) & "," & Mid(val, sl - 2)
            Catch ex As Exception
                cMBox.intErr(0, ">" & val, ex)
            End Try
        End If
        Return val
    End Function


    ''' <summary>
    ''' Titel is untyped, so it arrives as Object and is joined to two leading spaces. The spread's
    ''' TitleInfo is read, changed, and then assigned back so the spread takes the new settings.
    ''' </summary>
    Private Shared Sub setTitel(ByVal Titel)
        Try
            Dim fp As Spread.FpSpread = Form1.fsMwst
            Dim ti As Spread.TitleInfo = fp.TitleInfo
            Dim fntNormal As Font = New Font("Arial", 8, FontStyle.Bold)
            ti.HorizontalAlign = Spread.CellHorizontalAlignment.Left
            ti.VerticalAlign = Spread.CellVerticalAlignment.Center
            ti.Font = fntNormal
            ti.Text = "  " + Titel
            fp.TitleInfo = ti
        Catch ex As Exception
            cMBox.intErr(1, "CLASS:Mwst.setTitel()", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills rows 0 to 3 from formMwst's Mwst1 to Mwst4 instead of from a file. The labels "Mwst-1"
    ''' to "Mwst-4" go in column 0 and the same incl./excl. text goes in every row. Rows beyond 3
    ''' are not cleared, so rows left over from a longer file load stay visible.
    ''' </summary>
    Public Shared Function ladeManTabelle() As Boolean
        Dim rc As Boolean = False
        Dim sheet As FarPoint.Win.Spread.SheetView
        Dim fp As FarPoint.Win.Spread.FpSpread
        Dim inklExkl As String = "?"
        Dim inkl0Exkl1 As Integer = 0
        Dim col As Long

        col = 0
        sheet = Form1.fsMwst.Sheets(0)
        fp = Form1.fsMwst

        Try
            setTitel(formMwst.tb_Label.Text)
            With formMwst
                inklExkl = If(.rb_MwstIncl.Checked, "incl.", "excl.")
                inkl0Exkl1 = If(.rb_MwstIncl.Checked, 0, 1)
            End With
            With sheet
                col = 0
                .SetText(0, col, "Mwst-1")
                .SetText(1, col, "Mwst-2")
                .SetText(2, col, "Mwst-3")
                .SetText(3, col, "Mwst-4")

                ' "0.000#" gives three to four decimals with the current culture's separator. For
                ' example, 7.5 becomes 7.500 and 7.12345 becomes 7.1235.
                .SetText(0, 1, formMwst.Mwst1.Value.ToString("0.000#"))
                .SetText(1, 1, formMwst.Mwst2.Value.ToString("0.000#"))
                .SetText(2, 1, formMwst.Mwst3.Value.ToString("0.000#"))
                .SetText(3, 1, formMwst.Mwst4.Value.ToString("0.000#"))

                col = 2
                .SetText(0, col, inklExkl)
                .SetText(1, col, inklExkl)
                .SetText(2, col, inklExkl)
                .SetText(3, col, inklExkl)
            End With

            rc = True
        Catch ex As Exception
            cMBox.intErr(1, "CLASS:Mwst.ladeManTabelle()", ex)
        End Try
        Return rc
    End Function

End Class
