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

    Private protokoll As String = Nothing

    ''' <summary>
    ''' Runs a job with a desktop opener first on PATH (an xdg-open that only records its argument)
    ''' and returns what the opener got ("" when it was not started within 10 s).
    ''' </summary>
    Friend Function Geoeffnet(ByVal job As Action) As String
        If protokoll Is Nothing Then
            Dim ordner As String = NeuerOrdner("bin")
            Dim skript As String = Path.Combine(ordner, "xdg-open")
            protokoll = Path.Combine(ordner, "geoeffnet.txt")
            File.WriteAllText(skript, "#!/bin/sh" & vbLf & "printf %s ""$1"" > """ & protokoll & ".neu"" && mv """ & protokoll & ".neu"" """ & protokoll & """" & vbLf)
            Process.Start(New ProcessStartInfo("chmod", "+x """ & skript & """") With {.UseShellExecute = False}).WaitForExit()
            Environment.SetEnvironmentVariable("PATH", ordner & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        File.Delete(protokoll)
        job()
        For i As Integer = 1 To 100
            If File.Exists(protokoll) Then Return File.ReadAllText(protokoll)
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function
End Module
