''' <summary>
''' The seven working sheets, built by cClass.setDatenSpread (cDaten.vb says which is which).
''' </summary>
Public Class Form5
    Inherits Datenfenster
    Friend WithEvents fs As New FarPoint.Win.Spread.FpSpread

    Public Sub New()
        fs.Dock = DockStyle.Fill
        fs.Sheets.Add(New FarPoint.Win.Spread.SheetView)
        Controls.Add(fs)
        Size = New Size(800, 500)
    End Sub
End Class
