''' <summary>
''' Answers the message boxes a job shows: a Windows Forms timer finds each open box, keeps its
''' text and closes it with the given answer, so the job goes on.
''' </summary>
Friend Class Boxen
    Implements IDisposable
    Private WithEvents uhr As New Timer With {.Interval = 50}
    Private ReadOnly antwort As DialogResult
    Public ReadOnly Texte As New List(Of String)

    Public Sub New(Optional ByVal a As DialogResult = DialogResult.OK)
        antwort = a
        uhr.Start()
    End Sub

    Private Sub uhr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles uhr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "MessageBoxForm" Then Continue For
            Dim feld = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Texte.Add(f.Text & "|" & If(feld Is Nothing, "", CStr(feld.GetValue(f))))
            f.DialogResult = antwort
            f.Close()
        Next
    End Sub

    Public ReadOnly Property Alle As String
        Get
            Return String.Join(vbLf, Texte)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        uhr.Stop()
        uhr.Dispose()
    End Sub
End Class

''' <summary>
''' Answers the next file dialog with the given path: the name goes into its name box and its
''' open/save button is clicked.
''' </summary>
Friend Class Dateidialog
    Implements IDisposable
    Private WithEvents uhr As New Timer With {.Interval = 100}
    Private ReadOnly pfad As String

    Public Sub New(ByVal datei As String)
        pfad = datei
        uhr.Start()
    End Sub

    Private Shared Function Alle(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(k) {k}.Concat(Alle(k)))
    End Function

    Private Sub uhr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles uhr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            Dim name As ComboBox = Alle(f).OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
            Dim knopf As Button = Alle(f).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Save" OrElse b.Text.Replace("&", "") = "Open")
            If name Is Nothing OrElse knopf Is Nothing Then Continue For
            uhr.Stop()
            name.Text = pfad
            knopf.PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        uhr.Stop()
        uhr.Dispose()
    End Sub
End Class
