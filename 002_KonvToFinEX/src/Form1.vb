Imports FarPoint.Win.Spread

''' <summary>
''' The main window: runs the start checks, then each job from its own control through the
''' classes that do the work. fs0 sheet 0 is the overview (column 0 labels, column 1 and 2 values).
''' </summary>
Public Class Form1

    ''' <summary>
    ''' The seven working sheets of Form5, as cClass.setDatenSpread builds them.
    ''' </summary>
    Public SheetNames() As String = {"ECR-BonAll", "ECR-Pgm", "Bericht", "Bon#", "ECR-FF", "PC-Pgm", "PC-FF"}

    Public Class FilterRow
        Public vonRow As Long = -1
    End Class
    Public Class DatumFilterTyp
        Public isFilter As Boolean = False
        Public ECR As New FilterRow
        Public PC As New FilterRow
        Public Datum2 As String = ""
    End Class
    Public DatumFilter As New DatumFilterTyp

    ''' <summary>
    ''' One working sheet with the values of its cDaten class: sheet, name, P1, P2, count row, file,
    ''' and whether it is read from the PC journal. Only used after setDatenSpread.
    ''' </summary>
    Private Function Blatt(ByVal i As Integer) As Object()
        Select Case i
            Case 0 : Return {cECR_REG_All.sheet, cECR_REG_All.Sheetname, cECR_REG_All.P1, cECR_REG_All.P2, cECR_REG_All.showRowAnz, cECR_REG_All.Filename, False}
            Case 1 : Return {cECR_Pgm.sheet, cECR_Pgm.Sheetname, cECR_Pgm.P1, cECR_Pgm.P2, cECR_Pgm.showRowAnz, cECR_Pgm.Filename, False}
            Case 2 : Return {cECR_Report.sheet, cECR_Report.Sheetname, cECR_Report.P1, cECR_Report.P2, cECR_Report.showRowAnz, cECR_Report.Filename, False}
            Case 3 : Return {cECR_Bon.sheet, cECR_Bon.Sheetname, cECR_Bon.P1, cECR_Bon.P2, cECR_Bon.showRowAnz, cECR_Bon.Filename, False}
            Case 4 : Return {cECR_FF.sheet, cECR_FF.Sheetname, cECR_FF.P1, cECR_FF.P2, cECR_FF.showRowAnz, cECR_FF.Filename, False}
            Case 5 : Return {cPC_Pgm.sheet, cPC_Pgm.Sheetname, cPC_Pgm.P1, cPC_Pgm.P2, cPC_Pgm.showRowAnz, cPC_Pgm.Filename, True}
            Case Else : Return {cPC_FF.sheet, cPC_FF.Sheetname, cPC_FF.P1, cPC_FF.P2, cPC_FF.showRowAnz, cPC_FF.Filename, True}
        End Select
    End Function
    Public Function P1_Von(ByVal i As Integer) As String
        Return Blatt(i)(2)
    End Function
    Public Function P1_Bis(ByVal i As Integer) As String
        Return Blatt(i)(3)
    End Function

    ''' <summary>
    ''' The start checks in their order; a failed check ends in cStart.undAbbruch.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.plusBox_ecklogo
        cStart.Parameter2()
        cStart.aufCD()
        cStart.setPfade()
        cStart.isFiles()
        Dim ok As Boolean = False
        cStart.isOfdFile(13, True, ok)
        cStart.setKassenListeAusTXT()
        cStart.setPara_ShowButtons()
        Pfade.setProg(Application.StartupPath & "\")
        MBox.Start()
        Mwst.ladeStruktur()
        cClass.setFormTitel()
        fsTools.setVorlagenPfad(cProg.Pfad.Ini)
        cClass.setDatenSpread()
        cAktion.myToolStripProgressBar = ts_ProgressBar
        For Each k As cEjALL.ModellStruktur In prog.KassenListe
            cb_Kasse.Items.Add(k.Name & " (" & k.Id & ")")
        Next
        Mwst.Texte_ComboBox(cb_Mwst)
        lb_EJFile.Text = If(cProg.FileModus, cProg.Kasse.aktEjALL_File, If(cProg.Schalter.fromEJ_File, cProg.Kasse.fromEjALL_File, cProg.Kasse.EjALLName))
    End Sub

    Private Sub cb_Kasse_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cb_Kasse.SelectedIndexChanged
        Dim k As cEjALL.ModellStruktur = prog.KassenListe(cb_Kasse.SelectedIndex)
        cProg.Modell.Name = k.Name
        cProg.Modell.ID = k.Id
        cProg.Modell.BoxTyp = k.isBox
        cClass.toSheet0(2, 1, k.Name & " (" & k.Id & ")")
    End Sub

    ''' <summary>
    ''' Type 1 lists load their tax file, type 0 is typed in the manual dialog.
    ''' </summary>
    Private Sub cb_Mwst_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cb_Mwst.SelectedIndexChanged
        Dim err As Integer = 0
        cProg.Mwst.aktListenID = cb_Mwst.SelectedIndex
        If Mwst.MwstListe(cb_Mwst.SelectedIndex).Typ = "0" Then
            formMwst.ShowDialog()
            ' The dialog ends by Hide, which leaves every open window disabled under Mono.
            For Each f As Form In Application.OpenForms : f.Enabled = True : Next
            cProg.Mwst.aktListeOK = Mwst.ladeManTabelle()
        Else
            cProg.Mwst.aktListeOK = Mwst.LadeMwst_Typ1(err)
        End If
    End Sub

    Private Sub btn_Einlesen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Einlesen.Click
        Dim sheet As SheetView = Form2.fs.Sheets(0)
        If cProg.FileModus Then
            cAktion.EinLesen_Filemodus(sheet)
        ElseIf cProg.Modell.BoxTyp = cEjALL.BoxTyp.ohneBox Then
            cAktion.EinLesen_oBox(sheet)
        Else
            cAktion.EinLesen_mBox(sheet)
        End If
        If Not cAktion.Einlesen_OK Then Exit Sub
        ' The working sheets, Bon_POS, Bon_KOPF and their counts belong to the journal read before.
        cClass.clearAllFilterSheet()
        cClass.clearSheet(cECR_REG_Data.sheet, cECR_REG_Data.SheetID)
        cClass.clearSheet(cECR_REG_Head.sheet, cECR_REG_Head.SheetID)
        cClass.setAllFilterAnz_0()
        cAktion.Einlesen_SheetInfo()
        ' The text export takes the journal rows from Erste_Satz to LetzteSatz.
        cProg.Kasse.Tabelle.Erste_Satz = 0
        cProg.Kasse.Tabelle.LetzteSatz = sheet.GetLastNonEmptyRow(NonEmptyItemFlag.Data)
    End Sub

    ''' <summary>
    ''' Splits the journal into the seven working sheets by record code and the filter dates of
    ''' overview row 10 (from, to; empty means all).
    ''' </summary>
    Private Sub btn_Aufteilen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Aufteilen.Click
        Aufteilen()
    End Sub
    Friend Sub Aufteilen()
        Dim von As String = cClass.fromSheet0(cDatumRow.Filter_Row, 1, "")
        Dim bis As String = cClass.fromSheet0(cDatumRow.Filter_Row, 2, "")
        If bis.Length = 10 Then bis = PelneLin.Konv.sortDatum(bis)
        DatumFilter.isFilter = von <> "" OrElse bis <> ""
        DatumFilter.Datum2 = If(bis = "", "99999999", bis)
        For i As Integer = 0 To 6
            Dim b() As Object = Blatt(i)
            Dim vonSheet As SheetView = Form2.fs.Sheets(If(b(6), cPC_EjALL.SheetID, cECR_EjALL.SheetID))
            Dim vonRow As Integer = -1
            cClass.ersterDatenSatz(vonSheet, von, vonRow)
            If b(6) Then DatumFilter.PC.vonRow = vonRow Else DatumFilter.ECR.vonRow = vonRow
            copyDaten.vonSheet = vonSheet
            copyDaten.nachSheet = b(0)
            copyDaten.nachSheetName = b(1)
            copyDaten.nachSheetIndex = i
            copyDaten.vonRow = vonRow
            copyDaten.bisDatum = DatumFilter.Datum2
            copyDaten.vonP1 = b(2)
            copyDaten.bisP1 = b(3)
            copyDaten.BonSheet = (i = cECR_Bon.SheetID)
            copyDaten.showRow = b(4)
            copyDaten.FileName = b(5)
            Dim bDaten As Boolean = False
            Dim bisRow As Long = 0
            If copyDaten.BonSheet Then cClass.copyToSheet3(bDaten, bisRow) Else cToSheet.EJ_All(bDaten, bisRow)
            cClass.MaxRows_Liste2(CType(b(0), SheetView), b(4))
        Next
    End Sub

    ''' <summary>
    ''' Converts the receipts of ECR-BonAll into Bon_POS and Bon_KOPF.
    ''' </summary>
    Private Sub btn_Konvert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Konvert.Click
        Dim bDaten As Boolean = False
        FormOFD.LadeDaten(bDaten)
        cClass.MaxRows_Liste2(cECR_REG_Data.sheet, cECR_REG_Data.showRowAnz)
        FormOFD.LadeDatenKopf(bDaten)
        cClass.MaxRows_Liste2(cECR_REG_Head.sheet, cECR_REG_Head.showRowAnz)
    End Sub

    Private Sub btn_Export_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Export.Click
        ' File mode sets up no register folder, so the user chooses the export folder.
        If cProg.FileModus Then
            If Not cAktion.Pfad_Suchen(cProg.Kasse.Pfad.Export) Then Exit Sub
            cProg.Kasse.Pfad.Export = Tools.String.RightBS(cProg.Kasse.Pfad.Export)
        End If
        lb_ExportPfad.Text = cProg.Kasse.Pfad.Export
        Form3b.Start(True)
        ' The dialog ends by Hide, which leaves every open window disabled under Mono.
        For Each f As Form In Application.OpenForms : f.Enabled = True : Next
    End Sub

    Private Sub btn_TextExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_TextExport.Click
        cExport.FilterVorlage_Ascii()
    End Sub

    Private Sub btn_Adresse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Adresse.Click
        Adresse.Show()
    End Sub

    Private Sub btn_Hilfe_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Hilfe.Click
        cProg.showPdf(cProg.HelpFile)
    End Sub

    Private Sub btn_Journal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Journal.Click
        Form2.Show()
    End Sub

    Private Sub btn_Blaetter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Blaetter.Click
        Form5.Show()
    End Sub

    Private Sub btn_Bons_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_Bons.Click
        FormOFD.Show()
    End Sub
End Class
