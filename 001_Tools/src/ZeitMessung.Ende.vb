Partial Public Class ZeitMessung
    ''' <summary>
    ''' Ends the measurement: msec becomes the time since the start. bShow also shows it in a box.
    ''' </summary>
    Sub Timer_Ende(ByVal bShow As Boolean)
        TimeEnde = Date.Now
        ts = TimeEnde - TimeStart
        msec = CInt(ts.TotalMilliseconds)
        If bShow Then MsgBox("msec" & vbTab & msec.ToString)
    End Sub
End Class
