<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3b
  Inherits System.Windows.Forms.Form

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Wird vom Windows Form-Designer benötigt.
  Private components As System.ComponentModel.IContainer

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim TextCellType1 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
    Dim TextCellType2 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
    Dim TextCellType3 As FarPoint.Win.Spread.CellType.TextCellType = New FarPoint.Win.Spread.CellType.TextCellType()
    Me.fs = New FarPoint.Win.Spread.FpSpread()
    Me.fs_Sheet1 = New FarPoint.Win.Spread.SheetView()
    Me.btn_PDF = New System.Windows.Forms.Button()
    Me.cb_exportPfad = New System.Windows.Forms.CheckBox()
    Me.btn_Save = New System.Windows.Forms.Button()
    CType(Me.fs, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'fs
    '
    Me.fs.AccessibleDescription = "fs, Sheet1, Row 0, Column 0, Firma"
    Me.fs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.fs.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
    Me.fs.Location = New System.Drawing.Point(12, 11)
    Me.fs.Name = "fs"
    Me.fs.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fs_Sheet1})
    Me.fs.Size = New System.Drawing.Size(588, 404)
    Me.fs.TabIndex = 1
    Me.fs.SetViewportTopRow(0, 0, 12)
    '
    'fs_Sheet1
    '
    Me.fs_Sheet1.Reset()
    Me.fs_Sheet1.SheetName = "Sheet1"
    ' Formulas and custom names must be loaded with R1C1 reference style
    Me.fs_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
    Me.fs_Sheet1.ColumnCount = 3
    Me.fs_Sheet1.RowCount = 35
    Me.fs_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("SAM4S_XP1", System.Drawing.Color.Transparent, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.WhiteSmoke, System.Drawing.Color.Azure, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
    Me.fs_Sheet1.AutoCalculation = False
    Me.fs_Sheet1.Cells.Get(0, 0).Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Bold)
    Me.fs_Sheet1.Cells.Get(0, 0).ForeColor = System.Drawing.Color.MediumBlue
    Me.fs_Sheet1.Cells.Get(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(0, 0).Value = "Firma"
    Me.fs_Sheet1.Cells.Get(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(0, 1).ColumnSpan = 2
    Me.fs_Sheet1.Cells.Get(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(1, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(1, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(1, 0).Value = "Adresse"
    Me.fs_Sheet1.Cells.Get(1, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(1, 1).ColumnSpan = 2
    Me.fs_Sheet1.Cells.Get(1, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(1, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(1, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(1, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(1, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(1, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(2, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(2, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(2, 0).Value = "Steuer-Nummer "
    Me.fs_Sheet1.Cells.Get(2, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(2, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(2, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(2, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(2, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(2, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(2, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(3, 0).Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Bold)
    Me.fs_Sheet1.Cells.Get(3, 0).ForeColor = System.Drawing.Color.MediumBlue
    Me.fs_Sheet1.Cells.Get(3, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(3, 0).Value = "Aktuelle Kasse"
    Me.fs_Sheet1.Cells.Get(3, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(3, 1).ColumnSpan = 2
    Me.fs_Sheet1.Cells.Get(3, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(3, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(3, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(3, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(3, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(3, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(4, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(4, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(4, 0).Value = "Standort"
    Me.fs_Sheet1.Cells.Get(4, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(4, 1).ColumnSpan = 2
    Me.fs_Sheet1.Cells.Get(4, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(4, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(4, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(4, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(4, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(4, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(5, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(5, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(5, 0).Value = "Modell"
    Me.fs_Sheet1.Cells.Get(5, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(5, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(5, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(5, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(5, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(5, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(5, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(6, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(6, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(6, 0).Value = "BoxID  /  S/N der Kasse"
    Me.fs_Sheet1.Cells.Get(6, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(6, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(6, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(6, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(6, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(6, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(6, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(7, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(7, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(7, 0).Value = "Kassen-Identnummer"
    Me.fs_Sheet1.Cells.Get(7, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(7, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(7, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(7, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(7, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(7, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(7, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(8, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(8, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(8, 0).Value = "Export-Verzeichnis"
    Me.fs_Sheet1.Cells.Get(8, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(8, 1).ColumnSpan = 2
    Me.fs_Sheet1.Cells.Get(8, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(8, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(8, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(8, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(8, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(8, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(9, 1).ColumnSpan = 2
    Me.fs_Sheet1.Cells.Get(9, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(9, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(9, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(9, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(9, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(9, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(10, 0).Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Bold)
    Me.fs_Sheet1.Cells.Get(10, 0).ForeColor = System.Drawing.Color.MediumBlue
    Me.fs_Sheet1.Cells.Get(10, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(10, 0).Value = "**********************"
    Me.fs_Sheet1.Cells.Get(10, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(10, 1).Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Bold)
    Me.fs_Sheet1.Cells.Get(10, 1).ForeColor = System.Drawing.Color.MediumBlue
    Me.fs_Sheet1.Cells.Get(10, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(10, 1).Value = "*** Auswertungen ***"
    Me.fs_Sheet1.Cells.Get(10, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(10, 2).Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Bold)
    Me.fs_Sheet1.Cells.Get(10, 2).ForeColor = System.Drawing.Color.MediumBlue
    Me.fs_Sheet1.Cells.Get(10, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(10, 2).Value = "***************"
    Me.fs_Sheet1.Cells.Get(10, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(11, 0).Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Bold)
    Me.fs_Sheet1.Cells.Get(11, 0).ForeColor = System.Drawing.Color.Blue
    Me.fs_Sheet1.Cells.Get(11, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(11, 0).Value = "Exportierte Dateien Kasse"
    Me.fs_Sheet1.Cells.Get(11, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(11, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(11, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(11, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(11, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(11, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(11, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(12, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(12, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(12, 0).Value = "Zeitraum von/bis"
    Me.fs_Sheet1.Cells.Get(12, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(12, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(12, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(12, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(12, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(12, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(12, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(13, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(13, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(13, 0).Value = "EJALL aus Kasse"
    Me.fs_Sheet1.Cells.Get(13, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(13, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(13, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(13, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(13, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(13, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(13, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(14, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(14, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(14, 0).Value = "Vorlage"
    Me.fs_Sheet1.Cells.Get(14, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(14, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(14, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(14, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(14, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(14, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(14, 2).Value = "EJALL.txt"
    Me.fs_Sheet1.Cells.Get(14, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(15, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(15, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(15, 0).Value = "REG -  Komplett"
    Me.fs_Sheet1.Cells.Get(15, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(15, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(15, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(15, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(15, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(15, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(15, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(16, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(16, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(16, 0).Value = "REG - Kopfdaten"
    Me.fs_Sheet1.Cells.Get(16, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(16, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(16, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(16, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(16, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(16, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(16, 2).Value = "ECR-REG.txt"
    Me.fs_Sheet1.Cells.Get(16, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(17, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(17, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(17, 0).Value = "REG - Inhalt"
    Me.fs_Sheet1.Cells.Get(17, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(17, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(17, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(17, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(17, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(17, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(17, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(18, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(18, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(18, 0).Value = "Programmierungen"
    Me.fs_Sheet1.Cells.Get(18, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(18, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(18, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(18, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(18, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(18, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(18, 2).Value = "ECR-PGM.txt"
    Me.fs_Sheet1.Cells.Get(18, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(19, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(19, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(19, 0).Value = "Berichte"
    Me.fs_Sheet1.Cells.Get(19, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(19, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(19, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(19, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(19, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(19, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(19, 2).Value = "ECR-REP.txt"
    Me.fs_Sheet1.Cells.Get(19, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(20, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(20, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(20, 0).Value = "Liste der Bonnummern"
    Me.fs_Sheet1.Cells.Get(20, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(20, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(20, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(20, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(20, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(20, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(20, 2).Value = "RECEIPT.txt"
    Me.fs_Sheet1.Cells.Get(20, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(21, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(21, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(21, 0).Value = "Kommunikation"
    Me.fs_Sheet1.Cells.Get(21, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(21, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(21, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(21, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(21, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(21, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(21, 2).Value = "ECR-FF.txt"
    Me.fs_Sheet1.Cells.Get(21, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(22, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(22, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(22, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(22, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(22, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(22, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(22, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(22, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(22, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(23, 0).Value = "Mwst-Tabelle"
    Me.fs_Sheet1.Cells.Get(23, 1).ColumnSpan = 2
    Me.fs_Sheet1.Cells.Get(23, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(23, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(23, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(23, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(23, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(23, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(24, 0).Value = "Mwst-Typ (incl./excl.)"
    Me.fs_Sheet1.Cells.Get(24, 1).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(24, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(24, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(24, 2).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(24, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(24, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(25, 0).Value = "1"
    Me.fs_Sheet1.Cells.Get(26, 0).Value = "2"
    Me.fs_Sheet1.Cells.Get(27, 0).Value = "3"
    Me.fs_Sheet1.Cells.Get(28, 0).Value = "4"
    Me.fs_Sheet1.Cells.Get(30, 0).Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Bold)
    Me.fs_Sheet1.Cells.Get(30, 0).ForeColor = System.Drawing.Color.Blue
    Me.fs_Sheet1.Cells.Get(30, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(30, 0).Value = "Exportierte Dateien PC"
    Me.fs_Sheet1.Cells.Get(30, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Cells.Get(31, 0).Font = New System.Drawing.Font("Courier New", 8.0!)
    Me.fs_Sheet1.Cells.Get(31, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Cells.Get(31, 0).Value = "Zeitraum von/bis"
    Me.fs_Sheet1.Cells.Get(31, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
    Me.fs_Sheet1.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
    Me.fs_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
    Me.fs_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
    Me.fs_Sheet1.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
    Me.fs_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
    Me.fs_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "Beschreibung"
    Me.fs_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "Eintrag 1"
    Me.fs_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "Eintrag 2"
    Me.fs_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
    Me.fs_Sheet1.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
    Me.fs_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
    Me.fs_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
    Me.fs_Sheet1.ColumnHeader.Rows.Get(0).Height = 38.0!
    Me.fs_Sheet1.Columns.Get(0).CellType = TextCellType1
    Me.fs_Sheet1.Columns.Get(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Columns.Get(0).Label = "Beschreibung"
    Me.fs_Sheet1.Columns.Get(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Columns.Get(0).Width = 185.0!
    Me.fs_Sheet1.Columns.Get(1).CellType = TextCellType2
    Me.fs_Sheet1.Columns.Get(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Columns.Get(1).Label = "Eintrag 1"
    Me.fs_Sheet1.Columns.Get(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Columns.Get(1).Width = 170.0!
    Me.fs_Sheet1.Columns.Get(2).CellType = TextCellType3
    Me.fs_Sheet1.Columns.Get(2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
    Me.fs_Sheet1.Columns.Get(2).Label = "Eintrag 2"
    Me.fs_Sheet1.Columns.Get(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
    Me.fs_Sheet1.Columns.Get(2).Width = 170.0!
    Me.fs_Sheet1.LockFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fs_Sheet1.RowHeader.Columns.Default.Resizable = False
    Me.fs_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
    Me.fs_Sheet1.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
    Me.fs_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
    Me.fs_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Off
    Me.fs_Sheet1.SelectionFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fs_Sheet1.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
    Me.fs_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
    Me.fs_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
    '
    'btn_PDF
    '
    Me.btn_PDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.btn_PDF.Location = New System.Drawing.Point(190, 429)
    Me.btn_PDF.Name = "btn_PDF"
    Me.btn_PDF.Size = New System.Drawing.Size(92, 23)
    Me.btn_PDF.TabIndex = 7
    Me.btn_PDF.Text = "> PDF"
    Me.btn_PDF.UseVisualStyleBackColor = True
    '
    'cb_exportPfad
    '
    Me.cb_exportPfad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cb_exportPfad.AutoSize = True
    Me.cb_exportPfad.Checked = True
    Me.cb_exportPfad.CheckState = System.Windows.Forms.CheckState.Checked
    Me.cb_exportPfad.Location = New System.Drawing.Point(58, 433)
    Me.cb_exportPfad.Name = "cb_exportPfad"
    Me.cb_exportPfad.Size = New System.Drawing.Size(88, 17)
    Me.cb_exportPfad.TabIndex = 6
    Me.cb_exportPfad.Text = "in Exportpfad"
    Me.cb_exportPfad.UseVisualStyleBackColor = True
    Me.cb_exportPfad.Visible = False
    '
    'btn_Save
    '
    Me.btn_Save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.btn_Save.Location = New System.Drawing.Point(326, 429)
    Me.btn_Save.Name = "btn_Save"
    Me.btn_Save.Size = New System.Drawing.Size(92, 23)
    Me.btn_Save.TabIndex = 5
    Me.btn_Save.Text = "Fertigstellen"
    Me.btn_Save.UseVisualStyleBackColor = True
    '
    'Form3b
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(612, 465)
    Me.Controls.Add(Me.btn_PDF)
    Me.Controls.Add(Me.cb_exportPfad)
    Me.Controls.Add(Me.btn_Save)
    Me.Controls.Add(Me.fs)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Form3b"
    Me.Text = "Form3b"
    Me.TopMost = True
    CType(Me.fs, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents fs As FarPoint.Win.Spread.FpSpread
  Friend WithEvents fs_Sheet1 As FarPoint.Win.Spread.SheetView
  Friend WithEvents btn_PDF As System.Windows.Forms.Button
  Friend WithEvents cb_exportPfad As System.Windows.Forms.CheckBox
  Friend WithEvents btn_Save As System.Windows.Forms.Button
End Class
