''' <summary>
''' The designer part makes this a Form that only sets its caption. StartEx opens a document in
''' the system's viewer.
''' </summary>
Public Class clsProcessEx
    Public Sub StartEx(ByVal datei As String)
        Process.Start(datei)
    End Sub
End Class
