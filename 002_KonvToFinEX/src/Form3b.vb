' Shows a summary sheet of the conversion run. Start fills cells on the first sheet of fs from
' program settings, other sheets and export objects, then opens the form modally. Each value goes
' through toFeld, which asks retPos for the cell belonging to a FeldInhalt entry and writes the
' text there. ladeMwstTabelle copies the table from Form1.fsMwst below those cells. Save hides the
' form and starts the full export, while PDF writes the sheet to a file in the export path and
' opens it.
Imports FarPoint.Win.Spread
Imports System.IO
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.SheetView
Imports System.Windows.Forms

Public Class Form3b
  Public Sub New()
    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()
    ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
  End Sub
  ''' <summary>
  ''' Cell position filled in by retPos; both values start at zero.
  ''' </summary>
  Public Class RowCol
    Public row As Integer = 0
    Public col As Integer = 0
  End Class
  ''' <summary>
  ''' Each entry names one field of the summary sheet. An entry without its own Case in retPos is
  ''' silently skipped by toFeld.
  ''' </summary>
  Public Enum FeldInhalt
    Adresse_Zeile1 = 0
    Adresse_Zeile2
    Adresse_SteuerNr

    Kasse_Name
    Kasse_Standort
    Kasse_Modell

    Kasse_SN
    Kasse_BoxId
    Kasse_EcrID

    Kasse_Export_Pfad
    Kasse_Datum_von
    Kasse_Datum_bis

    Kasse_max_Vorlage
    Kasse_max_Bon_all
    Kasse_max_Bon_Kopf
    Kasse_max_Bon_Pos

    Kasse_max_PGM
    Kasse_max_Report
    Kasse_max_BNR
    Kasse_max_Komm

    Kasse_File_EjALL
    Kasse_File_Vorlage
    Kasse_File_Bon_All
    Kasse_File_Bon_Kopf
    Kasse_File_Bon_Pos

    Kasse_File_PGM
    Kasse_File_Report
    Kasse_File_BNR
    Kasse_File_Komm
  End Enum
  Private Sub Form3b_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim shView As SheetView = fs.Sheets(0)

    ' Columns(-1) addresses all columns, so every cell of the sheet is locked.
    shView.Columns(-1).Locked = True

    shView = Nothing
    Me.Icon = My.Resources.plusBox_ecklogo
    Me.ShowIcon = True
    Me.ShowInTaskbar = True
  End Sub
  ''' <summary>
  ''' Writes inh into the cell that retPos returns for pos. For an unknown pos nothing is written
  ''' and no error is raised.
  ''' </summary>
  Public Sub toFeld(ByVal pos As FeldInhalt, ByVal inh As String)
    Dim isPos As New RowCol
    If Not retPos(pos, isPos) Then Exit Sub

    Dim shView As SheetView = fs.Sheets(0)
    shView.SetText(isPos.row, isPos.col, inh)
    shView = Nothing
  End Sub
  ''' <summary>
  ''' The row numbers in the cases count the missing title row, so the shared decrement at the end
  ''' turns them into sheet rows. For example, Kasse_Name gives row 4 and is written to row 3. Some
  ''' fields share a row: Kasse_BoxId is at row 7, col 1 and Kasse_SN at row 7, col 2. On rows 15 to
  ''' 22 the max entries use col 1 and the File entries use col 2. In the Case Else branch the row
  ''' becomes -1, but the False result keeps toFeld from using it.
  ''' </summary>
  Private Function retPos(ByVal pos As FeldInhalt, ByRef isPos As RowCol) As Boolean
    retPos = True
    With isPos
      Select Case pos
        Case FeldInhalt.Adresse_Zeile1
          .row = 1
          .col = 1
        Case FeldInhalt.Adresse_Zeile2
          .row = 2
          .col = 1
        Case FeldInhalt.Adresse_SteuerNr
          .row = 3
          .col = 1

        Case FeldInhalt.Kasse_Name
          .row = 4
          .col = 1
        Case FeldInhalt.Kasse_Standort
          .row = 5
          .col = 1
        Case FeldInhalt.Kasse_Modell
          .row = 6
          .col = 1
        Case FeldInhalt.Kasse_SN
          .row = 7
          .col = 2
        Case FeldInhalt.Kasse_BoxId
          .row = 7
          .col = 1
        Case FeldInhalt.Kasse_EcrID
          .row = 8
          .col = 1

        Case FeldInhalt.Kasse_Export_Pfad
          .row = 9
          .col = 1
        Case FeldInhalt.Kasse_Datum_von
          .row = 13
          .col = 1
        Case FeldInhalt.Kasse_Datum_bis
          .row = 13
          .col = 2

        Case FeldInhalt.Kasse_max_Vorlage
          .row = 15
          .col = 1
        Case FeldInhalt.Kasse_max_Bon_all
          .row = 16
          .col = 1
        Case FeldInhalt.Kasse_max_Bon_Kopf
          .row = 17
          .col = 1
        Case FeldInhalt.Kasse_max_Bon_Pos
          .row = 18
          .col = 1
        Case FeldInhalt.Kasse_max_PGM
          .row = 19
          .col = 1
        Case FeldInhalt.Kasse_max_Report
          .row = 20
          .col = 1
        Case FeldInhalt.Kasse_max_BNR
          .row = 21
          .col = 1
        Case FeldInhalt.Kasse_max_Komm
          .row = 22
          .col = 1

        Case FeldInhalt.Kasse_File_EjALL
          .row = 14
          .col = 2
        Case FeldInhalt.Kasse_File_Vorlage
          .row = 15
          .col = 2
        Case FeldInhalt.Kasse_File_Bon_All
          .row = 16
          .col = 2
        Case FeldInhalt.Kasse_File_Bon_Kopf
          .row = 17
          .col = 2
        Case FeldInhalt.Kasse_File_Bon_Pos
          .row = 18
          .col = 2
        Case FeldInhalt.Kasse_File_PGM
          .row = 19
          .col = 2
        Case FeldInhalt.Kasse_File_Report
          .row = 20
          .col = 2
        Case FeldInhalt.Kasse_File_BNR
          .row = 21
          .col = 2
        Case FeldInhalt.Kasse_File_Komm
          .row = 22
          .col = 2

        Case Else
          retPos = False
      End Select

      ' Runs for every case, so a new entry must also use title-counted row numbers.
      .row -= 1      ' Offset von -1 da Titel fehlt !!!!
      Exit Function
    End With
  End Function
  ''' <summary>
  ''' bExport decides whether the Save button is offered. All cells, including the table from
  ''' ladeMwstTabelle, are filled before ShowDialog, because ShowDialog blocks until the form is
  ''' closed or hidden.
  ''' </summary>
  Public Sub Start(ByVal bExport As Boolean)
    btn_Save.Visible = bExport
    toFeld(FeldInhalt.Adresse_Zeile1, cProg.Adresse.Zeile1)
    toFeld(FeldInhalt.Adresse_Zeile2, cProg.Adresse.Zeile2)
    toFeld(FeldInhalt.Adresse_SteuerNr, cProg.Adresse.SteuerNr)

    toFeld(FeldInhalt.Kasse_Name, cProg.Kasse.Name)
    toFeld(FeldInhalt.Kasse_Standort, cProg.Kasse.Standort)
    toFeld(FeldInhalt.Kasse_Modell, cProg.Modell.Name)

    toFeld(FeldInhalt.Kasse_Export_Pfad, cProg.Kasse.Pfad.Export)
    ' The dates and max counts are read from fixed row/col positions via cClass.fromSheet0, with
    ' "?" passed as the third argument.
    toFeld(FeldInhalt.Kasse_Datum_von, cClass.fromSheet0(10, 1, "?"))
    toFeld(FeldInhalt.Kasse_Datum_bis, cClass.fromSheet0(10, 2, "?"))

    toFeld(FeldInhalt.Kasse_BoxId, cFeld.BoxID())
    toFeld(FeldInhalt.Kasse_SN, cProg.Kasse.aktSNR)
    toFeld(FeldInhalt.Kasse_EcrID, cFeld.EcrID())
    toFeld(FeldInhalt.Kasse_max_Vorlage, cClass.fromSheet0(13, 1, "?"))
    toFeld(FeldInhalt.Kasse_max_Bon_all, cClass.fromSheet0(20, 1, "?"))
    toFeld(FeldInhalt.Kasse_max_Bon_Kopf, cClass.fromSheet0(14, 1, "?"))
    toFeld(FeldInhalt.Kasse_max_Bon_Pos, cClass.fromSheet0(15, 1, "?"))
    toFeld(FeldInhalt.Kasse_max_PGM, cClass.fromSheet0(16, 1, "?"))
    toFeld(FeldInhalt.Kasse_max_Report, cClass.fromSheet0(17, 1, "?"))
    toFeld(FeldInhalt.Kasse_max_BNR, cClass.fromSheet0(18, 1, "?"))
    toFeld(FeldInhalt.Kasse_max_Komm, cClass.fromSheet0(19, 1, "?"))

    ' The EjALL file name is taken from the label on Form1, not from an export object.
    toFeld(FeldInhalt.Kasse_File_EjALL, Form1.lb_EJFile.Text)

    toFeld(FeldInhalt.Kasse_File_Vorlage, cECR_EjALL.Filename)
    toFeld(FeldInhalt.Kasse_File_Bon_All, cECR_REG_All.Filename)
    toFeld(FeldInhalt.Kasse_File_Bon_Kopf, cECR_REG_Head.Filename)
    toFeld(FeldInhalt.Kasse_File_Bon_Pos, cECR_REG_Data.Filename)
    toFeld(FeldInhalt.Kasse_File_PGM, cECR_Pgm.Filename)
    toFeld(FeldInhalt.Kasse_File_Report, cECR_Report.Filename)
    toFeld(FeldInhalt.Kasse_File_BNR, cECR_Bon.Filename)
    toFeld(FeldInhalt.Kasse_File_Komm, cECR_FF.Filename)
    ladeMwstTabelle()

    ' BringToFront runs only after the modal dialog has ended.
    Me.ShowDialog()
    Me.BringToFront()
  End Sub
  ''' <summary>
  ''' The table starts at sheet row 23 with no retPos offset, which puts it below the last field
  ''' row, 21. Row 23 gets the title, row 24 the source cell (0,2), and rows 25 to 28 get columns 0
  ''' and 1 of the first four source rows.
  ''' </summary>
  Private Sub ladeMwstTabelle()

    Dim shIRow As Long = 23
    Dim tiFrom As FarPoint.Win.Spread.SheetView
    tiFrom = Form1.fsMwst_Sheet1
    Dim tiInfo As FarPoint.Win.Spread.TitleInfo
    tiInfo = Form1.fsMwst.TitleInfo


    Try
      Dim tiTo As FarPoint.Win.Spread.SheetView
      tiTo = fs.Sheets(0)
      '                    |--- Text    |--- hat im Titel leading Space(s) 
      '                    |
      tiTo.SetText(shIRow + 0, 1, LTrim(tiInfo.Text))

      tiTo.SetText(shIRow + 1, 1, tiFrom.GetText(0, 2))

      For iRow As Integer = 0 To 3
        tiTo.SetText(shIRow + 2 + iRow, 0, tiFrom.GetText(iRow, 0))
        tiTo.SetText(shIRow + 2 + iRow, 1, tiFrom.GetText(iRow, 1))
      Next

      tiTo = Nothing

    Catch ex As Exception
      ' If an exception occurs, the rows written before it stay on the sheet.
      cMBox.intErr(1, "Form3b.ladeMwstTabelle()", ex)
    End Try

  End Sub
  ''' <summary>
  ''' Hide ends the ShowDialog in Start while keeping the form's contents. The export then runs with
  ''' Form1 in front.
  ''' </summary>
  Private Sub btn_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Save.Click
    Me.Hide()
    Form1.Focus()
    Form1.BringToFront()
    cExport.Alles()
  End Sub
  ''' <summary>
  ''' The PDF goes to the export path under the name from cDaten.Datei.PdfLogFile.
  ''' </summary>
  Private Sub btn_PDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PDF.Click
    ' getrenntes Log File des ganzen Konverter Prozesses
    Dim logfile As String = cProg.Kasse.Pfad.Export & cDaten.Datei.PdfLogFile
    Try
      ' Deletes the previous file first; any failure, such as a missing file, is ignored.
      System.IO.File.Delete(logfile)
    Catch
    End Try
    ' Sheet 0 of fs is saved, and the PDF is shown only if savePDF reports success.
    If fsTools.savePDF(logfile, fs, 0, True, True) Then
      cProg.showPdf(logfile)
    End If
  End Sub
End Class
