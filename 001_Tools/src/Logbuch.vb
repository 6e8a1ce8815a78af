' Appends program log lines and internal error records to two text files in the startup folder,
' and shows internal errors in a message box. Manuell and set build a Datensatz and pass it to
' Eintrag, which writes one formatted line to logFullName. The intErr overloads write a multi-line
' record to errFullName through ErrLog and then, unless bShow is False, show the same details in a
' dialog. The shared noEintrag flag stops both file writes but not the dialog, and the paths and
' errPreText can be reassigned before anything is logged.
Imports System.Windows.Forms

Public Class Logbuch
    Public Class Version
        Public Shared Property Logbuch As String = "1.0.0.0000 | 03.05.2013"
        Public Shared Property intErr As String = "1.0.0.0000 | 03.05.2013"
    End Class

#Region "Pfade useFrom AlarmGPS2"
    ''' <summary>
    ''' When True, Eintrag and ErrLog return without writing, but intErr still shows its message
    ''' box.
    ''' </summary>
    Public Shared Property noEintrag As Boolean = False
    Public Shared Property errFullName As String = Application.StartupPath & "\_intErr.log"
    Public Shared Property logFullName As String = Application.StartupPath & "\_program.log"
    Public Shared Property errPreText As String = "CLASS: > "
#End Region

#Region "INFO / FEHLER / TEST - Datensatz, (alle Bereiche 0 auf 255 freigegeben)"
    ''' <summary>
    ''' Group codes: Eintrag writes Gruppe as the leading number of a line when it is not zero, and
    ''' falls back to Typ otherwise.
    ''' </summary>
    Public Enum Bereich
        ' für alle nutzbar
        Info1 = 1
        Info2 = 2

        Fehler1 = 8
        Fehler2 = 9
        Test = 10

        ' Unterprojekte 0auf 255 freigegeben
        Tools_dll = 70

        StartEnde = 99

    End Enum

    ''' <summary>
    ''' One log record; Gruppe starts at 0, so Eintrag prints Typ unless Gruppe is assigned.
    ''' </summary>
    Public Class Datensatz
        ' über Enum Bereich bis 255  festgelegter Unterbereich 
        Public Property Gruppe As Bereich = Nothing
        ' innerhalb FarbeN.Bereich  die einzelnen Bereiche wie (Info1, info2)
        Public Property Typ As Integer
        ' TYP.Datensatz, zb FormLoad, FormClosing
        Public Property ID As Integer

        Public Property Text As String
#Region "Konstuktoren"
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Leaves Gruppe at 0; only the shared set method assigns it afterwards.
        ''' </summary>
        Public Sub New(ByVal t As Integer, ByVal i As Integer, ByVal txt As String)
            Try
                Typ = t
                ID = i
                Text = txt
            Catch ex As Exception
                intErr(0, "tools.dll.Logbuch.Datensatz.New(<paraListe>", ex)
            End Try
        End Sub
#End Region
        ''' <summary>
        ''' Logs the record that is passed in, not this instance.
        ''' </summary>
        Sub Eintrag(ByVal satz As Datensatz)
            Logbuch.Eintrag(satz)
        End Sub
    End Class
#End Region

#Region "Eintrag"
    ''' <summary>
    ''' Gruppe stays 0 here, so t is the number that shows on the log line.
    ''' </summary>
    Public Shared Sub Manuell(ByVal t As Integer, ByVal i As Integer, ByVal txt As String)
        Try
            Dim s As New Datensatz(t, i, txt)
            Logbuch.Eintrag(s)
        Catch ex As Exception
            intErr(0, "Tools.dll.Logbuch.Datensatz.Set(<paraListe>", ex)
        End Try
    End Sub
    Public Shared Sub [set](ByVal g As Bereich, ByVal i As Integer, ByVal txt As String)
        Try
            ' The enum value is passed as Typ as well, and the next line copies it into Gruppe, so
            ' both hold the same code.
            Dim s As New Datensatz(g, i, txt)
            s.Gruppe = g
            Logbuch.Eintrag(s)
        Catch ex As Exception
            intErr(0, "Tools.dll.Logbuch.Datensatz.Set(<paraListe>", ex)
        End Try
    End Sub
    Public Shared Sub Eintrag(ByVal satz As Datensatz)
        If noEintrag = True Then Exit Sub
        Try
            ' Example: Gruppe Tools_dll gives 70; Manuell(3, …) leaves Gruppe at 0 and gives 3.
            Dim G As Integer = If(satz.Gruppe = 0, satz.Typ, satz.Gruppe)
            Dim DateiName As String = logFullName

            Dim logEintrag As String = ""
            Dim Datum As Date = Now.ToShortDateString
            Dim Zeit As Date = Now.ToShortTimeString
            logEintrag &= Datum & ", "
            ' Only the first five characters of the time text are kept, so in a culture with
            ' two-digit 24-hour times "14:07:00" becomes "14:07".
            logEintrag &= Mid(Zeit, 1, 5) & " | "
            ' "0#" pads to at least two digits and "00#" to at least three: G 3 gives "03", ID 7
            ' gives "007", and ID 1234 stays "1234".
            logEintrag &= Format(G, "0#") & ", "
            logEintrag &= Format(satz.ID, "00#") & " | "
            logEintrag &= satz.Text & vbNewLine

            ' AppendAllText creates the file if it is missing; a failure goes to intErr, which
            ' also shows a dialog.
            IO.File.AppendAllText(DateiName, logEintrag)

        Catch ex As Exception
            intErr(0, "Tools.dll.Logbuch.Eintrag()", ex)
        End Try
    End Sub
