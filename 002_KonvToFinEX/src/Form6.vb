' Looks up a text on the first sheet of the spread control fs, where columns 0 and 1 form a key
' pair and column 2 holds the result; a user close only minimises the form, so the sheet stays
' available to sucheP1P2Text.
Imports FarPoint.Excel
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model


Public Class Form6

    Private Sub Form6_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The user's close is cancelled so the form and its table survive for later lookups; it is
        ' only minimised.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.WindowState = FormWindowState.Minimized
    End Sub
    Private Sub Form6_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Tools.Spread.Skin.LadeSheetSkin(fs.Sheets(0))
    End Sub

    Public Function sucheP1P2Text(ByVal p1 As String, p2 As String) As String
        Dim ergtxt As String = "?", i As Int32 = 0

        With fs.Sheets(0)

            For i = 0 To .RowCount - 1
                ' Rows are scanned top-down and the first row matching both keys wins; if the
                ' sheet has no rows or none match, "?" is returned.
                If p1 = .GetText(i, 0) And p2 = .GetText(i, 1) Then
                    ergtxt = .GetText(i, 2)
                    Exit For
                End If

            Next

        End With

        Return ergtxt
    End Function
End Class
