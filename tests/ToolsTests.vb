Imports System.IO

Public Class ToolsTests
    ''' <summary>
    ''' The switch lookup: prefix match ignoring case, the first match wins, the value follows the
    ''' prefix; no match leaves the value as it was.
    ''' </summary>
    <Fact>
    Public Sub StartParam_findetErstenTrefferOhneGrossKlein()
        Dim p As New StartParam
        GetType(StartParam).GetField("args", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(p, New String() {"prog.exe", "/M=06", "/m=08"})
        Dim wert As String = "vorher"
        Assert.True(p.isVorhanden("/m=", wert))
        Assert.Equal("06", wert)
        wert = "vorher"
        Assert.False(p.isVorhanden("/e=", wert))
        Assert.Equal("vorher", wert)
    End Sub

    <Fact>
    Public Sub Logbuch_schreibtZeileUndSchweigtMitNoEintrag()
        Dim datei As String = Path.Combine(NeuerOrdner("log"), "_program.log")
        Logbuch.logFullName = datei
        Logbuch.set(Logbuch.Bereich.Fehler1, 5, "Text")
        Assert.EndsWith(" | 08, 005 | Text" & vbNewLine, File.ReadAllText(datei))
        Logbuch.noEintrag = True
        Try
            Logbuch.set(Logbuch.Bereich.Fehler1, 6, "weg")
        Finally
            Logbuch.noEintrag = False
            Logbuch.logFullName = Path.Combine(Temp, "_program.log")
        End Try
        Assert.DoesNotContain("weg", File.ReadAllText(datei))
    End Sub

    ''' <summary>
    ''' A count past the end is cut to the bytes there are (with an internal-error note), and bytes
    ''' below a space become "?".
    ''' </summary>
    <Fact>
    Public Sub BytesStr_kapptAnzahlUndErsetztSteuerzeichen()
        Dim b() As Byte = System.Text.Encoding.ASCII.GetBytes("ABCDEFGH" & vbTab & "J")
        Vorbereiten()
        Using boxen As New Boxen
            Assert.Equal("?J", Konv.Byte.Bytes_Str(b, 8, 5))
            Assert.Contains("ID ..", boxen.Alle)
        End Using
    End Sub
End Class
