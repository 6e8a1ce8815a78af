''' <summary>
''' Sonstige Funktionen
''' </summary>
Public Class sonst

    ''' <summary>
    ''' Stellt fest, ob ein Aufrufparameter angegeben wurde.
    ''' </summary>
    ''' <param name="param">Der zu suchende Parameter.</param>
    ''' <returns>True oder False</returns>
    Public Shared Function ProgParam(ByVal param As String) As Boolean
        ' Only the yes/no result is wanted here, so the parameter value goes into a local that is
        ' discarded.
        Dim ret As String = ""
        Return ProgParam(param, ret)
    End Function

    ''' <summary>
    ''' Ist ein Programmaufrufparameter zugewiesen?
    ''' </summary>
    ''' <param name="param">Parameter</param>
    ''' <param name="ret">Wert des Parameters, falls vorhanden.</param>
    ''' <returns>True oder False.</returns>
    Public Shared Function ProgParam(ByVal param As String, ByRef ret As String) As Boolean
        Return New StartParam().isVorhanden(param, ret)
    End Function

    ''' <summary>
    ''' Das programm wird beendet. Dabei kann erreicht werden, dass die aktuell geöffnete
    ''' Filter.xml-Datei gelöscht wird. Dies ist eine einmalige Datei und wird nur für die Suche 
    ''' verwendet.
    ''' </summary>
    Public Shared Sub programmEnde()
        Dim file As String = Pfade.progFile.aktivXml

        'wichtig, file existiert ja evtl. gar nicht oder wurde durch Aufruf mit anderem Parameter geöffnet.
        Try
            ' Any failure of the delete is ignored so that ending the program never stops on it.
            ' The file may be missing or opened under another start parameter.
            System.IO.File.Delete(file)
        Catch ex As Exception

        End Try

    End Sub

End Class
