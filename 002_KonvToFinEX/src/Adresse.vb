''' <summary>
''' The register's name (two lines) and model, read by cFeld, and the folder dialog of
''' cAktion.Pfad_Suchen.
''' </summary>
Public Class Adresse
    Inherits Datenfenster
    ''' <summary>
    ''' Other code reads these boxes directly. The user's close only hides this window, so whatever
    ''' is typed stays in them until the program ends.
    ''' </summary>
    Friend tb_Kasse1 As New TextBox
    Friend tb_Kasse2 As New TextBox
    Friend tb_Modell As New TextBox
    Friend dirDialog As New FolderBrowserDialog

    Public Sub New()
        Text = "Kasse"
        ClientSize = New Size(330, 110)
        Dim y As Integer = 10
        ' Each pair is a label text and its box. The rows are laid out 30 pixels apart from y =
        ' 10, so they sit at 10, 40 and 70, inside the 110-pixel-high client area.
        For Each p As KeyValuePair(Of String, TextBox) In {New KeyValuePair(Of String, TextBox)("Kasse, Zeile 1", tb_Kasse1),
                                                           New KeyValuePair(Of String, TextBox)("Kasse, Zeile 2", tb_Kasse2),
                                                           New KeyValuePair(Of String, TextBox)("Modell", tb_Modell)}
            ' The label sits 3 pixels below its box's top so that it lines up with the box's text.
            Controls.Add(New Label With {.Text = p.Key, .Location = New Point(10, y + 3), .AutoSize = True})
            p.Value.SetBounds(110, y, 210, 20)
            Controls.Add(p.Value)
            y += 30
        Next
    End Sub
End Class
