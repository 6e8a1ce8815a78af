''' <summary>
''' Empty class that declares no members and has no behaviour.
''' </summary>
Public Class temp

End Class
