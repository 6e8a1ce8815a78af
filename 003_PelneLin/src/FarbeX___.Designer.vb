<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FarbeX___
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
        Me.fs = New FarPoint.Win.Spread.FpSpread()
        Me.fs_Sheet1 = New FarPoint.Win.Spread.SheetView()
        CType(Me.fs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fs
        '
        Me.fs.AccessibleDescription = ""
        Me.fs.Location = New System.Drawing.Point(33, 19)
        Me.fs.Name = "fs"
        Me.fs.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fs_Sheet1})
        Me.fs.Size = New System.Drawing.Size(528, 439)
        Me.fs.TabIndex = 0
        '
        'fs_Sheet1
        '
        Me.fs_Sheet1.Reset()
        Me.fs_Sheet1.SheetName = "Sheet1"
        '
        'FarbeX___
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 499)
        Me.Controls.Add(Me.fs)
        Me.Name = "Farbe"
        Me.Text = "Farbe"
        CType(Me.fs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fs As FarPoint.Win.Spread.FpSpread
    Friend WithEvents fs_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
