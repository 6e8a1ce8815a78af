''' <summary>
''' Declares a class with no members.
''' </summary>
Public Class Tools
End Class
