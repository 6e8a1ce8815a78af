Imports System.IO

''' <summary>
''' Prepares all tests once: the log files go to a temporary folder, then the main window starts
''' from the test folder, which holds the shipped vorlagen (paths, message table).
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
        Dim start As KonvToFinEX.Form1 = Haupt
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
