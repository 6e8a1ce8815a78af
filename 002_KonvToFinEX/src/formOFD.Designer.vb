<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOFD
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.fs = New FarPoint.Win.Spread.FpSpread
        Me.fs_Sheet1 = New FarPoint.Win.Spread.SheetView
        Me.fs_Sheet2 = New FarPoint.Win.Spread.SheetView
        Me.fs_Sheet3 = New FarPoint.Win.Spread.SheetView
        Me.fs_Sheet4 = New FarPoint.Win.Spread.SheetView
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ts_Label1 = New System.Windows.Forms.ToolStripStatusLabel
        CType(Me.fs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fs_Sheet2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fs_Sheet3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fs_Sheet4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fs
        '
        Me.fs.AccessibleDescription = "fs, Bon_POS, Row 0, Column 0, "
        Me.fs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fs.Location = New System.Drawing.Point(12, 12)
        Me.fs.Name = "fs"
        Me.fs.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fs_Sheet1, Me.fs_Sheet2, Me.fs_Sheet3, Me.fs_Sheet4})
        Me.fs.Size = New System.Drawing.Size(893, 532)
        Me.fs.TabIndex = 0
        Me.fs.SetViewportLeftColumn(0, 0, 2)
        Me.fs.SetActiveViewport(0, 0, -1)
        Me.fs.SetViewportLeftColumn(1, 0, 2)
        Me.fs.SetActiveViewport(1, 0, -1)
        '
        'fs_Sheet1
        '
        Me.fs_Sheet1.Reset()
        Me.fs_Sheet1.SheetName = "Bon_POS"
        Me.fs_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.fs_Sheet1.FrozenColumnCount = 2
        Me.fs_Sheet1.RowHeader.Columns.Default.Resizable = False
        Me.fs_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'fs_Sheet2
        '
        Me.fs_Sheet2.Reset()
        Me.fs_Sheet2.SheetName = "Bon_KOPF"
        Me.fs_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.fs_Sheet2.ColumnCount = 22
        Me.fs_Sheet2.FrozenColumnCount = 2
        Me.fs_Sheet2.RowHeader.Columns.Default.Resizable = False
        Me.fs_Sheet2.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'fs_Sheet3
        '
        Me.fs_Sheet3.Reset()
        Me.fs_Sheet3.SheetName = "Fehler_POS"
        Me.fs_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.fs_Sheet3.RowHeader.Columns.Default.Resizable = False
        Me.fs_Sheet3.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'fs_Sheet4
        '
        Me.fs_Sheet4.Reset()
        Me.fs_Sheet4.SheetName = "Fehler_KOPF"
        Me.fs_Sheet4.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
        Me.fs_Sheet4.ActiveColumnIndex = 5
        Me.fs_Sheet4.ActiveRowIndex = 25
        Me.fs_Sheet4.RowHeader.Columns.Default.Resizable = False
        Me.fs_Sheet4.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ts_Label1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 547)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(916, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ts_Label1
        '
        Me.ts_Label1.AutoSize = False
        Me.ts_Label1.Name = "ts_Label1"
        Me.ts_Label1.Size = New System.Drawing.Size(100, 17)
        Me.ts_Label1.Text = "Zeile: "
        Me.ts_Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormOFD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(916, 569)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.fs)
        Me.MinimumSize = New System.Drawing.Size(600, 600)
        Me.Name = "FormOFD"
        Me.Text = "  < Kasse:  Bon_KOPF & Bon_POS >"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.fs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fs_Sheet2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fs_Sheet3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fs_Sheet4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fs As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fs_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents fs_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents fs_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ts_Label1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents fs_Sheet4 As FarPoint.Win.Spread.SheetView
End Class
