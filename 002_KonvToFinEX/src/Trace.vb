''' <summary>
''' Implements a trace window that gathers diagnostic lines and timing results, plus a small enum
''' whose first member starts at 1. Each ShowX overload joins its arguments with ", " and hands the
''' line to toListbox, which adds it to the list and, if printOut set a path, appends it to that
''' file. ShowXTimeStart stores a seconds-since-midnight mark that ShowXTimeIs and ShowXTimeEnde
''' subtract from. LogStart and LogEnde measure milliseconds through shared fields and report to a
''' message box or to trace.log. When the user closes the window it is hidden rather than disposed,
''' so the same instance keeps being used.
''' </summary>
Public Enum Modelltyp
    sonstige = 1
    ER_9xx
End Enum

Public Class Trace
    ''' <summary>
    ''' Empty means no file output; because it is Shared, every Trace instance writes to the same
    ''' target.
    ''' </summary>
    Private Shared toFile As String = ""

    ''' <summary>
    ''' If LogEnde runs without an earlier LogStart, t1 is still DateTime.MinValue and the reported
    ''' time counts from that value.
    ''' </summary>
    Private Shared t1 As DateTime
    Private Shared t2 As DateTime

    ''' <summary>
    ''' Built relative to the executable folder; AppendAllText creates the file but not the logbuch
    ''' folder.
    ''' </summary>
    Private Shared t1t2_file As String = Application.StartupPath + "\logbuch\" + "trace.log"
    Private TimeStart As DateTime
    Private TimeEnde As DateTime
    ''' <summary>
    ''' Whole seconds since midnight from the last ShowXTimeStart, 0 until that is called.
    ''' </summary>
    Private isTime As Integer = 0
    ''' <summary>
    ''' Gates only toListbox, so the list and the file output stop while TextBox1 still receives
    ''' text.
    ''' </summary>
    Private showTrace As Boolean = True

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Trace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim w As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea

        With Me
            .Top = 10
            ' Places the window at the top right of the primary screen's working area, 10 pixels
            ' from the edges.
            .Left = w.Width - Me.Width - 10
            .Text = " TRACE: Liste leeren mit Mouse-DoubleClick.."

        End With

    End Sub

    Private Sub Trace_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only the user's close is turned into hiding; the program's exit and shutdown close it.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        ' With this code you'll avoid the object getting disposed, cancel the close event and hide the object
        Me.Hide()
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Clears only TextBox1 when true; the list keeps its entries.
    ''' </summary>
    Public Overloads Sub ShowX(ByVal bLeer As Boolean)
        With TextBox1
            If bLeer = True Then
                .Text = ""
            End If
        End With
    End Sub

    Public Overloads Sub ShowX(ByVal s As String)
        With TextBox1
            .Text = .Text + s + vbNewLine
        End With

        toListbox(s)
    End Sub

    Public Overloads Sub ShowX(ByVal s As String, ByVal s1 As String)
        s = s + ", " + s1

        With TextBox1
            .Text = .Text + s + vbNewLine
        End With

        toListbox(s)
    End Sub

    Public Overloads Sub ShowX(ByVal s As String, ByVal s1 As String, ByVal s2 As String)
        s = s + ", " + s1 + ", " + s2
        With TextBox1
            .Text = .Text + s + vbNewLine
        End With

        toListbox(s)

    End Sub
    Public Overloads Sub ShowX(ByVal s As String, ByVal s1 As String, ByVal s2 As String, ByVal s3 As String)
        s = s + ", " + s1 + ", " + s2 + ", " + s3
        With TextBox1
            .Text = .Text + s + vbNewLine
        End With

        toListbox(s)
    End Sub
    ''' <summary>
    ''' From five parts on, the line reaches only the list and the file, not TextBox1.
    ''' </summary>
    Public Overloads Sub ShowX(ByVal s As String, ByVal s1 As String, ByVal s2 As String, ByVal s3 As String, ByVal s4 As String)
        s = s + ", " + s1 + ", " + s2 + ", " + s3 + ", " + s4
        toListbox(s)
    End Sub
    Public Overloads Sub ShowX(ByVal s As String, ByVal s1 As String, ByVal s2 As String, ByVal s3 As String, ByVal s4 As String, ByVal s5 As String)
        s = s + ", " + s1 + ", " + s2 + ", " + s3 + ", " + s4 + ", " + s5
        toListbox(s)
    End Sub
    Public Overloads Sub ShowX(ByVal s As String, ByVal s1 As String, ByVal s2 As String, ByVal s3 As String, ByVal s4 As String, ByVal s5 As String, ByVal s6 As String)
        s = s + ", " + s1 + ", " + s2 + ", " + s3 + ", " + s4 + ", " + s5 + ", " + s6
        toListbox(s)

    End Sub
    Public Overloads Sub ShowX(ByVal s As String, ByVal s1 As String, ByVal s2 As String, ByVal s3 As String, ByVal s4 As String, ByVal s5 As String, ByVal s6 As String, ByVal s7 As String)
        s = s + ", " + s1 + ", " + s2 + ", " + s3 + ", " + s4 + ", " + s5 + ", " + s6 + ", " + s7
        toListbox(s)

    End Sub
    Public Overloads Sub ShowX(ByVal s As String, ByVal s1 As String, ByVal s2 As String, ByVal s3 As String, ByVal s4 As String, ByVal s5 As String, ByVal s6 As String, ByVal s7 As String, ByVal s8 As String)
        s = s + ", " + s1 + ", " + s2 + ", " + s3 + ", " + s4 + ", " + s5 + ", " + s6 + ", " + s7 + ", " + s8
        toListbox(s)

    End Sub


    Public Overloads Sub ShowXTimeStart(ByVal s As String)
        ' Timer is seconds since midnight as a Double; CInt rounds it to whole seconds.
        isTime = CInt(DateAndTime.Timer)

        s = s + ", ..Start:" & vbTab & isTime
        toListbox(s)
    End Sub

    Public Overloads Sub ShowXTimeIs(ByVal s As String)
        Dim itimeIS As Integer = CInt(DateAndTime.Timer)
        ' Adding 86400 before Mod handles a midnight crossing: start 86390, now 5 gives
        ' (5-86390+86400) Mod 86400 = 15 seconds; spans over a day are not counted.
        s = s + ", ..jetzt: " & itimeIS & vbTab & "sec: " & (itimeIS - isTime + 86400) Mod 86400

        With TextBox1
            .Text = .Text + s + vbNewLine
        End With

        toListbox(s)
    End Sub

    Public Overloads Sub ShowXTimeEnde(ByVal s As String)
        Dim itimeEnde As Integer = CInt(DateAndTime.Timer)
        s = s + ", ..Ende: " & itimeEnde & vbTab & "sec: " & (itimeEnde - isTime + 86400) Mod 86400
        With TextBox1
            .Text = .Text + s + vbNewLine
        End With
        toListbox(s)
    End Sub

    ''' <summary>
    ''' Adds the line, selects the last item, then writes to the file; all of it is skipped while
    ''' showTrace is False.
    ''' </summary>
    Private Sub toListbox(ByVal s As String)        ' aufgebaut  

        If showTrace = False Then
            Exit Sub
        End If

        With ListBox1
            .Items.Add(s)
            ' Selecting the newest item keeps it in view.
            .SelectedIndex = .Items.Count - 1
        End With

        If toFile = "" Then
        Else

            '  toFile erstellt Datei.txt:
            IO.File.AppendAllText(toFile, s + vbNewLine)

        End If


    End Sub

    ''' <summary>
    ''' Does the same as ClearListBox.
    ''' </summary>
    Public Sub ClearID()
        ListBox1.Items.Clear()
    End Sub


    Public Sub ClearListBox()
        ' '  Die Listbox leeren
        ListBox1.Items.Clear()

    End Sub

    ''' <summary>
    ''' False resets the target to empty and stops file output; True makes sFile the target for
    ''' every later line.
    ''' </summary>
    Public Sub printOut(ByVal bJa As Boolean, ByVal sFile As String)
        ' wenn bJa = false, kommen keine  meldungen in eine Textdatei
        ' ,ür das Debuggen 
        If bJa = False Then
            toFile = ""

        Else
            ' Für Ausdruck:
            toFile = sFile
        End If

    End Sub

    Public Sub Aus()
        showTrace = False
    End Sub

    Public Sub Ein()
        showTrace = True
    End Sub

    Public Sub LogStart()

        t1 = DateTime.Now

    End Sub

    Public Sub LogEnde(ByVal txt As String)

        LogEnde(txt, False)

    End Sub

    ''' <summary>
    ''' Elapsed time runs from the shared t1 to now; bMelde True shows it in a message box,
    ''' otherwise it is appended to trace.log.
    ''' </summary>
    Public Sub LogEnde(ByVal txt As String, ByVal bMelde As Boolean)

        t2 = DateTime.Now
        Try
            Dim ts As New TimeSpan(t2.Ticks - t1.Ticks)
            ' Convert.ToInt64 rounds the milliseconds, so 1234.6 becomes 1235.
            txt = txt & " msec: " & Convert.ToInt64(ts.TotalMilliseconds).ToString

        Catch ex As Exception
            ' On failure, the exception message takes the place of the milliseconds in the report.
            txt = txt + ", Fehler aufgetreten, ex." + ex.Message
        End Try

        If bMelde = True Then

            MessageBox.Show("Ergebnis ...." & vbNewLine & vbNewLine & txt)

        Else

            IO.File.AppendAllText(t1t2_file, txt + vbNewLine)
        End If


    End Sub
    Private Sub btn_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Clear.Click
        Me.ClearListBox()
    End Sub


    Private Sub btn_Ein_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Ein.Click
        ' Same effect as Ein, and btn_aus matches Aus.
        showTrace = True
    End Sub

    Private Sub btn_aus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_aus.Click
        showTrace = False
    End Sub

    ''' <summary>
    ''' Uses per-instance fields, separate from the shared t1 and t2 that LogStart and LogEnde use.
    ''' </summary>
    Public Sub Timer_Start()
        TimeStart = DateTime.Now

    End Sub

    Public Sub Timer_Ende()
        TimeEnde = DateTime.Now
        Dim ts As New TimeSpan(TimeEnde.Ticks - TimeStart.Ticks)
        MsgBox("msec" & vbTab & Convert.ToInt32(ts.TotalMilliseconds))
    End Sub
End Class
