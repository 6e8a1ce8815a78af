''' <summary>
''' Dialog offering two radio options, rb_MwstIncl and rb_MwstExcl; loading preselects rb_MwstIncl,
''' and OK reads the choice before hiding the form.
''' </summary>
Public Class formMwst

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.plusBox_ecklogo
        Me.ShowIcon = True
    End Sub

    Private Sub formMwst_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        rb_MwstIncl.Checked = True
        rb_MwstExcl.Checked = False
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        Dim sv_Kopf As FarPoint.Win.Spread.SheetView = Form1.fsMwst.Sheets(0)
        Dim MwstNummer As String = "?"
        Dim MwstIdx As Integer = 0

        Try
            MwstNummer = If(rb_MwstIncl.Checked, rb_MwstIncl.Text, rb_MwstExcl.Text)
            ' Any state other than rb_MwstIncl checked yields the excl text and index 1.
            MwstIdx = If(rb_MwstIncl.Checked, 0, 1)
        Catch ex As Exception
            MsgBox("Excetion.." & vbCrLf & ex.Message)
        End Try

        ' Hiding rather than closing keeps this instance and its radio state for reuse.
        Me.Hide()
    End Sub

End Class
