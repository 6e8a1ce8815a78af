Imports System.IO

''' <summary>
''' The start checks end the process on a failure (cStart.undAbbruch), so a test runs them in a
''' process of its own: "Tests.exe start INI" checks the vorlagen folder INI as the program's start
''' does, answering the abort box.
''' </summary>
Public Module Startpruefung
    Public Sub Main(ByVal args() As String)
        If args.Length < 2 OrElse args(0) <> "start" Then Exit Sub
        KonvToFinEX.cProg.Pfad.Ini = args(1)
        Using New Boxen
            KonvToFinEX.cStart.isFiles()
            KonvToFinEX.cStart.setKassenListeAusTXT()
        End Using
    End Sub

    ''' <summary>
    ''' Runs the start checks on a copy of the shipped vorlagen changed by aendern, and returns the
    ''' abort record written to Start.err ("" when the checks passed).
    ''' </summary>
    Friend Function Pruefe(ByVal aendern As Action(Of String)) As String
        Dim ini As String = NeuerOrdner("vorlagen")
        For Each d As String In Directory.GetFiles(Path.Combine(Application.StartupPath, "vorlagen"))
            File.Copy(d, Path.Combine(ini, Path.GetFileName(d)))
        Next
        aendern(ini)
        Dim err As String = Path.Combine(Application.StartupPath, "Start.err")
        File.Delete(err)
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(Application.StartupPath, "Tests.exe") & """ start """ & ini & "/""") With {.UseShellExecute = False})
        Assert.True(p.WaitForExit(60000))
        If Not File.Exists(err) Then Return ""
        Dim text As String = File.ReadAllText(err)
        File.Delete(err)
        Return text
    End Function
End Module
