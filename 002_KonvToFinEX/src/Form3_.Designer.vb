<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3_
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form3_))
        Me.fs = New FarPoint.Win.Spread.FpSpread()
        Me.fs_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.btn_Save = New System.Windows.Forms.Button()
        Me.fsAdresse = New FarPoint.Win.Spread.FpSpread()
        Me.fsAdresse_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.cb_exportPfad = New System.Windows.Forms.CheckBox()
        Me.btn_PDF = New System.Windows.Forms.Button()
        CType(Me.fs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fsAdresse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fsAdresse_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fs
        '
        Me.fs.AccessibleDescription = "fs, Sheet1, Row 0, Column 0, Kassen-Name"
        Me.fs.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        Me.fs.Location = New System.Drawing.Point(23, 12)
        Me.fs.Name = "fs"
        Me.fs.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fs_Sheet1})
        Me.fs.Size = New System.Drawing.Size(565, 544)
        Me.fs.TabIndex = 0
        Me.fs.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
        '
        'fs_Sheet1
        '
        Me.fs_Sheet1.Reset()
        Me.fs_Sheet1.SheetName = "Sheet1"
        Me.fs_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.fs_Sheet1.ColumnCount = 3
        Me.fs_Sheet1.RowCount = 25
        Me.fs_Sheet1.ActiveSkin = New FarPoint.Win.Spread.SheetSkin("SAM4S_XP1", System.Drawing.Color.Transparent, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.LightGray, FarPoint.Win.Spread.GridLines.Both, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.Empty, System.Drawing.Color.WhiteSmoke, System.Drawing.Color.Azure, False, False, False, False, False, True, False, True, "HeaderDefault", "HeaderDefault", "HeaderDefault", "DataAreaDefault", "HeaderDefault")
        Me.fs_Sheet1.AutoCalculation = False
        Me.fs_Sheet1.Cells.Get(0, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(0, 0).Value = "Kassen-Name"
        Me.fs_Sheet1.Cells.Get(1, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(1, 0).Value = "Kassen-Modell"
        Me.fs_Sheet1.Cells.Get(2, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(2, 0).Value = "Adresse"
        Me.fs_Sheet1.Cells.Get(2, 1).ColumnSpan = 2
        Me.fs_Sheet1.Cells.Get(3, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(3, 0).Value = "Zusatz"
        Me.fs_Sheet1.Cells.Get(3, 1).ColumnSpan = 2
        Me.fs_Sheet1.Cells.Get(4, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(4, 0).Value = "S/N der Box"
        Me.fs_Sheet1.Cells.Get(5, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(5, 0).Value = "Kassen-Identnummer"
        Me.fs_Sheet1.Cells.Get(6, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(6, 0).Value = "Export-Verzeichnis"
        Me.fs_Sheet1.Cells.Get(6, 1).ColumnSpan = 2
        Me.fs_Sheet1.Cells.Get(7, 0).Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.fs_Sheet1.Cells.Get(7, 0).ForeColor = System.Drawing.Color.MediumBlue
        Me.fs_Sheet1.Cells.Get(7, 0).Value = "Auswertungen"
        Me.fs_Sheet1.Cells.Get(8, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(8, 0).Value = "Zeitraum von/bis"
        Me.fs_Sheet1.Cells.Get(9, 0).Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.fs_Sheet1.Cells.Get(9, 0).ForeColor = System.Drawing.Color.Blue
        Me.fs_Sheet1.Cells.Get(9, 0).Value = "Exportierte Dateien Kasse"
        Me.fs_Sheet1.Cells.Get(9, 1).Value = "Datensätze"
        Me.fs_Sheet1.Cells.Get(10, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(10, 0).Value = "REG - Kopfdaten"
        Me.fs_Sheet1.Cells.Get(10, 2).Value = "ECR-REG.txt"
        Me.fs_Sheet1.Cells.Get(11, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(11, 0).Value = "REG - Inhalt"
        Me.fs_Sheet1.Cells.Get(11, 2).Value = "(in Kopfdaten enthalten)"
        Me.fs_Sheet1.Cells.Get(12, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(12, 0).Value = "Programmierungen"
        Me.fs_Sheet1.Cells.Get(12, 2).Value = "ECR-PGM.txt"
        Me.fs_Sheet1.Cells.Get(13, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(13, 0).Value = "Berichte"
        Me.fs_Sheet1.Cells.Get(13, 2).Value = "ECR-REP.txt"
        Me.fs_Sheet1.Cells.Get(14, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(14, 0).Value = "Liste der Bonnummern"
        Me.fs_Sheet1.Cells.Get(14, 2).Value = "Receipt.txt"
        Me.fs_Sheet1.Cells.Get(15, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(15, 0).Value = "Kommunikation"
        Me.fs_Sheet1.Cells.Get(16, 0).Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.fs_Sheet1.Cells.Get(16, 0).ForeColor = System.Drawing.Color.Blue
        Me.fs_Sheet1.Cells.Get(16, 0).Value = "Exportierte Dateien PC"
        Me.fs_Sheet1.Cells.Get(17, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(17, 0).Value = "Programmierungen"
        Me.fs_Sheet1.Cells.Get(18, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(18, 0).Value = "Kommunikation"
        Me.fs_Sheet1.Cells.Get(18, 2).Value = "ECR-FF.txt"
        Me.fs_Sheet1.Cells.Get(19, 0).Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.fs_Sheet1.Cells.Get(19, 0).ForeColor = System.Drawing.Color.Blue
        Me.fs_Sheet1.Cells.Get(19, 0).Value = "EjALL-Datei   Kasse"
        Me.fs_Sheet1.Cells.Get(20, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(20, 0).Value = "Zeitraum von/bis"
        Me.fs_Sheet1.Cells.Get(21, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(21, 0).Value = "Datensätze"
        Me.fs_Sheet1.Cells.Get(22, 0).Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        Me.fs_Sheet1.Cells.Get(22, 0).ForeColor = System.Drawing.Color.Blue
        Me.fs_Sheet1.Cells.Get(22, 0).Value = "EjALL-Datei   PC"
        Me.fs_Sheet1.Cells.Get(23, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(23, 0).Value = "Zeitraum von/bis"
        Me.fs_Sheet1.Cells.Get(24, 0).Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.fs_Sheet1.Cells.Get(24, 0).Value = "Datensätze"
        Me.fs_Sheet1.ColumnFooter.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Inherit
        Me.fs_Sheet1.ColumnFooter.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.fs_Sheet1.ColumnFooter.DefaultStyle.Parent = "HeaderDefault"
        Me.fs_Sheet1.ColumnFooter.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Inherit
        Me.fs_Sheet1.ColumnFooterSheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.fs_Sheet1.ColumnFooterSheetCornerStyle.Parent = "HeaderDefault"
        Me.fs_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "Beschreibung"
        Me.fs_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "Eintrag 1"
        Me.fs_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "Eintrag 2"
        Me.fs_Sheet1.ColumnHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Inherit
        Me.fs_Sheet1.ColumnHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.fs_Sheet1.ColumnHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.fs_Sheet1.ColumnHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Inherit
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
        Me.fs_Sheet1.RowHeader.Columns.Default.VisualStyles = FarPoint.Win.VisualStyles.Inherit
        Me.fs_Sheet1.RowHeader.DefaultStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.fs_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault"
        Me.fs_Sheet1.RowHeader.Rows.Default.VisualStyles = FarPoint.Win.VisualStyles.Inherit
        Me.fs_Sheet1.SelectionFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fs_Sheet1.SheetCornerStyle.NoteIndicatorColor = System.Drawing.Color.Red
        Me.fs_Sheet1.SheetCornerStyle.Parent = "HeaderDefault"
        Me.fs_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'btn_Save
        '
        Me.btn_Save.Location = New System.Drawing.Point(290, 578)
        Me.btn_Save.Name = "btn_Save"
        Me.btn_Save.Size = New System.Drawing.Size(92, 23)
        Me.btn_Save.TabIndex = 1
        Me.btn_Save.Text = "Fertigstellen"
        Me.btn_Save.UseVisualStyleBackColor = True
        '
        'fsAdresse
        '
        Me.fsAdresse.AccessibleDescription = ""
        Me.fsAdresse.Location = New System.Drawing.Point(642, 49)
        Me.fsAdresse.Name = "fsAdresse"
        Me.fsAdresse.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fsAdresse_Sheet1})
        Me.fsAdresse.Size = New System.Drawing.Size(99, 161)
        Me.fsAdresse.TabIndex = 2
        '
        'fsAdresse_Sheet1
        '
        Me.fsAdresse_Sheet1.Reset()
        Me.fsAdresse_Sheet1.SheetName = "Sheet1"
        '
        'cb_exportPfad
        '
        Me.cb_exportPfad.AutoSize = True
        Me.cb_exportPfad.Checked = True
        Me.cb_exportPfad.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_exportPfad.Location = New System.Drawing.Point(23, 582)
        Me.cb_exportPfad.Name = "cb_exportPfad"
        Me.cb_exportPfad.Size = New System.Drawing.Size(88, 17)
        Me.cb_exportPfad.TabIndex = 3
        Me.cb_exportPfad.Text = "in Exportpfad"
        Me.cb_exportPfad.UseVisualStyleBackColor = True
        Me.cb_exportPfad.Visible = False
        '
        'btn_PDF
        '
        Me.btn_PDF.Location = New System.Drawing.Point(180, 578)
        Me.btn_PDF.Name = "btn_PDF"
        Me.btn_PDF.Size = New System.Drawing.Size(92, 23)
        Me.btn_PDF.TabIndex = 4
        Me.btn_PDF.Text = "> PDF"
        Me.btn_PDF.UseVisualStyleBackColor = True
        '
        'Form3_
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 613)
        Me.Controls.Add(Me.btn_PDF)
        Me.Controls.Add(Me.cb_exportPfad)
        Me.Controls.Add(Me.fsAdresse)
        Me.Controls.Add(Me.btn_Save)
        Me.Controls.Add(Me.fs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " < Logbuch zum Export >"
        CType(Me.fs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fsAdresse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fsAdresse_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fs As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fs_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents btn_Save As System.Windows.Forms.Button
    Friend WithEvents fsAdresse As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fsAdresse_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents cb_exportPfad As CheckBox
    Friend WithEvents btn_PDF As Button
End Class
