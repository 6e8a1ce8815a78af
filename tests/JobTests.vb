Imports System.IO
Imports FarPoint.Win.Spread

Public Class JobTests
    <Fact>
    Public Sub Start_fuelltKassenUndMwstListe()
        Dim f As KonvToFinEX.Form1 = Haupt
        Assert.Equal(2, f.cb_Kasse.Items.Count)
        Assert.Equal("ER-390M (06)", f.cb_Kasse.Items(0))
        Assert.Equal(2, f.cb_Mwst.Items.Count)
        Assert.Equal(7, KonvToFinEX.My.MyProject.Forms.Form5.fs.Sheets.Count)
    End Sub

    <Fact>
    Public Sub Mwst_ladetSteuerdatei()
        Dim f As KonvToFinEX.Form1 = Haupt
        f.cb_Mwst.SelectedIndex = 0
        Dim s As SheetView = f.fsMwst.Sheets(0)
        Assert.Equal("Mwst voll", s.GetText(0, 0).Trim)
        Assert.Equal("19,000", s.GetText(0, 1))
        Assert.Equal("incl.", s.GetText(0, 2))
        Assert.Equal("7,000", s.GetText(1, 1))
        Assert.Equal("excl.", s.GetText(3, 2))
    End Sub

    <Fact>
    Public Sub Einlesen_fuelltJournalUndUebersicht()
        Dim root As String = Einlesen()
        Dim s As SheetView = KonvToFinEX.My.MyProject.Forms.Form2.fs.Sheets(0)
        Assert.Equal(9, s.NonEmptyRowCount)
        Assert.Equal("51", s.GetText(1, 1))
        Assert.Equal("FF", s.GetText(1, 2))
        Assert.Equal("Brot", s.GetText(2, 4))
        Dim uebersicht As SheetView = Haupt.fs0.Sheets(0)
        Assert.Equal("BOX000000000001", uebersicht.GetText(3, 1))
        Assert.Equal("01.12.2026", uebersicht.GetText(8, 1))
        Assert.True(File.Exists(Path.Combine(root, "BOX000000000001", "EjALL.dat")))
    End Sub
End Class

Public Class JobTests2
    ''' <summary>
    ''' Splits by record-code range into the working sheets: receipts, program, report, the
    ''' receipt heads (P2 FF) and the FF codes.
    ''' </summary>
    <Fact>
    Public Sub Aufteilen_verteiltNachCodes()
        Einlesen()
        Haupt.btn_Aufteilen.PerformClick()
        Dim fs As FpSpread = KonvToFinEX.My.MyProject.Forms.Form5.fs
        Assert.Equal("ECR-BonAll", fs.Sheets(0).SheetName)
        Assert.Equal(6, fs.Sheets(0).NonEmptyRowCount)
        Assert.Equal(1, fs.Sheets(1).NonEmptyRowCount)
        Assert.Equal("PGM", fs.Sheets(1).GetText(0, 4))
        Assert.Equal(1, fs.Sheets(2).NonEmptyRowCount)
        Assert.Equal(1, fs.Sheets(3).NonEmptyRowCount)
        Assert.Equal("0001", fs.Sheets(3).GetText(0, 5))
        Assert.Equal(1, fs.Sheets(4).NonEmptyRowCount)
        Assert.Equal(0, fs.Sheets(5).NonEmptyRowCount)
    End Sub

    <Fact>
    Public Sub Konvertieren_fuelltBonPosUndKopf()
        Einlesen()
        Haupt.btn_Aufteilen.PerformClick()
        Haupt.btn_Konvert.PerformClick()
        Dim fs As FpSpread = KonvToFinEX.My.MyProject.Forms.FormOFD.fs
        Dim pos As SheetView = fs.Sheets(0)
        Assert.Equal(2, pos.NonEmptyRowCount)
        Assert.Equal("5102", pos.GetText(0, 0))
        Assert.Equal("20261201_0001", pos.GetText(0, 1))
        Assert.Equal("Brot", pos.GetText(0, 5))
        Assert.Equal("2,50", pos.GetText(0, 9))
        Assert.Equal("x", pos.GetText(1, 12))
        Dim kopf As SheetView = fs.Sheets(1)
        Assert.Equal(2, kopf.NonEmptyRowCount)
        Assert.Equal("0,40", kopf.GetText(0, 14))
        Assert.Equal("BAR", kopf.GetText(1, 18))
        Assert.Contains("unbekannt", fs.Sheets(2).GetText(0, 4) & fs.Sheets(2).GetText(0, 3))
        Assert.Equal("99", fs.Sheets(3).GetText(0, 3))
    End Sub

    <Fact>
    Public Sub Export_schreibtVorlagenLogUndTabellen()
        Dim root As String = Einlesen()
        Haupt.btn_Aufteilen.PerformClick()
        Haupt.btn_Konvert.PerformClick()
        Dim uhr As New Timer With {.Interval = 100}
        AddHandler uhr.Tick, Sub()
                                 Dim f As Form = KonvToFinEX.My.MyProject.Forms.Form3b
                                 If f.Visible Then
                                     uhr.Stop()
                                     CType(f.Controls.Find("btn_Save", True)(0), Button).PerformClick()
                                 End If
                             End Sub
        Using boxen As New Boxen
            uhr.Start()
            Haupt.btn_Export.PerformClick()
        End Using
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
