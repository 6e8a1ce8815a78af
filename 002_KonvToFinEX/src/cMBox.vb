''' <summary>
''' The program's messages: a message is looked up by type and id in the message table (the
''' sheets of Pfade.progFile.mBox: 0 info, 1 question, 2 warning, 3 error; columns button code,
''' default button, text, header), put into a Melde and shown through Box. {1}.. take the texts.
''' </summary>
Public Class cMBox
    Public Enum MeldeTyp
        Info = 0
        Frage = 1
        Warnung = 2
        Fehler = 3
        Ende = 4
    End Enum
    ''' <summary>
    ''' The button codes of the message table's column 0.
    ''' </summary>
    Public Enum ButtonTyp
        AbbrExitIgno = 1
        Ok = 2
        Ok_Cancel = 3
        Retry_Cancel = 4
        Yes_No = 5
        Yes_No_Cancel = 6
    End Enum
    Public Enum Button
        Button1 = 1
        Button2 = 2
        Button3 = 3
    End Enum

    Public Class Melde
        Public Text As String = ""
        Public Para As String() = Nothing
        Public meldeTyp As MeldeTyp = MeldeTyp.Info
        ''' <summary>
        ''' Nothing lets Box build the title from the type and Id.
        ''' </summary>
        Public Header As String = Nothing
        Public Id As Integer = 0
        Public Buttons As ButtonTyp = ButtonTyp.Ok
        Public defButton As Button = Button.Button1
    End Class

    Private Shared tabelle As FarPoint.Win.Spread.FpSpread = Nothing
    Private Shared myRetCode As DialogResult = DialogResult.None

    ''' <summary>
    ''' The answer of the last message shown.
    ''' </summary>
    Public Shared ReadOnly Property retCode() As DialogResult
        Get
            Return myRetCode
        End Get
    End Property

    Public Shared Sub Info(ByVal id As Integer, ByVal ParamArray txt() As Object)
        Zeige(MeldeTyp.Info, id, txt)
    End Sub
    Public Shared Sub Frage(ByVal id As Integer, ByVal ParamArray txt() As Object)
        Zeige(MeldeTyp.Frage, id, txt)
    End Sub
    Public Shared Sub Warnung(ByVal id As Integer, ByVal ParamArray txt() As Object)
        Zeige(MeldeTyp.Warnung, id, txt)
    End Sub
    Public Shared Sub Fehler(ByVal id As Integer, ByVal ParamArray txt() As Object)
        Zeige(MeldeTyp.Fehler, id, txt)
    End Sub

    Public Shared Sub intErr(ByVal id As Integer, ByVal wo As String, ByVal ex As Exception)
        Tools.Logbuch.intErr(id, wo, ex)
    End Sub

    Private Shared Sub Zeige(ByVal typ As MeldeTyp, ByVal id As Integer, ByVal txt() As Object)
        Dim b As New Box(retMelde(typ, id, Array.ConvertAll(txt, Function(o) CStr(o))))
        myRetCode = b.retCode
    End Sub

    ''' <summary>
    ''' Builds the message from the table's row; a missing row gives a note with the id.
    ''' </summary>
    Friend Shared Function retMelde(ByVal typ As MeldeTyp, ByVal id As Integer, ByVal txt() As String) As Melde
        Dim m As New Melde With {.meldeTyp = typ, .Id = id, .Para = txt}
        Try
            If IsNothing(tabelle) Then
                Dim fs As New FarPoint.Win.Spread.FpSpread
                If PelneLin.fsTools.ladeXML(Pfade.progFile.mBox, fs) Then tabelle = fs
            End If
            With tabelle.Sheets(typ)
                m.Text = .GetText(id, 2)
                If m.Text <> "" Then
                    m.Buttons = CInt(.GetValue(id, 0))
                    m.defButton = CInt(.GetValue(id, 1))
                    If .GetText(id, 3) <> "" Then m.Header = .GetText(id, 3)
                    Return m
                End If
            End With
        Catch ex As Exception
        End Try
        m.Text = "Für diese Meldung (" & typ.ToString & " " & id.ToString & ") wurde kein Text gefunden.. {1} {2} {3}"
        Return m
    End Function
End Class
