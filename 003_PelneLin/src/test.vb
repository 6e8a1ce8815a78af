''' <summary>
''' Appends lines to a text log, by default _test.txt in the application folder. Each Line call
''' opens, appends and closes the file, so close has nothing to release. Header writes a separator,
''' the current date and time with an optional label, and a blank line.
''' </summary>
Public Class test
    Friend datei As String = Application.StartupPath & "\_test.txt"

    Sub New()

    End Sub

    Sub New(ByVal datei_ As String)
        MyBase.New()
        datei = datei_
    End Sub

    Sub Kill()
        Try
            System.IO.File.Delete(datei)
        Catch ex As Exception
        End Try
    End Sub

    Sub Line(ByVal zeile As String)
        System.IO.File.AppendAllText(datei, zeile & vbNewLine)
    End Sub

    Sub close()

    End Sub

    Sub Header()
        Header("")
    End Sub

    Sub Header(ByVal txt As String)
        Dim s As String = DateTime.Now.ToShortDateString & ", " & DateTime.Now.ToShortTimeString
        If txt.Length > 0 Then
            s = s & "   <<< " & txt & " >>>"
        End If
        Line("-------------------------------------------------------------------------")
        Line(s)
        Line(" ")
    End Sub


End Class
