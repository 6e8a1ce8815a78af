Imports System.IO

''' <summary>
''' The start checks end the process on a failure (cStart.undAbbruch), so a test runs them in a
''' process of its own: "Tests.exe start INI" checks the vorlagen folder INI as the program's start
''' does, answering the abort box. So does a job that needs a start switch ("dateimodus"), and a
''' start with its boxes answered OK that writes the journal named beside "Journal als Text"
''' ("journal").
''' </summary>
Public Module Startpruefung
    Public Sub Main(ByVal args() As String)
        If args.Length = 3 AndAlso args(0) = "dateimodus" Then Dateimodus(args(1), args(2).Split({","c}, 3)(2))
        If args.Length = 2 AndAlso args(0) = "journal" Then Vorbereiten() : Console.WriteLine("Journal=" & Haupt.lb_EJFile.Text)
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
        Dim p As Process = Kind("start", ini & "/")
        Assert.True(p.WaitForExit(60000))
        If Not File.Exists(err) Then Return ""
        Dim text As String = File.ReadAllText(err)
        File.Delete(err)
        Return text
    End Function

    ''' <summary>
    ''' Starts Tests.exe with these arguments in a process of its own, its output redirected.
    ''' </summary>
    Friend Function Kind(ByVal ParamArray args() As String) As Process
        Dim a As IEnumerable(Of String) = {Path.Combine(Application.StartupPath, "Tests.exe")}.Concat(args).Select(Function(t) """" & t & """")
        Return Process.Start(New ProcessStartInfo("mono", String.Join(" ", a)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
    End Function

    ''' <summary>
    ''' "Tests.exe dateimodus EXPORT /ejall=2,06,JOURNAL": the program starts in file mode, reads
    ''' the journal named beside "Journal als Text", splits, converts and exports into EXPORT,
    ''' chosen in the folder dialog; it writes "fertig" when every check passed.
    ''' </summary>
    Private Sub Dateimodus(ByVal export As String, ByVal journal As String)
        Vorbereiten()
        Assert.Equal(journal, Haupt.lb_EJFile.Text)
        Using boxen As New Boxen
            Haupt.btn_Einlesen.PerformClick()
            Assert.Contains("Das Journal wird aus der Datei gelesen:", boxen.Alle)
        End Using
        Assert.Equal("ER-390M (06)  (FileMode)", Haupt.fs0.Sheets(0).GetText(2, 1))
        Haupt.btn_Aufteilen.PerformClick()
        Haupt.btn_Konvert.PerformClick()
        KonvToFinEX.My.MyProject.Forms.Adresse.dirDialog.SelectedPath = export
        Dim uhr As New Timer With {.Interval = 100}
        AddHandler uhr.Tick, Sub()
                                 Dim log As Form = KonvToFinEX.My.MyProject.Forms.Form3b
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(o) o.GetType.Name = "DialogForm").ToList
                                     f.Controls.OfType(Of Button).First(Function(k) k.Text = "OK").PerformClick()
                                 Next
                                 If log.Visible Then
                                     uhr.Stop()
                                     CType(log.Controls.Find("btn_Save", True)(0), Button).PerformClick()
                                 End If
                             End Sub
        Using New Boxen
            uhr.Start()
            Haupt.btn_Export.PerformClick()
        End Using
        Console.WriteLine("fertig")
    End Sub
End Module
