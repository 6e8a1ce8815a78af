''' <summary>
''' The current register's address data; fromEjALL compares the journal header's box id with BoxID.
''' </summary>
Public Class cAdresse
    Public Class Aktuell
        Public Shared BoxID As String = ""
    End Class
End Class
