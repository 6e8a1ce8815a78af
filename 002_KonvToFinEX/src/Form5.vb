''' <summary>
''' The seven working sheets, built by cClass.setDatenSpread (cDaten.vb says which is which).
''' Closing only hides it, so the data stays.
''' </summary>
Public Class Form5
    Inherits System.Windows.Forms.Form
    Friend WithEvents fs As New FarPoint.Win.Spread.FpSpread

    Public Sub New()
        fs.Dock = DockStyle.Fill
        fs.Sheets.Add(New FarPoint.Win.Spread.SheetView)
        Controls.Add(fs)
        Size = New Size(800, 500)
    End Sub

    Private Sub Form5_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
