' MBox loads a spreadsheet file of message texts into a Spread control once, in Start, and keeps
' its first five sheets in shared fields. The shared Info, Frage, Warnung and Fehler overloads
' pick sheet 0 to 3, put the row number and up to three substitution strings into a MeldeSatz, and
' pass it to Melde. Melde reads that row, builds the icon, title, buttons, default button and
' text, shows a MessageBox and stores the clicked button in retCode, which callers read through
' retButton. If the row cannot be read or its text is empty, MsgNotFound shows a fallback OK box
' instead. Start must run before any message call; until then every sheet entry is Nothing, so
' holeSatz fails and each message ends in the fallback box.
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType

Public Class MBox

    ''' <summary>
    ''' Set to True only after Start has loaded the file and filled sheet.
    ''' </summary>
    Private Shared isFileGeladen As Boolean = False
    ''' <summary>
    ''' Replaced in Start by the dialog's fs control; retToolTipText reads from it directly.
    ''' </summary>
    Private Shared fsSpread As New FarPoint.Win.Spread.FpSpread
    ''' <summary>
    ''' Indexes 0 to 4 match SheetID: 0 Info, 1 Frage, 2 Warnung, 3 Fehler, 4 the type that setHead
    ''' labels "Int.Fehler".
    ''' </summary>
    Private Shared sheet(4) As SheetView
    ''' <summary>
    ''' Evaluated once, when the shared fields of MBox are initialized.
    ''' </summary>
    Dim Shared datei As String = Pfade.progFile.mBox

    Public Sub New()
        MyBase.New()
        InitializeComponent()


    End Sub

    Private Sub MBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The MBox instance only supplies its fs spread control as the load target; the form itself is
    ''' never shown here.
    ''' </summary>
    Public Shared Sub Start()
        Dim dlg As MBox
        dlg = New MBox
        Dim msg As String = ""

        fsSpread = dlg.fs
        ' On a failed load, sheet keeps its earlier entries (Nothing on the first call) and
        ' isFileGeladen stays False.
        If Not fsTools.ladeXML(datei, fsSpread, True, msg) Then Exit Sub
        ' Sheet i of the loaded file serves SheetID i, so the file is expected to hold at least
        ' five sheets.
        For i As Integer = 0 To 4
            sheet(i) = fsSpread.Sheets(i)
        Next
        isFileGeladen = True
    End Sub
    ''' <summary>
    ''' One message request: the caller sets SheetID, row and aTxt; holeSatz fills ButtonID,
    ''' DefaultID, txt, Header and isFound from the row.
    ''' </summary>
    Friend Structure MeldeSatz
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
    ''' Reads columns 0 to 3 of the row. An empty text cell leaves txt as Nothing, so .Length throws
    ''' and the Catch reports the message as not found; a missing sheet or an unconvertible cell
    ''' ends the same way.
    ''' </summary>
    Private Shared Sub holeSatz(ByRef satz As MeldeSatz)
        ' * hole Meldung 
        Try
            Dim sh As SheetView = sheet(satz.SheetID)
            satz.ButtonID = sh.GetValue(satz.row, 0)
            satz.DefaultID = sh.GetValue(satz.row, 1)
            satz.txt = sh.GetValue(satz.row, 2)
            satz.Header = Konv.Objekt_Text(sh.GetValue(satz.row, 3), "Meldung")
            satz.isFound = satz.txt.Length > 0
        Catch ex As Exception
            satz.isFound = False
        End Try
    End Sub
    ''' <summary>
    ''' Shared by all calls, so it always holds the answer to the most recent box that was actually
    ''' shown.
    ''' </summary>
    Public Shared retCode As DialogResult

    Public Shared Function retButton() As DialogResult
        Return retCode
    End Function

    ''' <summary>
    ''' Overloads with one to three strings fill aTxt(0..2) for the placeholders {1} to {3}; the
    ''' overload without strings leaves aTxt as Nothing.
    ''' </summary>
    Public Shared Sub Info(ByVal id As Integer)
        Call Melde(New MeldeSatz With {.SheetID = 0, .row = id})
    End Sub
    Public Shared Sub Info(ByVal id As Integer, ByVal txt0 As String)
        Dim satz As New MeldeSatz
        satz.SheetID = 0
        satz.row = id
        ReDim satz.aTxt(0)
        satz.aTxt(0) = txt0
        Call Melde(satz)
    End Sub
    Public Shared Sub Info(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String)
        Dim satz As New MeldeSatz

        satz.SheetID = 0
        satz.row = id

        ReDim satz.aTxt(1)
        satz.aTxt(0) = txt0
        satz.aTxt(1) = txt1

        Call Melde(satz)
    End Sub
    Public Shared Sub Info(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String, ByVal txt2 As String)
        Dim satz As New MeldeSatz

        satz.SheetID = 0
        satz.row = id
        ReDim satz.aTxt(2)
        satz.aTxt(0) = txt0
        satz.aTxt(1) = txt1
        satz.aTxt(2) = txt2

        Call Melde(satz)
    End Sub
    ''' <summary>
    ''' Same pattern as Info, but on sheet 1 with the Question icon.
    ''' </summary>
    Public Shared Sub Frage(ByVal id As Integer)
        Call Melde(New MeldeSatz With {.SheetID = 1, .row = id})
    End Sub
    Public Shared Sub Frage(ByVal id As Integer, ByVal txt0 As String)
        Dim satz As New MeldeSatz
        satz.SheetID = 1
        satz.row = id
        ReDim satz.aTxt(0)
        satz.aTxt(0) = txt0
        Call Melde(satz)
    End Sub
    Public Shared Sub Frage(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String)
        Dim satz As New MeldeSatz

        satz.SheetID = 1
        satz.row = id

        ReDim satz.aTxt(1)
        satz.aTxt(0) = txt0
        satz.aTxt(1) = txt1

        Call Melde(satz)
    End Sub
    Public Shared Sub Frage(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String, ByVal txt2 As String)
        Dim satz As New MeldeSatz

        satz.SheetID = 1
        satz.row = id
        ReDim satz.aTxt(2)
        satz.aTxt(0) = txt0
        satz.aTxt(1) = txt1
        satz.aTxt(2) = txt2
        Call Melde(satz)
    End Sub
    ''' <summary>
    ''' Same pattern on sheet 2 with the Warning icon.
    ''' </summary>
    Public Shared Sub Warnung(ByVal id As Integer)
        Call Melde(New MeldeSatz With {.SheetID = 2, .row = id})
    End Sub
    Public Shared Sub Warnung(ByVal id As Integer, ByVal txt0 As String)
        Dim satz As New MeldeSatz
        satz.SheetID = 2
        satz.row = id
        ReDim satz.aTxt(0)
        satz.aTxt(0) = txt0
        Call Melde(satz)
    End Sub
    Public Shared Sub Warnung(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String)
        Dim satz As New MeldeSatz

        satz.SheetID = 2
        satz.row = id

        ReDim satz.aTxt(1)
        satz.aTxt(0) = txt0
        satz.aTxt(1) = txt1

        Call Melde(satz)
    End Sub
    Public Shared Sub Warnung(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String, ByVal txt2 As String)
        Dim satz As New MeldeSatz

        satz.SheetID = 2
        satz.row = id
        ReDim satz.aTxt(2)
        satz.aTxt(0) = txt0
        satz.aTxt(1) = txt1
        satz.aTxt(2) = txt2
        Call Melde(satz)
    End Sub
    ''' <summary>
    ''' Same pattern on sheet 3 with the Error icon.
    ''' </summary>
    Public Shared Sub Fehler(ByVal id As Integer)
        Call Melde(New MeldeSatz With {.SheetID = 3, .row = id})
    End Sub
    Public Shared Sub Fehler(ByVal id As Integer, ByVal txt0 As String)
        Dim satz As New MeldeSatz
        satz.SheetID = 3
        satz.row = id
        ReDim satz.aTxt(0)
        satz.aTxt(0) = txt0
        Call Melde(satz)
    End Sub
    Public Shared Sub Fehler(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String)
        Dim satz As New MeldeSatz

        satz.SheetID = 3
        satz.row = id
        ReDim satz.aTxt(1)
        satz.aTxt(0) = txt0
        satz.aTxt(1) = txt1

        Call Melde(satz)
    End Sub
    Public Shared Sub Fehler(ByVal id As Integer, ByVal txt0 As String, ByVal txt1 As String, ByVal txt2 As String)
        Dim satz As New MeldeSatz

        satz.SheetID = 3
        satz.row = id
        ReDim satz.aTxt(2)
        satz.aTxt(0) = txt0
        satz.aTxt(1) = txt1
        satz.aTxt(2) = txt2
        Call Melde(satz)
    End Sub


    ''' <summary>
    ''' satz arrives by value, so holeSatz and the set* helpers change only this local copy.
    ''' </summary>
    Private Shared Sub Melde(ByVal satz As MeldeSatz)
        Dim iButtons As MessageBoxButtons = Nothing
        Dim iDefault As MessageBoxDefaultButton = Nothing
        Dim iIcons As MessageBoxIcon = Nothing
        Dim iHeader As String = ""
        Dim sTxt As String = ""


        satz.Header = ""
        Call holeSatz(satz)
        Try
            If satz.isFound = False Then
                Call MsgNotFound(satz)
                Exit Sub
            End If

            iIcons = setIcon(satz)
            iHeader = setHead(satz)
            iButtons = setButton(satz)
            iDefault = setDefault(satz)
            sTxt = setText(satz)
        Catch ex As Exception
            Call MsgNotFound(satz)
            Exit Sub
        End Try

        retCode = MessageBox.Show(sTxt, iHeader, iButtons, iIcons, iDefault)

    End Sub

    ''' <summary>
    ''' With a header cell the title reads e.g. "Speichern   (W-12)"; without one it reads
    ''' "Warnung-12". The result is also written back into satz.Header.
    ''' </summary>
    Private Shared Function setHead(ByRef satz As MeldeSatz) As String
        Dim ret As String = "Fehler in Header"
        Try
            If satz.Header.Length > 0 Then
                ret = satz.Header & retHeadNr(satz.SheetID, satz.row)
                ' A header cell from the file takes precedence; GoTo skips the generic type name
                ' but still writes the result back.
                GoTo EndFunktion
            End If
            Select Case satz.SheetID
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
            ret &= satz.row.ToString

        Catch ex As Exception
            Call isError.internal(0, "MBox.setHead()", ex)
        End Try
EndFunktion:
        satz.Header = ret
        Return ret


    End Function

    ''' <summary>
    ''' Builds the suffix for titles from the header cell, e.g. SId 3 and Id 7 give "   (E-7)"; an
    ''' unknown SId yields "( ? )" as the type.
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
    ''' A bar becomes three spaces and a line break, and {n} becomes aTxt(n-1). For example, "Datei
    ''' {1}| fehlt" with aTxt(0) = "a.xml" becomes "Datei a.xml   ", a new line, then "fehlt".
    ''' </summary>
    Private Shared Function setText(ByRef satz As MeldeSatz) As String
        Dim ret As String = satz.txt
        Dim idx As Integer = 0

        ' "| " is replaced before "|" so that the space after a bar does not start the next line.
        ret = Replace(satz.txt, "| ", "   " & vbNewLine)
        ret = Replace(ret, "|", "   " & vbNewLine)
        ' With aTxt Nothing, GetUpperBound throws and is swallowed, so the placeholders stay in
        ' the text unchanged.
        Try
            For idx = 0 To satz.aTxt.GetUpperBound(0)
                ret = ret.Replace("{" & (idx + 1).ToString & "}", satz.aTxt(idx))
            Next
        Catch ex As Exception

        End Try
        ' Runs after substitution, so a {T} inside a passed string also becomes a tab.
        ret = Replace(ret, "{T}", vbTab)
        Return ret
    End Function

    ''' <summary>
    ''' Called with the SheetID, or with 99 from MsgNotFound; every value except 0, 1 and 2 gives
    ''' the Error icon.
    ''' </summary>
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

    Private Shared Function setIcon(ByRef satz As MeldeSatz) As MessageBoxIcon
        Return setIcon(satz.SheetID)
    End Function

    ''' <summary>
    ''' Any DefaultID outside 1 to 3, including 0 from an empty cell, falls back to Button1; for
    ''' example, 5 gives Button1.
    ''' </summary>
    Private Shared Function setDefault(ByRef satz As MeldeSatz) As MessageBoxDefaultButton
        Dim id As Integer = satz.DefaultID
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
    ''' Codes 1 to 6 map to the button sets. Any other code, including 0 from an empty cell, first
    ''' shows a separate notice box and then uses OKCancel.
    ''' </summary>
    Private Shared Function setButton(ByRef satz As MeldeSatz) As MessageBoxButtons
        Dim id As Integer = satz.ButtonID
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
    ''' <summary>
    ''' Builds a two-line text from Header and the row number and shows it as an OKCancel error box;
    ''' its result is not stored in retCode.
    ''' </summary>
    Private Shared Sub ShowNotFound(ByRef satz As MeldeSatz, ex As Exception)
        Dim dTxt As String = ""
        dTxt &= "Die " & satz.Header & " wurde nicht in der Melde-Tabelle gefunden! "
        dTxt &= vbNewLine
        dTxt &= "Die Meldung #" & satz.row.ToString & " kann nicht angezeigt werden."
        MessageBox.Show(dTxt, "Interner Fehler(_)",
                        MessageBoxButtons.OKCancel,
                        MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Forces ButtonID 2 (OK) and DefaultID 1, so the fallback box never depends on the missing
    ''' row's cell values.
    ''' </summary>
    Private Shared Sub MsgNotFound(ByRef satz As MeldeSatz)
        satz.ButtonID = 2
        satz.DefaultID = 1
        satz.Header = "?"
        Try
            Dim iDefault As MessageBoxDefaultButton = setDefault(satz)
            Dim iButtons As MessageBoxButtons = setButton(satz)
            Dim iIcons As MessageBoxIcon = setIcon(99)
            ' Because Header is "?", setHead takes the header branch; for example, SheetID 0 and
            ' row 5 give "?   (I-5)".
            Dim iHeader As String = setHead(satz)
            Dim dTxt As String

            dTxt = vbNewLine
            ' Removing "? " turns "?   (I-5)" into "  (I-5)" for the text, while the title keeps
            ' the leading "?".
            dTxt &= "  Für diese Meldung < " & Replace(iHeader, "? ", "") & "  > wurde kein Text gefunden .." & vbNewLine & vbNewLine
            ' When no strings were passed, aTxt is Nothing and the loop throws at once, so no
            ' "Eintrag" lines are added.
            Try
                For i As Integer = 0 To satz.aTxt.GetUpperBound(0)
                    dTxt &= "  Eintrag " & (i + 1).ToString & " .." & satz.aTxt(i) & vbNewLine

                Next
            Catch ex As Exception

            End Try

            ' With only an OK button, retCode becomes OK after a missing message.
            retCode = MessageBox.Show(dTxt, iHeader, iButtons, iIcons, iDefault)
        Catch ex As Exception
            ' If even the fallback fails, retCode keeps the answer to the previous box.
            Call isError.internal(0, "PelneLin.MBox.MsgNotFound(), Absturz bei Anzeige", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads column 0 of row id on sheet 6, which is outside the five cached sheets. If that sheet
    ''' is missing, or Start has not loaded a file, the "nicht gefunden" text is returned.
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
