Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType

Public Class MBox

    Private Shared isFileGeladen As Boolean = False
    Private Shared fsSpread As New FarPoint.Win.Spread.FpSpread
    Private Shared sheet(4) As SheetView
    Dim Shared datei As String = Pfade.progFile.mBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()


    End Sub

    Private Sub MBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Must run before any message is shown. If the file does not load, the sheet entries stay
    ''' Nothing and every message ends in MsgNotFound.
    ''' </summary>
    Public Shared Sub Start()
        Dim dlg As MBox
        dlg = New MBox
        Dim msg As String = ""

        ' The shared spread is replaced by the form's control, so retToolTipText reads the
        ' same loaded workbook.
        fsSpread = dlg.fs
        If Not fsTools.ladeXML(datei, fsSpread, True, msg) Then Exit Sub
        ' Only sheets 0 to 4 are cached; sheet 6 is read directly for tooltips.
        For i As Integer = 0 To 4
            sheet(i) = fsSpread.Sheets(i)
        Next
        isFileGeladen = True
    End Sub
    ''' <summary>
    ''' One message record. SheetID and row locate it, and aTxt holds the placeholder texts.
    ''' </summary>
    Friend Structure satz_
        Dim SheetID As Integer
        Dim row As Integer
        Dim ButtonID As Integer
        Dim DefaultID As Integer
        Dim txt As String
        Dim Header As String
        Dim aTxt() As String
        Dim isFound As Boolean
    End Structure


    ''' <summary>
    ''' Row layout: column 0 button code, column 1 default button, column 2 text, column 3
    ''' header. Any exception, such as an unloaded sheet or an empty text cell, counts as not
    ''' found.
    ''' </summary>
    Private Shared Sub holeSatz(ByRef xx As satz_)
        ' * hole Meldung 
        Try
            Dim zz As SheetView = sheet(xx.SheetID)
            xx.ButtonID = zz.GetValue(xx.row, 0)
            xx.DefaultID = zz.GetValue(xx.row, 1)
            xx.txt = zz.GetValue(xx.row, 2)
            xx.Header = Konv.Objekt_Text(zz.GetValue(xx.row, 3), "Meldung")
            xx.isFound = xx.txt.Length > 0
        Catch ex As Exception
            xx.isFound = False
        End Try
    End Sub
    ''' <summary>
    ''' Holds the result of the last dialog shown. Each new message overwrites it, so read
    ''' retButton right after Frage.
    ''' </summary>
    Public Shared retCode As DialogResult

    Public Shared Function retButton() As DialogResult
        Return retCode
    End Function

    ''' <summary>
    ''' The SheetID chooses the sheet, icon and title prefix: 0 info, 1 question, 2 warning, 3
    ''' error. The id is the row on that sheet.
    ''' </summary>
    Public Shared Sub Info(ByVal id As Integer)
        Call Melde(New satz_ With {.SheetID = 0, .row = id})
    End Sub
    ''' <summary>
    ''' Up to three texts fill the placeholders {1} to {3}.
    ''' </summary>
    Public Shared Sub Info(ByVal id As Integer, ByVal txt0 As String)
        Dim xx As New satz_
        xx.SheetID = 0
        xx.row = id
        ReDim xx.aTxt(0)
        xx.aTxt(0) = txt0
        Call Melde(xx)
    End Sub
    Public Shared Sub Info(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String)
        Dim xx As New satz_

        xx.SheetID = 0
        xx.row = id

        ReDim xx.aTxt(1)
        xx.aTxt(0) = txt0
        xx.aTxt(1) = txt1

        Call Melde(xx)
    End Sub
    Public Shared Sub Info(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String, ByVal txt2 As String)
        Dim xx As New satz_

        xx.SheetID = 0
        xx.row = id
        ReDim xx.aTxt(2)
        xx.aTxt(0) = txt0
        xx.aTxt(1) = txt1
        xx.aTxt(2) = txt2

        Call Melde(xx)
    End Sub
    Public Shared Sub Frage(ByVal id As Integer)
        Call Melde(New satz_ With {.SheetID = 1, .row = id})
    End Sub
    Public Shared Sub Frage(ByVal id As Integer, ByVal txt0 As String)
        Dim xx As New satz_
        xx.SheetID = 1
        xx.row = id
        ReDim xx.aTxt(0)
        xx.aTxt(0) = txt0
        Call Melde(xx)
    End Sub
    Public Shared Sub Frage(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String)
        Dim xx As New satz_

        xx.SheetID = 1
        xx.row = id

        ReDim xx.aTxt(1)
        xx.aTxt(0) = txt0
        xx.aTxt(1) = txt1

        Call Melde(xx)
    End Sub
    Public Shared Sub Frage(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String, ByVal txt2 As String)
        Dim xx As New satz_

        xx.SheetID = 1
        xx.row = id
        ReDim xx.aTxt(2)
        xx.aTxt(0) = txt0
        xx.aTxt(1) = txt1
        xx.aTxt(2) = txt2
        Call Melde(xx)
    End Sub
    Public Shared Sub Warnung(ByVal id As Integer)
        Call Melde(New satz_ With {.SheetID = 2, .row = id})
    End Sub
    Public Shared Sub Warnung(ByVal id As Integer, ByVal txt0 As String)
        Dim xx As New satz_
        xx.SheetID = 2
        xx.row = id
        ReDim xx.aTxt(0)
        xx.aTxt(0) = txt0
        Call Melde(xx)
    End Sub
    Public Shared Sub Warnung(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String)
        Dim xx As New satz_

        xx.SheetID = 2
        xx.row = id

        ReDim xx.aTxt(1)
        xx.aTxt(0) = txt0
        xx.aTxt(1) = txt1

        Call Melde(xx)
    End Sub
    Public Shared Sub Warnung(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String, ByVal txt2 As String)
        Dim xx As New satz_

        xx.SheetID = 2
        xx.row = id
        ReDim xx.aTxt(2)
        xx.aTxt(0) = txt0
        xx.aTxt(1) = txt1
        xx.aTxt(2) = txt2
        Call Melde(xx)
    End Sub
    Public Shared Sub Fehler(ByVal id As Integer)
        Call Melde(New satz_ With {.SheetID = 3, .row = id})
    End Sub
    Public Shared Sub Fehler(ByVal id As Integer, ByVal txt0 As String)
        Dim xx As New satz_
        xx.SheetID = 3
        xx.row = id
        ReDim xx.aTxt(0)
        xx.aTxt(0) = txt0
        Call Melde(xx)
    End Sub
    Public Shared Sub Fehler(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String)
        Dim xx As New satz_

        xx.SheetID = 3
        xx.row = id
        ReDim xx.aTxt(1)
        xx.aTxt(0) = txt0
        xx.aTxt(1) = txt1

        Call Melde(xx)
    End Sub
    Public Shared Sub Fehler(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String, ByVal txt2 As String)
        Dim xx As New satz_

        xx.SheetID = 3
        xx.row = id
        ReDim xx.aTxt(2)
        xx.aTxt(0) = txt0
        xx.aTxt(1) = txt1
        xx.aTxt(2) = txt2
        Call Melde(xx)
    End Sub


    ''' <summary>
    ''' The record is passed ByVal, so lookups and header changes never reach the caller.
    ''' </summary>
    Private Shared Sub Melde(ByVal xx As satz_)
        Dim iButtons As MessageBoxButtons = Nothing
        Dim iDays As MessageBoxDefaultButton = Nothing
        Dim iIcons As MessageBoxIcon = Nothing
        Dim iHeader As String = ""
        Dim sTxt As String = ""
        Dim ssTxt As String = ""
        Dim ex As New System.Exception


        xx.Header = ""
        Call holeSatz(xx)
        Try
            If xx.isFound = False Then
                Call MsgNotFound(xx)
                Exit Sub
            End If

            iIcons = setIcon(xx)
            iHeader = setHead(xx)
            iButtons = setButton(xx)
            iDays = setDefault(xx)
            sTxt = setText(xx)
        Catch ex
            Call MsgNotFound(xx)
            Exit Sub
        End Try

        retCode = MessageBox.Show(sTxt, iHeader, iButtons, iIcons, iDays)

    End Sub

    ''' <summary>
    ''' With a header cell the title reads e.g. "Speichern   (W-12)"; without one it reads
    ''' "Warnung-12". The result is also written back into xx.Header.
    ''' </summary>
    Private Shared Function setHead(ByRef xx As satz_) As String
        Dim ret As String = "Fehler in Header"
        Try
            If xx.Header.Length > 0 Then
                ret = xx.Header & retHeadNr(xx.SheetID, xx.row)
                GoTo EndFunktion
            End If
            Select Case xx.SheetID
                Case 0
                    ret = "Info-"
                Case 1
                    ret = "Frage-"
                Case 2
                    ret = "Warnung-"
                Case 3
                    ret = "Fehler-"
                Case 4
                    ret = "Int.Fehler-"
                Case Else
                    ret = "( ?? ) #"
            End Select
            ret &= xx.row.ToString

        Catch ex As Exception
            Call isError.internal(0, "MBox.setHead()", ex)
        End Try
