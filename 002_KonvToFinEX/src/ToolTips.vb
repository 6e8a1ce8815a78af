' Exposes one shared tooltip helper; setTollTip accepts an object and text, and its body is empty.
Option Strict Off
Option Explicit On
Imports FarPoint.Win.Spread
Imports FarPoint.Win

Public Class ToolTips

    Friend Shared tt As New Tools.setToolTipText
    Public Shared Sub setTollTip(ByVal o As Object, ByVal txt As String)

    End Sub
End Class
