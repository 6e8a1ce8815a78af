Imports System.Windows.Forms

''' <summary>
''' Shows the progress of a long run on a ToolStripProgressBar: setMaxWert, Start, one setSatz a
''' record, Close at the end. Without a bar nothing is shown.
''' </summary>
Public Class AnzeigeBalken
    Public Property ProgressBarTS As ToolStripProgressBar
    Private maxWert As Integer = 0

    Public WriteOnly Property setMaxWert As Integer
        Set(ByVal value As Integer)
            maxWert = Math.Max(0, value)
        End Set
    End Property

    Public Sub Start()
        If IsNothing(ProgressBarTS) Then Exit Sub
        With ProgressBarTS
            .Minimum = 0
            .Maximum = maxWert
            .Value = 0
            .Visible = True
        End With
    End Sub

    ''' <summary>
    ''' One record done; the bar stops at its maximum.
    ''' </summary>
    Public Sub setSatz()
        If IsNothing(ProgressBarTS) Then Exit Sub
        With ProgressBarTS
            If .Value < .Maximum Then .Value += 1
        End With
    End Sub

    ''' <summary>
    ''' Sets the bar back to 0; ausblenden also hides it.
    ''' </summary>
    Public Sub Close(ByVal ausblenden As Boolean)
        If IsNothing(ProgressBarTS) Then Exit Sub
        ProgressBarTS.Value = 0
        If ausblenden Then ProgressBarTS.Visible = False
    End Sub
End Class
