Imports FarPoint.Win.Spread

''' <summary>
''' Modal password dialog. The constructor loads a spreadsheet from the XML file, reads the stored
''' password from one cell and shows the form, and callers read retPwOK once it has closed.
''' </summary>
Public Class pw
	Public Shared pwFlag As String = "/p=0"
	Private pwDefault As String = ""				' Standard Admin-Pw
	Private pwAkt As String = ""					' aktuelles Standard -Pw
	''' <summary>
	''' Counts failed entries; once it exceeds 3, a further wrong entry closes the form.
	''' </summary>
	Private falschIst As Integer = 0
	Private pwOK As Boolean = False
	Private pwNeu As Boolean = False
	Private sheet As SheetView						' Halteblatt
	''' <summary>
	''' The stored password sits in column 0 of this row on the first sheet.
	''' </summary>
	Private row As Integer = 11						' eintragszeile
	Private xmlDatei As String = ""
	Private spread As FpSpread = Nothing			' Halte-Spread

	Public Sub New(ByVal datei As String)

		' This call is required by the Windows Form Designer.
		InitializeComponent()
		' Built from character codes by retChr; passed to Konv.Objekt_Text as the second argument
		' when the cell is read.
		pwDefault = retChr(New Integer() {80, 76, 65, 67, 69, 72, 79, 76, 68, 69, 82})
		xmlDatei = datei
		MsgBox("xml=" & datei)
		' If the file cannot be loaded, the form is never shown and retPwOK stays False.
		If Not Xml_sheet() Then
			Exit Sub
		End If
		holePW()
		' Picture Labels ausrichten..
		With PictureBox1
			.Left = 0
			.Top = 0
			.Height = 97
			Me.Height = .Height + 1
			Me.Width = .Width + 1
		End With
		' ShowDialog blocks, so New returns only after the form has closed.
		Me.ShowDialog()
	End Sub
	Private Function Xml_sheet() As Boolean
		Dim rtc As Boolean = False

		' lesen des Spreadsheets
		If Not fsTools.ladeXML(xmlDatei, fs) Then
			MsgBox("Datei zur Passwort ?? nicht gefunden !")
			Return rtc
		End If
		sheet = fs.Sheets(0)
		Return True
	End Function
	Private Function retChr(ByVal a() As Integer) As String
		Dim s As String = ""
		Dim i As Integer = 0
		For i = 0 To a.Length - 1
			s &= Chr(a(i))
		Next i
		Return s
	End Function
	Public ReadOnly Property retPwOK() As Boolean
		Get
			Return pwOK
		End Get
	End Property
	Private Sub holePW()
		Try
			' Upper-cased so that a stored plain-text password matches the upper-cased input in
			' verifyPW; hashes are already upper-case hex.
			pwAkt = Konv.Objekt_Text(sheet.GetValue(row, 0), pwDefault)
			pwAkt = UCase(pwAkt)
		Catch ex As Exception
			isError.internal(0, "dll.pw.holePW()", ex)
		End Try
	End Sub
	Private Function verifyPW() As Boolean
		Dim rtc As Boolean = True

		' Input is upper-cased before hashing or comparing, just as OK_Click upper-cases a new
		' password before hashing it.
		If pwForm(UCase(tb_pw.Text)) = pwAkt Then
			pwOK = True
		Else
			If falschIst > 3 Then
				MsgBox("falsches Passwort zu oft ...")
				Me.Close()
			End If
			MsgBox("falsches Passwort")
			falschIst += 1
			tb_pw.Text = ""
			rtc = False
		End If
		Return rtc
	End Function
	''' <summary>
	''' A new password is stored as "SALT$KEY" (PBKDF2, upper-case hex, 73 characters); one stored
	''' in plain text before, and the default, are compared as they are.
	''' </summary>
	Private Function pwForm(ByVal pw_ As String) As String
		' Example: 32 salt characters, "$" and 40 hex characters from the 20-byte key make 73; any
		' other form is compared as plain text.
		If Len(pwAkt) <> 73 OrElse Mid(pwAkt, 33, 1) <> "$" Then Return pw_
		Return pwHash(pw_, Mid(pwAkt, 1, 32))
	End Function
	Private Shared Function pwHash(ByVal pw_ As String, ByVal salt As String) As String
		' The ASCII bytes of the salt text are the PBKDF2 salt, with 10000 iterations; the salt is
		' prefixed to the result so pwForm can recover it.
		Using kdf As New System.Security.Cryptography.Rfc2898DeriveBytes(pw_, System.Text.Encoding.ASCII.GetBytes(salt), 10000)
			Return salt & "$" & BitConverter.ToString(kdf.GetBytes(20)).Replace("-", "")
		End Using
	End Function
	Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
		Dim pw_ As String = ""

		If Not pwNeu Then
			If verifyPW() Then
				Me.Close()
			Else
				Exit Sub
			End If
			Exit Sub
		End If
		' neuen PW eintragen
		If UCase(tb_pw1.Text) <> UCase(tb_pw2.Text) Then
			MsgBox("Die Einträge sind nicht identisch..")
			Exit Sub
		End If
		If tb_pw1.Text.Length < 4 Then
			MsgBox("Die Einträge müssen min. 4 Stellen haben..")
			Exit Sub
		End If
		Try
			' The 16 bytes of a new GUID, as hex without dashes, give the 32-character salt that
			' pwForm expects.
			pw_ = pwHash(UCase(tb_pw1.Text), BitConverter.ToString(Guid.NewGuid.ToByteArray).Replace("-", ""))
			sheet.SetValue(row, 0, pw_)
			If Not fsTools.saveXML(xmlDatei, fs) Then
				MsgBox("Fehler beim Speichern des Passworts ..")
			Else
				pwOK = True
			End If
			' The form closes whether or not saving succeeded; pwOK is set only after a successful
			' save.
			Me.Close()

		Catch ex As Exception
			isError.internal(0, "dll.pw.OK_Click()", "PW-neu", ex)
		End Try
	End Sub
	Private Sub sendPW(ByVal pw_ As String)
		Try
			sheet.SetValue(row, 0, pw_)
		Catch ex As Exception
			isError.internal(0, "dll.pw.sendPW()", "Para", ex)
		End Try
	End Sub

	Private Sub btn_neu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_neu.Click
		' The current password must be verified before a new one can be entered.
		If Not verifyPW() Then Exit Sub
		' neuen PW Eintrag möglich machen
		Me.Height = 201
		PictureBox1.Height = 200
		MsgBox("neues PW anlegen ...")
		tb_pw.Enabled = False
		btn_neu.Enabled = False
		pwNeu = True
	End Sub

	Private Sub Cancel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Cancel.MouseDown
		' Right-button presses are ignored; any other button closes the form and leaves pwOK
		' unchanged.
		If e.Button <> Windows.Forms.MouseButtons.Right Then
			If pwNeu Then
				MsgBox("starten mit dem alten PW")
			End If
			Me.Close()
		End If
	End Sub

End Class
