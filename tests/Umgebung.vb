Imports System.IO

''' <summary>
''' Sets the program's paths once for all tests, as the main window does at start: PelneLin's
''' paths under the test folder (which holds the shipped vorlagen), the message table loaded, and
''' the log files in a temporary folder.
''' </summary>
Friend Module Umgebung
    Private bereit As Boolean = False
    Friend ReadOnly Temp As String = Path.Combine(Path.GetTempPath, "KonvToFinEX-Tests-" & Process.GetCurrentProcess.Id.ToString)

    Friend Sub Vorbereiten()
        If bereit Then Exit Sub
        bereit = True
        Directory.CreateDirectory(Temp)
        Logbuch.logFullName = Path.Combine(Temp, "_program.log")
        Logbuch.errFullName = Path.Combine(Temp, "_intErr.log")
        PelneLin.Pfade.setProg(Application.StartupPath & "\")
        PelneLin.MBox.Start()
    End Sub

    ''' <summary>
    ''' A new empty folder below the temporary one.
    ''' </summary>
    Friend Function NeuerOrdner(ByVal name As String) As String
        Vorbereiten()
        Dim p As String = Path.Combine(Temp, name & "-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(p)
        Return p
    End Function
End Module