#End Region

#Region "intern"

    ''' <summary>
    ''' Both public overloads always show the dialog; only the Friend overload can turn it off.
    ''' </summary>
    Public Shared Sub intErr(ByVal id As Integer, ByVal wo As String, ByVal ex As Exception)
        intErr(True, id, wo, ex, Nothing)
    End Sub
    Public Shared Sub intErr(ByVal id As Integer, ByVal wo As String, ByVal ex As Exception, ByVal a() As String)
        intErr(True, id, wo, ex, a)
    End Sub
    Friend Shared Sub intErr(ByVal bShow As Boolean, ByVal id As Integer, ByVal wo As String, ByVal ex As Exception, ByVal aTxt() As String)
        ' The record is written before the dialog is built, so it is logged even while the modal
        ' box blocks.
        ErrLog(id, wo, ex, aTxt)
        If bShow = False Then Exit Sub

        ' Messagebox zusammenbauen
        Dim s As String = ""

        ' Without an exception, the dialog lists only the id, the location and the extra lines.
        If IsNothing(ex) Then
            s = vbNewLine & "  ID .." & id.ToString _
                             & vbNewLine & "  in .." & errPreText & wo _
                             & vbNewLine & retText(aTxt, "  Zus.." & vbTab) _
                             & "-------------------------------" & vbNewLine & "  "
        Else
            s = vbNewLine & "  ID .." & vbTab & id.ToString _
                          & vbNewLine & "  in .." & vbTab & errPreText & wo _
                          & vbNewLine & retText(aTxt, "  Zus.." & vbTab) _
                          & "-------------------------------" & vbNewLine & "  Fehler: " & ex.Message _
                         & vbNewLine & " " & vbNewLine & "  Source: " & ex.Source _
                         & vbNewLine & " " & vbNewLine & "  Stack " & ex.StackTrace _
                         & vbNewLine & vbNewLine & " " & vbNewLine & "  "
        End If

        MessageBox.Show(s, "  Interner Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' Builds one line per element of a, each with the prefix vor; when a is Nothing it returns an
    ''' empty string.
    ''' </summary>
    Private Shared Function retText(ByVal a() As String, ByVal vor As String) As String
        Dim ergTxt As String = ""
        If IsNothing(a) Then Return ""
        For Each s As String In a
            ergTxt &= vor & s & vbNewLine
        Next
        Return ergTxt
    End Function
    Private Shared Sub ErrLog(ByVal id As Integer, ByVal wo As String, ByVal ex As Exception, ByVal aTxt() As String)
        If noEintrag = True Then Exit Sub
        Dim DateiName As String = errFullName

        Dim logEintrag As String = ""

        If IsNothing(ex) Then
            logEintrag &= Now() & vbNewLine
            logEintrag &= "   > Ident  " & id.ToString & vbNewLine
            logEintrag &= "   > wo     " & errPreText & wo & vbNewLine
            logEintrag &= retText(aTxt, "   > Zus.   ")
            logEintrag &= vbNewLine
        Else
            logEintrag &= Now() & vbNewLine
            logEintrag &= "   > Ident  " & id.ToString & vbNewLine
            logEintrag &= "   > wo     " & errPreText & wo & vbNewLine
            logEintrag &= retText(aTxt, "   > Zus.   ")
            logEintrag &= "   > Fehler " & LTrim(ex.Message) & vbNewLine
            logEintrag &= "   > Stack  " & LTrim(ex.StackTrace)
            logEintrag &= vbNewLine & vbNewLine
        End If

        ' A failed write is shown directly here instead of going through intErr, which would call
        ' ErrLog again.
        Try
            IO.File.AppendAllText(DateiName, logEintrag)

        Catch ex2 As Exception
            Dim s As String = "intErr.ErrLog(2)" & vbNewLine _
                              & "Fehler beim Schreiben in die LogDatei.." & vbNewLine _
                              & "Fehler: " & ex2.Message
            MessageBox.Show(s, "Interner Fehler, Logfile", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

End Class
