<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form6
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
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ts_Label1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.fs = New FarPoint.Win.Spread.FpSpread()
        Me.fs_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.fs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_Label1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 391)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(606, 22)
        Me.StatusStrip1.TabIndex = 10
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ts_Label1
        '
        Me.ts_Label1.AutoSize = False
        Me.ts_Label1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ts_Label1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.ts_Label1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ts_Label1.Margin = New System.Windows.Forms.Padding(10, 3, 10, 2)
        Me.ts_Label1.Name = "ts_Label1"
        Me.ts_Label1.Size = New System.Drawing.Size(120, 17)
        Me.ts_Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fs
        '
        Me.fs.AccessibleDescription = "fs, Sheet1, Row 0, Column 0, "
        Me.fs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fs.Location = New System.Drawing.Point(6, 6)
        Me.fs.Name = "fs"
        Me.fs.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fs_Sheet1})
        Me.fs.Size = New System.Drawing.Size(594, 380)
        Me.fs.TabIndex = 11
        '
        'fs_Sheet1
        '
        Me.fs_Sheet1.Reset()
        Me.fs_Sheet1.SheetName = "Sheet1"
        Me.fs_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.fs_Sheet1.ColumnCount = 3
        Me.fs_Sheet1.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank
        Me.fs_Sheet1.ColumnHeader.Cells.Get(0, 0).Value = "P1"
        Me.fs_Sheet1.ColumnHeader.Cells.Get(0, 1).Value = "P2"
        Me.fs_Sheet1.ColumnHeader.Cells.Get(0, 2).Value = "Inhalt"
        Me.fs_Sheet1.Columns.Get(2).Label = "Inhalt"
        Me.fs_Sheet1.Columns.Get(2).Width = 417.0!
        Me.fs_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.fs_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'Form6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 413)
        Me.Controls.Add(Me.fs)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "Form6"
        Me.Text = "Form6"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.fs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ts_Label1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents fs As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fs_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
