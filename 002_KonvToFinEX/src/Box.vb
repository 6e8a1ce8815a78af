' Shows a Windows Forms message box built from one cMBox.Melde record as soon as a Box is
' constructed, and keeps the user's answer for retCode. The constructor stores the record and
' calls exec. Exec fills the text, icon, header, buttons and default button from that record
' through the ret* helpers, in that order, and then shows the box. Each instance shows exactly one
' box, because exec is only called from the constructor. Exceptions inside exec are logged through
' Logbuch instead of being rethrown.
Imports Tools
Class Box


    ''' <summary>
    ''' This default record is replaced by the constructor argument before exec reads it.
    ''' </summary>
    Private myDaten As New cMBox.Melde

    ' öffentliche Codierung der Ausgabewerte 
    Private myboxIcon As MessageBoxIcon = MessageBoxIcon.None
    Private myBoxHeader As String = Nothing
    Private myBoxButton As MessageBoxButtons = MessageBoxButtons.OK
    Private myBoxDefault As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1
    Private myText As String = ""
    Private myPara As String() = Nothing
    Private myRetCode As DialogResult = DialogResult.None

    ''' <summary>
    ''' Box- Kontruktor
    ''' übergibt einen Text sowie die erforderlichen Paramter an die Box 
    ''' und führt diese aus. Der Rückgabewert steht dan in RetCode 
    ''' </summary>
    ''' <param name="satz">cMBox.Melde Klasse</param>
    Public Sub New(ByVal satz As cMBox.Melde)
        myDaten = satz
        ' MessageBox.Show runs synchronously inside the constructor, so New returns only after the
        ' user closes the box, and retCode is already final right after construction.
        myRetCode = exec()
    End Sub

    Private Function exec() As DialogResult
        ' If any helper or MessageBox.Show throws, this Abort is returned. Callers cannot tell it
        ' apart from a user pressing Abort on an AbortRetryIgnore box.
        Dim ret As DialogResult = DialogResult.Abort
        Try
            myText = retText()
            myboxIcon = retIcon()
            myBoxHeader = retHead()
            myBoxButton = retButton()
            myBoxDefault = retDefaultButton()
            ret = MessageBox.Show(myText, myBoxHeader, myBoxButton, myboxIcon, myBoxDefault)
        Catch ex As Exception
            Logbuch.intErr(0, "cMBox.Box.Exec()", ex)
        End Try
        Return ret
    End Function

    Public ReadOnly Property retCode() As DialogResult
        Get
            Return myRetCode
        End Get
    End Property

    ''' <summary>
    ''' baut die Ausgabe- Message auf und ersetzt die Parameter- Platzhalter in den Text 
    ''' </summary>
    ''' <returns>die übergebene Nachricht</returns>
    ''' <remarks>Die Funktion entfernt auch das Pipe- Zeichen und ersetzt es durch einen Zeilenumbruch </remarks>
    Friend Function retText() As String
        Dim Text As String = myDaten.Text
        Dim para As String() = myDaten.Para
        Dim i As Integer = 0
        Try
            ' Every pipe becomes a line break, and each resulting line is indented by two spaces.
            ' For example, "A|B" becomes "  A", a line break, then "  B".
            Text = "  " & Text.Replace("|", vbNewLine & "  ")
            Text = Text.Replace("{TAB}", ControlChars.Tab)
            Text = Text.Replace("{T}", ControlChars.Tab)

            If Not IsNothing(para) Then
                ' Placeholders are numbered from one: para(0) replaces {1} and para(1) replaces
                ' {2}. For example, "Datei {1} fehlt" with para {"x.txt"} gives "Datei x.txt
                ' fehlt". If an element throws on ToString, the text is logged and returned with
                ' only the earlier replacements applied.
                For i = 0 To para.Count - 1
                    Text = Text.Replace("{" & (i + 1).ToString & "}", para(i).ToString)
                Next
            End If
        Catch ex As Exception
            Logbuch.intErr(0, "cMBox.Box.Exec.retText()", ex)
        End Try
        Return Text
    End Function
    ''' <summary>
    ''' baut das Meldungshäufchen zusammen 
    ''' </summary>
    ''' <returns>MessageBoxIcon </returns>
    Private Function retIcon() As MessageBoxIcon
        ' This method has no Try, so a failure here is caught and logged by exec. Ende and any
        ' unlisted type both get the Hand icon.
        Dim ret As New MessageBoxIcon
            Dim entscheidung As cMBox.MeldeTyp = myDaten.meldeTyp
            Select Case entscheidung
                Case cMBox.MeldeTyp.Frage
                    ret = MessageBoxIcon.Question
                Case cMBox.MeldeTyp.Info
                    ret = MessageBoxIcon.Asterisk
                Case cMBox.MeldeTyp.Fehler
                    ret = MessageBoxIcon.Hand
                Case cMBox.MeldeTyp.Warnung
                    ret = MessageBoxIcon.Exclamation
                Case cMBox.MeldeTyp.Ende
                    ret = MessageBoxIcon.Hand '?? 
                Case Else
                    ret = MessageBoxIcon.Hand
            End Select
            Return ret
        End Function
        ''' <summary>
        ''' ermittelt Headertext, wenn nicht als Parameter übergeben 
        ''' </summary>
        ''' <returns>den Headertext </returns>
        Private Function retHead() As String
            Dim ret As String = "Fehler in Header"
            Dim entscheidung As cMBox.MeldeTyp = myDaten.meldeTyp
            Try
                ' A supplied header is used verbatim. Otherwise the header is a type prefix
                ' followed by the Id; for example, Warnung with Id 17 gives "Warnung - 17".
                If Not IsNothing(myDaten.Header) Then
                    ret = myDaten.Header
                Else
                    Select Case entscheidung
                        Case cMBox.MeldeTyp.Frage
                            ret = "Frage - "
                        Case cMBox.MeldeTyp.Info
                            ret = "Info - "
                        Case cMBox.MeldeTyp.Fehler
                            ret = "Fehler  -"
                        Case cMBox.MeldeTyp.Warnung
                            ret = "Warnung - "
                        Case Else
                            ret = "( ?? ) #"
                    End Select
                    ret &= myDaten.Id.ToString
                End If
            Catch ex As Exception
                Logbuch.intErr(0, "class:cMBox:MBox.retHead()", ex)
            End Try
            ' Five spaces are prepended to every header. This includes the fallback "Fehler in
            ' Header", which is kept when reading the record throws.
            Return "     " & ret
        End Function
        ''' <summary>
        ''' welche Buttons müssen angezeigt werden 
        ''' </summary>
        ''' <returns>der Button MessageBoxButtons</returns>
        Private Function retButton() As MessageBoxButtons
            Dim ret As New MessageBoxButtons
            Dim bu As cMBox.ButtonTyp = myDaten.Buttons
            Select Case bu
                Case cMBox.ButtonTyp.AbbrExitIgno
                    ret = MessageBoxButtons.AbortRetryIgnore
                Case cMBox.ButtonTyp.Ok
                    ret = MessageBoxButtons.OK
                Case cMBox.ButtonTyp.Ok_Cancel
                    ret = MessageBoxButtons.OKCancel
                Case cMBox.ButtonTyp.Retry_Cancel
                    ret = MessageBoxButtons.RetryCancel
                Case cMBox.ButtonTyp.Yes_No
                    ret = MessageBoxButtons.YesNo
                Case cMBox.ButtonTyp.Yes_No_Cancel
                    ret = MessageBoxButtons.YesNoCancel
                Case Else
                    ' An unknown button type first shows this separate plain message box, then
                    ' falls back to OKCancel for the real box.
                    MessageBox.Show("Fehler beim Erstellen einer Meldung ! " & vbNewLine & "Kein/Falscher Button zugewiesen." & "ersatzweise wurde [OK/Abbrechen] übergeben.")
                    ret = MessageBoxButtons.OKCancel
            End Select
            Return ret
        End Function
        ''' <summary>
        ''' Any value other than the three listed maps to Button1.
        ''' </summary>
        Private Function retDefaultButton() As MessageBoxDefaultButton
            Dim ret As New MessageBoxDefaultButton
            Select Case myDaten.defButton
                Case cMBox.Button.Button1
                    ret = MessageBoxDefaultButton.Button1
                Case cMBox.Button.Button2
                    ret = MessageBoxDefaultButton.Button2
                Case cMBox.Button.Button3
                    ret = MessageBoxDefaultButton.Button3
                Case Else
                    ret = MessageBoxDefaultButton.Button1
            End Select
            Return ret
        End Function
    End Class