EndFunktion:
        xx.Header = ret
        Return ret


    End Function

    ''' <summary>
    ''' Example: SId 2, Id 12 gives "   (W-12)".
    ''' </summary>
    Private Shared Function retHeadNr(ByVal SId As Integer, ByVal Id As Integer) As String
        Dim sTyp As String = "( ? )"
        Select Case SId
            Case 0 : sTyp = "I"
            Case 1 : sTyp = "F"
            Case 2 : sTyp = "W"
            Case 3 : sTyp = "E"
            Case 4 : sTyp = "IE"
        End Select
        Return "   (" & sTyp & "-" & Id.ToString & ")"
    End Function

    ''' <summary>
    ''' Turns the stored text into the dialog text. A "|" becomes three spaces plus a line
    ''' break. "| " is replaced first so the space after the pipe is consumed too. {1}, {2}, {3}
    ''' take aTxt(0), (1), (2). {T} becomes a tab. Example: "Datei {1}|fehlt" with "a.txt" gives
    ''' "Datei a.txt", three spaces, a line break, then "fehlt".
    ''' </summary>
    Private Shared Function setText(ByRef xx As satz_) As String
        Dim ret As String = xx.txt
        Dim idx As Integer = 0

        ret = Replace(xx.txt, "| ", "   " & vbNewLine)
        ret = Replace(ret, "|", "   " & vbNewLine)
        Try
            ' Without extra texts aTxt is Nothing, so GetUpperBound throws and the catch
            ' leaves any {n} markers in the text unchanged.
            For idx = 0 To xx.aTxt.GetUpperBound(0)
                ret = ret.Replace("{" & (idx + 1).ToString & "}", xx.aTxt(idx))
            Next
        Catch ex As Exception

        End Try
        ret = Replace(ret, "{T}", vbTab)
        Return ret
    End Function

    Private Shared Function setIcon(ByVal id As Integer) As MessageBoxIcon
        Dim iIcons As MessageBoxIcon = Nothing
        Select Case id
            Case 0 : iIcons = MessageBoxIcon.Information
            Case 1 : iIcons = MessageBoxIcon.Question
            Case 2 : iIcons = MessageBoxIcon.Warning
            Case 3 : iIcons = MessageBoxIcon.Error
            Case 4 : iIcons = MessageBoxIcon.Error
            Case Else : iIcons = MessageBoxIcon.Error

        End Select
        Return iIcons
    End Function

    Private Shared Function setIcon(ByRef xx As satz_) As MessageBoxIcon
        Return setIcon(xx.SheetID)
    End Function

    ''' <summary>
    ''' A default-button value outside 1 to 3 falls back to the first button.
    ''' </summary>
    Private Shared Function setDefault(ByRef xx As satz_) As MessageBoxDefaultButton
        Dim id As Integer = xx.DefaultID
        Dim ret As MessageBoxDefaultButton = Nothing
        If id < 1 Or id > 3 Then id = 1

        Select Case id
            Case 1 : ret = MessageBoxDefaultButton.Button1
            Case 2 : ret = MessageBoxDefaultButton.Button2
            Case 3 : ret = MessageBoxDefaultButton.Button3
        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Button codes 1 to 6 from column 0. Any other value, including an empty cell read as 0,
    ''' shows a notice and falls back to OK/Cancel.
    ''' </summary>
    Private Shared Function setButton(ByRef xx As satz_) As MessageBoxButtons
        Dim id As Integer = xx.ButtonID
        Dim ret As MessageBoxButtons = Nothing

        Select Case id
            Case 1 : ret = MessageBoxButtons.AbortRetryIgnore
            Case 2 : ret = MessageBoxButtons.OK
            Case 3 : ret = MessageBoxButtons.OKCancel
            Case 4 : ret = MessageBoxButtons.RetryCancel
            Case 5 : ret = MessageBoxButtons.YesNo
            Case 6 : ret = MessageBoxButtons.YesNoCancel
            Case Else
                MessageBox.Show("Fehler beim Erstellen einer Meldung ! " & vbNewLine &
                                "Kein/Falscher Button zugewiesen.ersatzweise wurd [OK/Abbrechen] übergeben.")
                ret = MessageBoxButtons.OKCancel
        End Select
        Return ret
    End Function
    Private Shared Sub ShowNotFound(ByRef xx As satz_, ex As Exception)
        Dim dTxt As String = ""
        dTxt &= "Die " & xx.Header & " wurde nicht in der Melde-Tabelle gefunden! "
        dTxt &= vbNewLine
        dTxt &= "Die Meldung #" & xx.row.ToString & " kann nicht angezeigt werden."
        MessageBox.Show(dTxt, "Interner Fehler(_)",
                        MessageBoxButtons.OKCancel,
                        MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Shown when a message row is missing or has empty text. Buttons are forced to code 2 (OK)
    ''' so setButton does not show its wrong-button notice. Header "?" makes setHead return e.g.
    ''' "?   (W-12)", and the "? " removal below leaves "  (W-12)".
    ''' </summary>
    Private Shared Sub MsgNotFound(ByRef xx As satz_)
        xx.ButtonID = 2
        xx.DefaultID = 1
        xx.Header = "?"
        Try
            Dim iDays As MessageBoxDefaultButton = setDefault(xx)
            Dim iButtons As MessageBoxButtons = setButton(xx)
            ' 99 matches no sheet and falls through to the Error icon.
            Dim iIcons As MessageBoxIcon = setIcon(99)
            Dim iHeader As String = setHead(xx)
            Dim dTxt As String

            dTxt = vbNewLine
            dTxt &= "  Für diese Meldung < " & Replace(iHeader, "? ", "") & "  > wurde kein Text gefunden .." & vbNewLine & vbNewLine
            Try
                For i As Integer = 0 To xx.aTxt.GetUpperBound(0)
                    dTxt &= "  Eintrag " & (i + 1).ToString & " .." & xx.aTxt(i) & vbNewLine

                Next
            Catch ex As Exception

            End Try

            retCode = MessageBox.Show(dTxt, iHeader, iButtons, iIcons, iDays)
        Catch ex As Exception
            Call isError.internal(0, "PelneLin.MBox.MsgNotFound(), Absturz bei Anzeige", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tooltips come from sheet 6, column 0, with the id as the row. Any failure returns the
    ''' not-found text instead.
    ''' </summary>
    Public Shared Function retToolTipText(ByVal id As Integer) As String

        Dim ret As String = "ToolTipText #" & id.ToString & " nicht gefunden!"
        Try
            Dim sh6 As SheetView = fsSpread.Sheets(6)
            ret = sh6.GetText(id, 0)
        Catch ex As Exception
        End Try
        Return ret
    End Function

End Class
