''' <summary>
''' A dialog that summarises the data about to be exported, in a spreadsheet: register and box
''' details, evaluation and journal date ranges, and per-category row values. start() fills the
''' sheet's column 1 and 2 cells from cFeld and from rows of the main form's first sheet, then shows
''' the form modally. The constants give the target row in this form's sheet for each value. A user
''' close only hides the form, so repeated start() calls reuse one instance. The save button hides
''' the form and runs the full export; the PDF button prints the sheet to a file and opens it.
''' </summary>
Public Class Form3_
    Private helpID As Integer = 61
    ''' <summary>
    ''' The start and end of a range share one row: with both values at 8, the start goes to column
    ''' 1 and the end to column 2 of row 8. The journal rows at 20 and 23 follow the same pattern.
    ''' </summary>
    Friend Const _AuswertungVon As Integer = 8
    Friend Const _AuswertungBis As Integer = 8

    Friend Const _REG_Kopfdaten As Integer = 10
    Friend Const _REG_Basisdaten As Integer = 11
    Friend Const _ECR_REG As Integer = 10
    Friend Const _ECR_PRG As Integer = 12
    Friend Const _ECR_REPORT As Integer = 13
    Friend Const _ECR_BonNr As Integer = 14
    Friend Const _ECR_FF As Integer = 15

    Friend Const _PC_PRG As Integer = 17
    Friend Const _PC_FF As Integer = 18
    Friend Const _ECR_EjALL_Von As Integer = 20
    Friend Const _ECR_EjALL_Bis As Integer = 20
    Friend Const _ECR_EjALL_Anz As Integer = 21

    Friend Const _PC_EjALL_Von As Integer = 23
    Friend Const _PC_EjALL_Bis As Integer = 23
    Friend Const _PC_EjALL_Anz As Integer = 24

    ''' <summary>
    ''' The user's close is cancelled and the form is only hidden, so the same instance is kept and
    ''' start() can show it again.
    ''' </summary>
    Private Sub Form3_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Any other close reason, such as application exit, is let through, so the form really
        ' closes in those cases.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub
    Private Sub _Sonst_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        showPDF.showHelp(Me.helpID)
    End Sub
    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Trace.ShowX("form3._Load()")

        With Me.fs.Sheets(0)
            ' Column index -1 addresses all columns, so no displayed cell can be edited.
            .Columns(-1).Locked = True
        End With

        Me.Icon = My.Resources.plusBox_ecklogo
        Me.ShowIcon = True
        Me.ShowInTaskbar = True
    End Sub
    Public Sub start()
        Dim s1 As FarPoint.Win.Spread.SheetView
        ' The date ranges and counts are read from the first sheet of Form1's spreadsheet rather
        ' than being computed again here.
        s1 = Form1.fs0.Sheets(0)

        Dim row As Integer = 0
        Trace.ShowX("form3.start()")
        Try
            With Me.fs.Sheets(0)
                .SetValue(0, 1, cFeld.ECR_Name()) ' Kassen-Name
                .SetValue(1, 1, cFeld.Modell_Name()) ' Kassen-Modell
                .SetValue(2, 1, cFeld.ECR_Name(2)) ' Adresse
                .SetValue(3, 1, "") ' Zusatz
                .SetValue(4, 1, cFeld.BoxID()) ' S/N der Box
                .SetValue(5, 1, cFeld.EcrID()) ' Kassen-Identnummer
                .SetValue(6, 1, "") ' Export-Verzeichnis

                ' Each cDatumRow row holds its start date in column 1 and its end date in column
                ' 2.
                .SetValue(_AuswertungVon, 1, s1.GetValue(cDatumRow.Filter_Row, 1))
                .SetValue(_AuswertungBis, 2, s1.GetValue(cDatumRow.Filter_Row, 2))
                .SetValue(_ECR_EjALL_Von, 1, s1.GetValue(cDatumRow.ECR_Row, 1))
                .SetValue(_ECR_EjALL_Bis, 2, s1.GetValue(cDatumRow.ECR_Row, 2))
                .SetValue(_PC_EjALL_Von, 1, s1.GetValue(cDatumRow.PC_Row, 1))
                .SetValue(_PC_EjALL_Bis, 2, s1.GetValue(cDatumRow.PC_Row, 2))


                ' Each category class supplies the row in s1 where its values are shown. Columns 1
                ' and 2 of that row are copied into the matching row here.
                row = cECR_REG_Head.showRowAnz
                .SetValue(_REG_Kopfdaten, 1, s1.GetValue(row, 1)) ' REG - Kopfdaten
                .SetValue(_REG_Kopfdaten, 2, s1.GetValue(row, 2))

                row = cECR_REG_Data.showRowAnz
                .SetValue(_REG_Basisdaten, 1, s1.GetValue(row, 1)) ' REG - Inhalt
                .SetValue(_REG_Basisdaten, 2, s1.GetValue(row, 2))

                row = cECR_REG_All.showRowAnz
                .SetValue(_REG_Kopfdaten, 1, s1.GetValue(row, 1)) ' REG - Kopfdaten
                .SetValue(_REG_Kopfdaten, 2, s1.GetValue(row, 2))

                row = cECR_Pgm.showRowAnz
                .SetValue(_ECR_PRG, 1, s1.GetValue(row, 1)) ' Programmierungen
                .SetValue(_ECR_PRG, 2, s1.GetValue(row, 2))

                row = cECR_Report.showRowAnz
                .SetValue(_ECR_REPORT, 1, s1.GetValue(row, 1)) ' Berichte
                .SetValue(_ECR_REPORT, 2, s1.GetValue(row, 2))

                row = cECR_Bon.showRowAnz
                .SetValue(_ECR_BonNr, 1, s1.GetValue(row, 1)) ' Liste der Bonnummern
                .SetValue(_ECR_BonNr, 2, s1.GetValue(row, 2))

                row = cECR_FF.showRowAnz
                .SetValue(_ECR_FF, 1, s1.GetValue(row, 1)) ' Kommunikation
                .SetValue(_ECR_FF, 2, s1.GetValue(row, 2))

                row = cECR_EjALL.showRowAnz
                ' Only column 1 is copied for the journal record count.
                .SetValue(_ECR_EjALL_Anz, 1, s1.GetValue(row, 1)) ' Datensätze


            End With
        Catch ex As Exception
            ' An error is reported, but the dialog is still shown, with whatever cells were filled
            ' before the failure.
            cMBox.intErr(1, "Form3.start()", ex)
        End Try

        ' This call blocks until the form is hidden by the close handler or the save button.
        Me.ShowDialog()
        Me.BringToFront()

    End Sub

    Private Sub btn_Save_Click(sender As Object, e As EventArgs) Handles btn_Save.Click
        ' The dialog is hidden and Form1 is brought forward before the export runs, so the
        ' export's output appears over the main window.
        Me.Hide()
        Form1.Focus()
        Form1.BringToFront()
        cExport.Alles()

    End Sub

    Private Sub btn_PDF_Click(sender As Object, e As EventArgs) Handles btn_PDF.Click
        Dim pdfFile As String = cProg.Kasse.Pfad.Export & cDaten.Datei.PdfLogFile
        Dim fs As FarPoint.Win.Spread.FpSpread = Me.fs

        Try
            ' Any previous log PDF is removed first. A failed delete is ignored, and the save is
            ' still attempted.
            System.IO.File.Delete(pdfFile)
        Catch ex As Exception

        End Try

        ' The PDF is opened only if savePDF reports success.
        If fsTools.savePDF(pdfFile, Me.fs, 0, True, True) = True Then
            cProg.showPdf(pdfFile)
        End If
    End Sub

    Private Sub cb_exportPfad_CheckedChanged(sender As Object, e As EventArgs) Handles cb_exportPfad.CheckedChanged

    End Sub
End Class
