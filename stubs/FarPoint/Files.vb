' Stand-in for the FarPoint Spread grid control: its files. Save/Open use the stand-in's own plain
' XML of all sheets; text, HTML and XML exports write the cells; SaveExcel hands on to EPPlus 4.5.3.3;
' PrintSheet writes a plain text PDF when PrintInfo.PrintToPdf is set (no printer is driven).
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Xml.Linq

Namespace FarPoint.Win.Spread
    Partial Public Class SheetView
        ''' <summary>Writes all rows up to the last one holding data.</summary>
        Public Function SaveTextFile(ByVal datei As String, ByVal flags As TextFileFlags) As Boolean
            Return SaveTextFile(datei, flags, Model.IncludeHeaders.None, vbCrLf, vbTab, "")
        End Function
        Public Function SaveTextFile(ByVal datei As String, ByVal flags As TextFileFlags, ByVal headers As Model.IncludeHeaders, ByVal rowDelimiter As String, ByVal cellDelimiter As String, ByVal cellQuote As String) As Boolean
            Return SaveTextFileRange(0, 0, NonEmptyRowCount, ColumnCount, datei, flags, headers, rowDelimiter, cellDelimiter, cellQuote)
        End Function
        ''' <summary>
        ''' Writes a block of cells, one line a row; the column labels come first when column
        ''' headers are asked for. True when the file is written.
        ''' </summary>
        Public Function SaveTextFileRange(ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer, ByVal datei As String, ByVal flags As TextFileFlags, ByVal headers As Model.IncludeHeaders, ByVal rowDelimiter As String, ByVal cellDelimiter As String, ByVal cellQuote As String) As Boolean
            Try
                Using w As New StreamWriter(datei, False, Encoding.Default)
                    ' flags is never read in this stub: every cell goes out as GetText gives it.
                    ' Spread applies the TextFileFlags to how the cells are written.
                    Dim mitZeilenKopf As Boolean = (headers And Model.IncludeHeaders.RowHeadersCustomOnly) <> 0
                    If (headers And Model.IncludeHeaders.ColumnHeadersCustomOnly) <> 0 Then
                        Dim teile As New List(Of String)
                        If mitZeilenKopf Then teile.Add("")
                        For c As Integer = column To column + columnCount - 1
                            teile.Add(cellQuote & ColumnHeader.Label(c) & cellQuote)
                        Next
                        w.Write(String.Join(cellDelimiter, teile) & rowDelimiter)
                    End If
                    For r As Integer = row To row + rowCount - 1
                        Dim teile As New List(Of String)
                        If mitZeilenKopf Then teile.Add(RowHeader.Label(r))
                        For c As Integer = column To column + columnCount - 1
                            teile.Add(cellQuote & GetText(r, c) & cellQuote)
                        Next
                        w.Write(String.Join(cellDelimiter, teile) & rowDelimiter)
                    Next
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>The cells as a plain HTML table, column labels first.</summary>
        Public Sub SaveHtml(ByVal datei As String)
            Dim sb As New StringBuilder("<html><body><table border=""1"">" & vbCrLf & "<tr>")
            For c As Integer = 0 To ColumnCount - 1
                sb.Append("<th>" & Net.WebUtility.HtmlEncode(ColumnHeader.Label(c)) & "</th>")
            Next
            sb.Append("</tr>" & vbCrLf)
            For r As Integer = 0 To NonEmptyRowCount - 1
                sb.Append("<tr>")
                For c As Integer = 0 To ColumnCount - 1
                    sb.Append("<td>" & Net.WebUtility.HtmlEncode(GetText(r, c)) & "</td>")
                Next
                sb.Append("</tr>" & vbCrLf)
            Next
            sb.Append("</table></body></html>")
            File.WriteAllText(datei, sb.ToString)
        End Sub

        ''' <summary>The cells as plain XML, one element a row; the schema file names the columns.</summary>
        Public Function SaveXml(ByVal datei As String, ByVal schemaDatei As String) As Boolean
            Dim daten As New XElement("Daten")
            For r As Integer = 0 To NonEmptyRowCount - 1
                Dim zeile As New XElement("Zeile")
                For c As Integer = 0 To ColumnCount - 1
                    zeile.Add(New XElement("Spalte" & c.ToString, GetText(r, c)))
                Next
                daten.Add(zeile)
            Next
            daten.Save(datei)
            If schemaDatei <> "" Then
                Dim schema As New XElement("Spalten")
                For c As Integer = 0 To ColumnCount - 1
                    schema.Add(New XElement("Spalte" & c.ToString, ColumnHeader.Label(c)))
                Next
                schema.Save(schemaDatei)
            End If
            Return True
        End Function

        Friend Function ToXml() As XElement
            Dim x As New XElement("Sheet", New XAttribute("name", SheetName), New XAttribute("rows", RowCount), New XAttribute("cols", ColumnCount))
            For c As Integer = 0 To ColumnCount - 1
                If ColumnHeader.HasLabel(c) Then x.Add(New XElement("Label", New XAttribute("c", c), ColumnHeader.Label(c)))
            Next
            For Each z As Cell In Cells.Items.Values
                If z.Value Is Nothing Then Continue For
                Dim e As New XElement("Cell", New XAttribute("r", z.Row), New XAttribute("c", z.Column), Convert.ToString(z.Value, CultureInfo.InvariantCulture))
                If Not TypeOf z.Value Is String Then e.Add(New XAttribute("t", z.Value.GetType.FullName))
                x.Add(e)
            Next
            Return x
        End Function
        Friend Sub FromXml(ByVal x As XElement)
            Reset()
            SheetName = x.@name
            RowCount = CInt(x.@rows)
            ColumnCount = CInt(x.@cols)
            For Each l As XElement In x.Elements("Label")
                Columns(CInt(l.@c)).Label = l.Value
            Next
            For Each e As XElement In x.Elements("Cell")
                Dim v As Object = e.Value
                If e.@t IsNot Nothing Then v = Convert.ChangeType(e.Value, Type.GetType(e.@t), CultureInfo.InvariantCulture)
                SetValue(CInt(e.@r), CInt(e.@c), v)
            Next
        End Sub
    End Class

    Partial Public Class FpSpread
        ''' <summary>Writes all sheets, names, labels and cells to the stand-in's own XML file.</summary>
        Public Function Save(ByVal datei As String, ByVal dataOnly As Boolean) As Boolean
            ' dataOnly is ignored here: cell values, sheet names and column labels are written
            ' either way. In Spread, True leaves out the formatting and saves only the data.
            Dim x As New XElement("Spread")
            For Each s As SheetView In Sheets
                x.Add(s.ToXml())
            Next
            x.Save(datei)
            Return True
        End Function
        ''' <summary>Reads a file written by Save; the sheets already there are filled again in place.</summary>
        Public Function Open(ByVal datei As String) As Boolean
            Dim x As XElement = XElement.Load(datei)
            Dim i As Integer = 0
            For Each e As XElement In x.Elements("Sheet")
                If i >= Sheets.Count Then Sheets.Add(New SheetView)
                Sheets(i).FromXml(e)
                i += 1
            Next
            While Sheets.Count > i
                Sheets.RemoveAt(Sheets.Count - 1)
            End While
            Invalidate()
            Return True
        End Function

        ''' <summary>Every sheet as a worksheet of an .xlsx file, written by EPPlus.</summary>
        Public Function SaveExcel(ByVal datei As String, ByVal flags As FarPoint.Excel.ExcelSaveFlags) As Boolean
            ' flags is ignored and the file is always written as .xlsx. In Spread, the flags
            ' decide whether the older .xls format or the Office Open XML format is written.
            If File.Exists(datei) Then File.Delete(datei)
            Using p As New OfficeOpenXml.ExcelPackage(New FileInfo(datei))
                For Each s As SheetView In Sheets
                    Dim ws As OfficeOpenXml.ExcelWorksheet = p.Workbook.Worksheets.Add(s.SheetName)
                    For Each z As Cell In s.Cells.Items.Values
                        If z.Value IsNot Nothing Then ws.Cells(z.Row + 1, z.Column + 1).Value = z.Value
                    Next
                Next
                p.Save()
            End Using
            Return True
        End Function

        Public Sub PrintSheet(ByVal index As Integer)
            PrintSheet(Sheets(index))
        End Sub
        ''' <summary>With PrintInfo.PrintToPdf the sheet's text goes into PrintInfo.PdfFileName.</summary>
        Public Sub PrintSheet(ByVal sheet As SheetView)
            If Not sheet.PrintInfo.PrintToPdf Then Exit Sub
            Dim zeilen As New List(Of String)
            If TitleInfo.Text <> "" Then zeilen.Add(TitleInfo.Text)
            For r As Integer = 0 To sheet.NonEmptyRowCount - 1
                Dim teile As New List(Of String)
                For c As Integer = 0 To sheet.ColumnCount - 1
                    teile.Add(sheet.GetText(r, c).PadRight(Math.Max(1, sheet.GetColumnWidth(c) \ 7)))
                Next
                zeilen.Add(String.Join(" ", teile).TrimEnd)
            Next
            TextPdf.Schreibe(sheet.PrintInfo.PdfFileName, zeilen)
        End Sub
    End Class

    ''' <summary>A small PDF writer: lines of text in Courier on A4 pages.</summary>
    Friend Class TextPdf
        Private Const ZeilenJeSeite As Integer = 64
        Friend Shared Sub Schreibe(ByVal datei As String, ByVal zeilen As List(Of String))
            Dim enc As Encoding = Encoding.GetEncoding(28591)
            Dim objekte As New List(Of String)
            Dim seiten As Integer = Math.Max(1, CInt(Math.Ceiling(zeilen.Count / ZeilenJeSeite)))
            ' 1 catalog, 2 pages, 3 font, then a page and its content each.
            Dim kids As New StringBuilder
            For p As Integer = 0 To seiten - 1
                kids.Append((4 + 2 * p).ToString & " 0 R ")
            Next
            objekte.Add("<< /Type /Catalog /Pages 2 0 R >>")
            objekte.Add("<< /Type /Pages /Kids [" & kids.ToString & "] /Count " & seiten.ToString & " >>")
            objekte.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>")
            For p As Integer = 0 To seiten - 1
                Dim inhalt As New StringBuilder("BT /F1 9 Tf 11 TL 40 800 Td" & vbLf)
                For i As Integer = p * ZeilenJeSeite To Math.Min(zeilen.Count, (p + 1) * ZeilenJeSeite) - 1
                    inhalt.Append("(" & zeilen(i).Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*" & vbLf)
                Next
                inhalt.Append("ET")
                objekte.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + 2 * p).ToString & " 0 R >>")
                objekte.Add("<< /Length " & enc.GetByteCount(inhalt.ToString).ToString & " >>" & vbLf & "stream" & vbLf & inhalt.ToString & vbLf & "endstream")
            Next
            Using f As New FileStream(datei, FileMode.Create)
                Dim lagen As New List(Of Long)
                Dim schreib = Sub(t As String)
                                  Dim b() As Byte = enc.GetBytes(t)
                                  f.Write(b, 0, b.Length)
                              End Sub
                schreib("%PDF-1.4" & vbLf)
                For i As Integer = 0 To objekte.Count - 1
                    lagen.Add(f.Position)
                    schreib((i + 1).ToString & " 0 obj" & vbLf & objekte(i) & vbLf & "endobj" & vbLf)
                Next
                Dim xref As Long = f.Position
                schreib("xref" & vbLf & "0 " & (objekte.Count + 1).ToString & vbLf & "0000000000 65535 f " & vbLf)
                For Each l As Long In lagen
                    schreib(l.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                schreib("trailer" & vbLf & "<< /Size " & (objekte.Count + 1).ToString & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref.ToString & vbLf & "%%EOF")
            End Using
        End Sub
    End Class
End Namespace
