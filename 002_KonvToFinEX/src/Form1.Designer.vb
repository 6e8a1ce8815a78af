<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend WithEvents fs0 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fsMwst As FarPoint.Win.Spread.FpSpread
    Friend fsMwst_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cb_Kasse As ComboBox
    Friend WithEvents cb_Mwst As ComboBox
    Friend WithEvents btn_Einlesen As Button
    Friend WithEvents btn_Aufteilen As Button
    Friend WithEvents btn_Konvert As Button
    Friend WithEvents btn_Export As Button
    Friend WithEvents btn_TextExport As Button
    Friend WithEvents btn_Adresse As Button
    Friend WithEvents btn_Hilfe As Button
    Friend WithEvents btn_Journal As Button
    Friend WithEvents btn_Blaetter As Button
    Friend WithEvents btn_Bons As Button
    Friend WithEvents btn_ToCD As Button
    Friend lb_ExportPfad As Label
    Friend lb_EJFile As Label
    Friend ts_ProgressBar As ToolStripProgressBar
    Friend ts_Label3 As ToolStripStatusLabel

    Private Sub InitializeComponent()
        Dim zeilen() As String = {"", "Kasse", "Modell", "BoxID", "EcrID", "", "", "", "Datum ECR", "Datum PC", "Filter von / bis",
                                  "", "", "ECR-EjALL", "BON-Kopf", "BON-Pos", "ECR-Pgm", "Bericht", "Bon#", "ECR-FF", "ECR-BonAll",
                                  "", "PC-EjALL", "PC-Pgm", "PC-FF"}
        fs0 = New FarPoint.Win.Spread.FpSpread
        Dim s0 As New FarPoint.Win.Spread.SheetView("Übersicht")
        s0.RowCount = zeilen.Length
        s0.ColumnCount = 3
        s0.Columns(0).Width = 110
        s0.Columns(1).Width = 110
        s0.Columns(2).Width = 130
        For i As Integer = 0 To zeilen.Length - 1
            s0.SetText(i, 0, zeilen(i))
        Next
        fs0.Sheets.Add(s0)
        fs0.SetBounds(10, 10, 420, 540)
        fsMwst = New FarPoint.Win.Spread.FpSpread
        fsMwst_Sheet1 = New FarPoint.Win.Spread.SheetView("Mwst")
        fsMwst_Sheet1.RowCount = 10
        fsMwst_Sheet1.ColumnCount = 3
        fsMwst.Sheets.Add(fsMwst_Sheet1)
        fsMwst.SetBounds(440, 330, 330, 220)
        cb_Kasse = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        cb_Kasse.SetBounds(440, 10, 330, 21)
        cb_Mwst = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        cb_Mwst.SetBounds(440, 300, 330, 21)
        Controls.AddRange(New Control() {fs0, fsMwst, cb_Kasse, cb_Mwst})
        Dim knopf = Function(t As String, y As Integer) As Button
                        Dim b As New Button With {.Text = t}
                        b.SetBounds(440, y, 160, 26)
                        Controls.Add(b)
                        Return b
                    End Function
        btn_Einlesen = knopf("Journal einlesen", 40)
        btn_Aufteilen = knopf("Aufteilen", 70)
        btn_Konvert = knopf("Bons konvertieren", 100)
        btn_Export = knopf("Export", 130)
        btn_TextExport = knopf("Journal als Text", 160)
        btn_ToCD = knopf("Auf CD", 190)
        btn_Adresse = knopf("Kasse", 220)
        btn_Hilfe = knopf("Hilfe", 250)
        btn_Journal = knopf("Journal zeigen", 40)
        btn_Blaetter = knopf("Blätter zeigen", 70)
        btn_Bons = knopf("Bons zeigen", 100)
        For Each b As Button In {btn_Journal, btn_Blaetter, btn_Bons}
            b.Left = 610
        Next
        btn_ToCD.Enabled = False
        lb_ExportPfad = New Label With {.AutoSize = True, .Location = New Point(610, 136)}
        lb_EJFile = New Label With {.AutoSize = True, .Location = New Point(610, 166)}
        Controls.AddRange(New Control() {lb_ExportPfad, lb_EJFile})
        ts_ProgressBar = New ToolStripProgressBar
        ts_Label3 = New ToolStripStatusLabel
        Dim status As New StatusStrip
        status.Items.AddRange(New ToolStripItem() {ts_ProgressBar, ts_Label3})
        Controls.Add(status)
        ClientSize = New Size(780, 580)
    End Sub
End Class
