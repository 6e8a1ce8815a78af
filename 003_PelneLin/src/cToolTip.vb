Public Class cToolTip

    ''' <summary>
    ''' One ToolTip serves every call. The balloon appears after 100 ms and stays for 2 s.
    ''' </summary>
    Public Shared Sub setToolTip(ByVal o As Object, ByVal txt As String)
        Static toolTipX As New ToolTip()
        With toolTipX
            .AutoPopDelay = 2000
            .ShowAlways = True
            .UseAnimation = True
            .InitialDelay = 100 ' Zeitdauer vom Einblenden des ToolTips
            .BackColor = System.Drawing.Color.LightSteelBlue
            .IsBalloon = True
            .ToolTipIcon = ToolTipIcon.Info
            .SetToolTip(o, txt)
        End With
    End Sub

End Class
