' Keeps a start time, set by New(True) or Timer_Start. Timer_Ende_msec calls Timer_Ende(False) and
' returns msec, and ret_mSec returns that same stored value without measuring again.
Partial Public Class ZeitMessung
    Dim TimeStart As DateTime
    Dim TimeEnde As DateTime
    Dim ts As TimeSpan
    Dim msec As Integer

    Sub New()

    End Sub
    Sub New(ByVal start As Boolean)
        TimeStart = Date.Now
    End Sub
    Sub Timer_Start()
        TimeStart = Date.Now
    End Sub
    Function Timer_Ende_msec() As Integer
        Timer_Ende(False)
        Return msec
    End Function
    Sub Timer_Ende()
        Timer_Ende(False)
    End Sub
    Overloads Function ret_mSec() As Integer
        Return msec
    End Function

End Class
