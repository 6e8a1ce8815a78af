Public Class cDaten


    Public Class Pfad
        ''' <summary>
        ''' Ends in a backslash so a file name can be appended directly.
        ''' </summary>
        Public Shared RootPfad As String = Application.StartupPath & "\Daten\"
        Public Shared BoxIDPfad As String = Nothing
        ''' <summary>
        ''' Relative path that ends in a backslash; the backup code appends file names directly.
        ''' </summary>
        Public Shared BackupPfad As String = "Backup\"
        Public Shared EjALL As String = Nothing
    End Class

    Public Class Datei
        Public Shared PdfLogFile As String = "logfile.pdf"
    End Class

    Public Shared isNeu As Boolean = False
    Public Shared BoxID As String = Nothing
    Public Shared SNR As String = Nothing
    Public Shared EcrID As String = Nothing

    Public Shared Datum1 As String = Nothing
    Public Shared Zeit1 As String = Nothing
    Public Shared aktEjALLFile As String = ""
    Public Shared ohneMwst As String = "1"
    Public Shared KassenID As String = Nothing
    Public Shared ModellName As String = Nothing

End Class
