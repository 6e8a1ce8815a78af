' Holds a shared path for an internal error log, Tools_intError.log in the startup folder by
' default, which setIntErrLogFile replaces.
Imports System.Windows.Forms

Public Class Vorlagen
    Public Shared intErrDatei As String = Application.StartupPath & "\Tools_intError.log"
    Public Shared Sub setIntErrLogFile(ByVal datei As String)
        intErrDatei = datei
    End Sub
End Class
