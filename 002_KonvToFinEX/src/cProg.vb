' Holds application-wide settings as shared fields, grouped in nested classes: folders under
' Application.StartupPath, VAT list selection, register and model data, address lines and
' switches. It also opens help PDFs. HelpFile and TaxAuswahlFile are built from Pfad, whose
' initializers run on first access, so both point into the vorlagen folder under the startup path.
' Other classes read and write these fields directly, so any change is visible to the whole
' program.
Imports System.IO

''' <summary>
''' Konstanten
''' </summary>
Public Class cProg
    Public Shared SDCard_LW As String = ""
    Public Shared FileModus As Boolean = False
    Public Shared HelpFile As String = Pfad.Hilfe & "KonvToFinEX.pdf"
    ''' <summary>
    ''' The tab-separated VAT list read by Mwst.ladeStruktur, here StartupPath\vorlagen\Tax.txt.
    ''' </summary>
    Public Shared TaxAuswahlFile As String = Pfad.Ini & "Tax.txt"

    ''' <summary>
    ''' Builds the help file name from id, so id 3 opens hilfe3.pdf in the Hilfe folder, and passes
    ''' it to showPdf.
    ''' </summary>
    Public Shared Sub showHelp(ByVal id As Integer)
        Dim datei As String
        Dim hilfePfad As String = Pfad.Hilfe
        datei = "hilfe" & id.ToString() & ".pdf"
        showPdf(hilfePfad & datei)
    End Sub

    ''' <summary>
    ''' Resets the cursor first, then either reports a missing file with message 183 or starts the
    ''' file through clsProcessEx. A start failure is reported, not thrown.
    ''' </summary>
    Public Shared Sub showPdf(ByVal datei As String)
        Cursor.Current = Cursors.Arrow
        Dim prc As clsProcessEx
        If Not File.Exists(datei) Then
            cMBox.Fehler(183, datei)
        Else
            Try
                prc = New clsProcessEx
                prc.StartEx(datei)
            Catch ex As Exception
                cMBox.intErr(0, "cProg.showPDF(), Datei=" & datei, ex)
            End Try
        End If
    End Sub

    Public Class Schalter
        Public Class Param
            Public Shared manDatenRootPfad__ As Boolean = False
        End Class
        Public Shared fromEJ_File As Boolean = False
        Public Shared noBackup As Boolean = False
        Public Shared showButtons As Byte = 6 'alle Buttons werden angezeigt
        Public Shared aufCD As Boolean = False
    End Class

    ''' <summary>
    ''' Konstanten und Variabeln für Kasse_Konvertierung
    ''' Siehe Call (Schaltfläche Konvertieren) in Form1
    ''' </summary>
    Public Class Kasse
        Public Class Pfad
            Public Shared EjALL As String = ""
            Public Shared Export As String = ""
            Public Shared Backup As String = ""
        End Class
        Public Class Tabelle
            Public Shared Erste_Satz As Long = 0
            Public Shared LetzteSatz As Long = 0
        End Class
        Public Shared Name As String = "<Kassen-Name>"
        Public Shared Standort As String = "<Kassen-Standort>"
        Public Shared EjALLName As String = "EjALL.dat"
        Public Shared EjALLMuster As String = "EjALL_{}.dat"
        Public Shared fromEjALL_File As String = ""
        Public Shared aktEjALL_File As String = ""

        Public Shared aktSNR As String = "<S/N>"
        Public Shared aktBoxID As String = "<BoxID>"
        Public Shared aktEcrID As String = "<EcrID>"
        Public Shared FileModus As Boolean = False

        Public Shared oBoxPfadNeuOK As Boolean = False 'wird gesetzt, wenn ein neuer OrginalPfad angelegt wird
    End Class
    Public Class Vorlagen
        Public Shared Kasse_Export As String = _
            "Export\"                   'Unterordner des exportPfads (Export) der Kasse

        Public Shared Kasse_Backup As String = _
            "Backup\"                   'Unterordner des exportPfads (Export) der Kasse

        Public Shared Logbuch_Normal As String = "program.log"
        Public Shared Logbuch_intErr As String = "intErr.log"

    End Class
    Public Class Pfad
        Public Shared DatenRoot As String = _
            Application.StartupPath & "\Daten\"     'Datenpfad, wo signifikante Dateien der Kasse liegen

        Public Shared Ini As String = _
            Application.StartupPath & "\vorlagen\"   'Pfad zu den Vorlagen

        ''' <summary>
        ''' Hilfe and TaxFiles copy Ini's string when initialized, so assigning a new Ini later does
        ''' not move them.
        ''' </summary>
        Public Shared Hilfe As String = Ini
        Public Shared Logbuch As String = _
            Application.StartupPath & "\logbuch\"   'Pfad zu allen log-Dateien
        Public Shared TaxFiles As String = Ini
    End Class

    Public Class Mwst
        ''' <summary>
        ''' Index into Mwst.MwstListe used by Mwst.LadeMwst_Typ1. The default -1 selects nothing and
        ''' makes that lookup fail.
        ''' </summary>
        Public Shared aktListenID As Integer = -1
        Public Shared aktListeOK As Boolean = False
        Public Shared AutoStartIndex As Integer = 0
    End Class
    Public Class Modell
        Public Shared ID As String = ""
        Public Shared Name As String = ""
        Public Shared BoxTyp As cEjALL.BoxTyp
    End Class
    Public Class Adresse
        Public Shared Zeile1 As String = "<Adresse1>"
        Public Shared Zeile2 As String = "<Adresse2>"
        Public Shared SteuerNr As String = "<SteuerNr>"
    End Class
End Class
