''' <summary>
''' The designer part makes this a Form that only sets its caption. StartEx opens a document in
''' the system's viewer: on Unix through the desktop's opener xdg-open, which takes the path with
''' "/" in place of the program's "\".
''' </summary>
Public Class clsProcessEx
    Public Sub StartEx(ByVal datei As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start(New ProcessStartInfo("xdg-open", """" & datei.Replace("\", "/") & """") With {.UseShellExecute = False})
        Else
            Process.Start(datei)
        End If
    End Sub
End Class
