Public Class showPdf

    ''' <summary>
    ''' Anzeige eines Hilfetextes
    ''' </summary>
    ''' <param name="id">Dazu Id, die ins Programm gegeben werden muss.</param>
    Public Shared Sub showHelp(ByVal id As Integer)

        Dim path As String, datei As String

        path = Pfade.progPfad.Hilfe

        datei = "h" & id.ToString() & ".pdf"


        Cursor.Current = Cursors.Arrow
        ' Hilfe must end with a path separator because the file name is appended directly, e.g. id
        ' 7 gives h7.pdf.
        If System.IO.File.Exists(path & datei) = False Then
            MBox.Fehler(25, datei)
            Exit Sub
        Else
            Process.Start(path & datei)
            Exit Sub
        End If


    End Sub

End Class
