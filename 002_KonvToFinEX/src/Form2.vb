''' <summary>
''' The journal grid: sheet 0 ECR-EjALL, sheet 1 PC-EjALL. Closing only hides it, so the data stays.
''' </summary>
Public Class Form2
    Inherits System.Windows.Forms.Form
    Friend WithEvents fs As New FarPoint.Win.Spread.FpSpread
    Friend ts_Label2 As New ToolStripStatusLabel
    Private status As New StatusStrip

    Public Sub New()
        fs.Dock = DockStyle.Fill
        fs.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {New FarPoint.Win.Spread.SheetView(cECR_EjALL_Name), New FarPoint.Win.Spread.SheetView(cPC_EjALL_Name)})
        status.Items.Add(ts_Label2)
        Controls.Add(fs)
        Controls.Add(status)
        Size = New Size(800, 500)
    End Sub
    Private Const cECR_EjALL_Name As String = "ECR-EjALL"
    Private Const cPC_EjALL_Name As String = "PC-EjALL"

    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub
End Class
