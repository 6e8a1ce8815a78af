''' <summary>
''' The journal grid: sheet 0 ECR-EjALL, sheet 1 PC-EjALL.
''' </summary>
Public Class Form2
    Inherits Datenfenster
    Friend WithEvents fs As New FarPoint.Win.Spread.FpSpread
    Friend ts_Label2 As New ToolStripStatusLabel
    Private status As New StatusStrip

    Public Sub New()
        fs.Dock = DockStyle.Fill
        fs.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {New FarPoint.Win.Spread.SheetView("ECR-EjALL"), New FarPoint.Win.Spread.SheetView("PC-EjALL")})
        status.Items.Add(ts_Label2)
        Controls.Add(fs)
        Controls.Add(status)
        Size = New Size(800, 500)
    End Sub
End Class

''' <summary>
''' A window whose data outlives closing it: the user's close only hides it.
''' </summary>
Public Class Datenfenster
    Inherits System.Windows.Forms.Form
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub
End Class
