Imports System.IO
Imports System.IO.Compression
Imports FarPoint.Win.Spread

''' <summary>
''' The PelneLin helpers are tested directly: unZip over the modZIP40 calls, XML save and load of a
''' spreadsheet, the password dialog and the MBox texts.
''' </summary>
Public Class PelneLinTests
    <Fact>
    Public Sub UnZip_entpacktMitOrdnern()
        Dim quelle As String = NeuerOrdner("zipquelle")
        Directory.CreateDirectory(Path.Combine(quelle, "sub"))
        File.WriteAllText(Path.Combine(quelle, "a.txt"), "A")
        File.WriteAllText(Path.Combine(quelle, "sub", "b.txt"), "B")
        Dim zip As String = Path.Combine(NeuerOrdner("zip"), "pgm.zip")
        ' CreateFromDirectory keeps sub/ in the entry name of b.txt, so inclPfad 1 has to recreate
        ' sub under the target.
        ZipFile.CreateFromDirectory(quelle, zip)
        Dim ziel As String = NeuerOrdner("zipziel")
        Dim u As New PelneLin.unZip With {.ZipDatei = zip, .Zielpfad = ziel, .TextBoxHandle = 1, .inclPfad = 1, .OverWrite = 3}
        Assert.True(u.exec(0))
        Assert.Equal(0, u.retErrorID)
        Assert.Equal(2, u.retUnZipCount)
        Assert.Equal("B", File.ReadAllText(Path.Combine(ziel, "sub", "b.txt")))
    End Sub

    <Fact>
    Public Sub UnZip_FehlerIds()
        Dim u As New PelneLin.unZip With {.Zielpfad = NeuerOrdner("zipziel"), .TextBoxHandle = 1}
        ' No Boxen is active for this call, so exec must fail with id 5 without showing a box.
        Assert.False(u.exec(0))
        Assert.Equal(5, u.retErrorID)
        Dim keinZip As String = Path.Combine(NeuerOrdner("zip"), "kein.zip")
        ' Plain text fails the signature check in sevZip_IsZipFile, so exec reports id 2 and shows
        ' a box.
        File.WriteAllText(keinZip, "kein Archiv")
        u.ZipDatei = keinZip
        Using boxen As New Boxen
            Assert.False(u.exec(0))
            Assert.Contains("KEIN Zip-Archiv", boxen.Alle)
        End Using
        Assert.Equal(2, u.retErrorID)
    End Sub

    <Fact>
    Public Sub SaveXml_LadeXml_behaeltBlaetterUndWerte()
        Dim fs As New FpSpread
        fs.Sheets.AddRange({New SheetView("Eins"), New SheetView("Zwei")})
        ' An integer value, a column label and text on a second sheet cover values, headers and
        ' sheet names in the round trip.
        fs.Sheets(0).SetValue(3, 1, 42)
        fs.Sheets(0).Columns(1).Label = "Betrag"
        fs.Sheets(1).SetText(0, 0, "Text")
        Dim datei As String = Path.Combine(NeuerOrdner("xml"), "t.xml")
        Assert.True(PelneLin.fsTools.saveXML(datei, fs))
        Dim neu As New FpSpread
        Assert.True(PelneLin.fsTools.ladeXML(datei, neu))
        Assert.Equal(2, neu.Sheets.Count)
        Assert.Equal("Zwei", neu.Sheets(1).SheetName)
        Assert.Equal(42, neu.Sheets(0).GetValue(3, 1))
        Assert.Equal("Betrag", neu.Sheets(0).Columns(1).Label)
        Assert.Equal("Text", neu.Sheets(1).GetText(0, 0))
    End Sub

    ''' <summary>
    ''' The password dialog with a table made here: a wrong password is refused with a box, the
    ''' right one (any case) is accepted; a new one is not stored as typed, and is accepted next.
    ''' </summary>
    <Fact>
    Public Sub Pw_lehntFalschesAbUndNimmtRichtiges()
        Dim fs As New FpSpread
        fs.Sheets.Add(New SheetView)
        ' Row 11, column 0 of the first sheet holds the password the dialog compares against.
        fs.Sheets(0).SetValue(11, 0, "GEHEIM")
        Dim datei As String = Path.Combine(NeuerOrdner("pw"), "pw.xml")
        PelneLin.fsTools.saveXML(datei, fs)
        Using boxen As New Boxen
            ' The first step is refused with a box, which the timer waits out. The second step, in
            ' lower case, is accepted although the table holds upper case.
            Assert.True(PwDialog(datei, {"tb_pw", "falsch", "OK"}, {"tb_pw", "geheim", "OK"}).retPwOK)
            Assert.Contains("falsches Passwort", boxen.Alle)
            PwDialog(datei, {"tb_pw", "geheim", "btn_neu"}, {"tb_pw1", "neu1234", "tb_pw2", "neu1234", "OK"})
            ' The table must not contain NEU1234 afterwards, while the next dialog still accepts
            ' neu1234.
            Assert.DoesNotContain("NEU1234", File.ReadAllText(datei))
            Assert.True(PwDialog(datei, {"tb_pw", "neu1234", "OK"}).retPwOK)
        End Using
    End Sub

    ''' <summary>
    ''' Opens the password dialog and takes its steps in turn: fields and texts, then the button.
    ''' </summary>
    Private Function PwDialog(ByVal datei As String, ByVal ParamArray schritte()() As String) As PelneLin.pw
        Dim offen As New Queue(Of String())(schritte)
        Dim uhr As New Timer With {.Interval = 100}
        AddHandler uhr.Tick, Sub()
                                 Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) TypeOf x Is PelneLin.pw)
                                 ' A tick does nothing until the dialog is visible, and skips
                                 ' while a message box is open so that Boxen answers it first.
                                 If f Is Nothing OrElse Not f.Visible OrElse offen.Count = 0 Then Exit Sub
                                 If Application.OpenForms.Cast(Of Form).Any(Function(x) x.GetType.Name = "MessageBoxForm") Then Exit Sub
                                 Dim s() As String = offen.Dequeue
                                 ' Each step lists pairs of control name and text, then the
                                 ' button: {"tb_pw", "falsch", "OK"} sets tb_pw to falsch and
                                 ' clicks OK.
                                 For i As Integer = 0 To s.Length - 2 Step 2
                                     f.Controls.Find(s(i), True)(0).Text = s(i + 1)
                                 Next
                                 CType(f.Controls.Find(s.Last, True)(0), Button).PerformClick()
                             End Sub
        uhr.Start()
        Try
            ' The constructor returns only once the queued steps have closed the dialog. Finally
            ' stops the timer even when the constructor throws.
            Return New PelneLin.pw(datei)
        Finally
            uhr.Stop()
        End Try
    End Function

    ''' <summary>
    ''' A message from the shipped table: {1} filled, "|" a new line, {T} a tab, the title from
    ''' table's default header and the type and id.
    ''' </summary>
    <Fact>
    Public Sub MBox_bautTextAusTabelle()
        Vorbereiten()
        Using boxen As New Boxen
            PelneLin.MBox.Info(70, "a.pdf")
            ' For Info 70 with "a.pdf", the box shows the title "Meldung   (I-70)", then the table
            ' text, a new line, a tab and the file name.
            Assert.Equal("Meldung   (I-70)|Die PDF-Datei wurde gespeichert:   " & vbNewLine & vbTab & "a.pdf", boxen.Alle)
        End Using
    End Sub
End Class
