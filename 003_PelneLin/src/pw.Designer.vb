<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pw
	Inherits System.Windows.Forms.Form

	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	Friend WithEvents PasswordLabel As System.Windows.Forms.Label
	Friend WithEvents tb_pw As System.Windows.Forms.TextBox
	Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.PasswordLabel = New System.Windows.Forms.Label
		Me.tb_pw = New System.Windows.Forms.TextBox
		Me.OK = New System.Windows.Forms.Button
		Me.Cancel = New System.Windows.Forms.Button
		Me.btn_neu = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.tb_pw1 = New System.Windows.Forms.TextBox
		Me.tb_pw2 = New System.Windows.Forms.TextBox
		Me.Label3 = New System.Windows.Forms.Label
		Me.PictureBox1 = New System.Windows.Forms.PictureBox
		Me.fs = New FarPoint.Win.Spread.FpSpread
		Me.fs_Sheet1 = New FarPoint.Win.Spread.SheetView
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.PictureBox1.SuspendLayout()
		CType(Me.fs, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'PasswordLabel
		'
		Me.PasswordLabel.BackColor = System.Drawing.Color.Transparent
		Me.PasswordLabel.Location = New System.Drawing.Point(20, 19)
		Me.PasswordLabel.Name = "PasswordLabel"
		Me.PasswordLabel.Size = New System.Drawing.Size(87, 23)
		Me.PasswordLabel.TabIndex = 2
		Me.PasswordLabel.Text = "&Kennwort"
		Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'tb_pw
		'
		Me.tb_pw.Location = New System.Drawing.Point(100, 22)
		Me.tb_pw.Name = "tb_pw"
		Me.tb_pw.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.tb_pw.Size = New System.Drawing.Size(110, 20)
		Me.tb_pw.TabIndex = 3
		Me.tb_pw.UseSystemPasswordChar = True
		'
		'OK
		'
		Me.OK.Location = New System.Drawing.Point(100, 60)
		Me.OK.Name = "OK"
		Me.OK.Size = New System.Drawing.Size(70, 23)
		Me.OK.TabIndex = 4
		Me.OK.Text = "&OK"
		'
		'Cancel
		'
		Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.Cancel.Location = New System.Drawing.Point(176, 60)
		Me.Cancel.Name = "Cancel"
		Me.Cancel.Size = New System.Drawing.Size(70, 23)
		Me.Cancel.TabIndex = 5
		Me.Cancel.Text = "&Abbrechen"
		'
		'btn_neu
		'
		Me.btn_neu.Location = New System.Drawing.Point(23, 60)
		Me.btn_neu.Name = "btn_neu"
		Me.btn_neu.Size = New System.Drawing.Size(49, 23)
		Me.btn_neu.TabIndex = 6
		Me.btn_neu.Text = "Neu"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Location = New System.Drawing.Point(20, 111)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(60, 23)
		Me.Label1.TabIndex = 7
		Me.Label1.Text = "Neues PW"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Location = New System.Drawing.Point(20, 143)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(74, 23)
		Me.Label2.TabIndex = 8
		Me.Label2.Text = "wiederholen"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'tb_pw1
		'
		Me.tb_pw1.Location = New System.Drawing.Point(100, 113)
		Me.tb_pw1.MaxLength = 10
		Me.tb_pw1.Name = "tb_pw1"
		Me.tb_pw1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.tb_pw1.Size = New System.Drawing.Size(110, 20)
		Me.tb_pw1.TabIndex = 9
		Me.tb_pw1.UseSystemPasswordChar = True
		'
		'tb_pw2
		'
		Me.tb_pw2.Location = New System.Drawing.Point(100, 145)
		Me.tb_pw2.MaxLength = 10
		Me.tb_pw2.Name = "tb_pw2"
		Me.tb_pw2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.tb_pw2.Size = New System.Drawing.Size(110, 20)
		Me.tb_pw2.TabIndex = 10
		Me.tb_pw2.UseSystemPasswordChar = True
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.ActiveCaption
		Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
		Me.Label3.Location = New System.Drawing.Point(22, 98)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(224, 2)
		Me.Label3.TabIndex = 11
		'
		'PictureBox1
		'
		Me.PictureBox1.BackColor = System.Drawing.Color.MintCream
		Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.PictureBox1.Controls.Add(Me.Label1)
		Me.PictureBox1.Controls.Add(Me.Label2)
		Me.PictureBox1.Controls.Add(Me.Label3)
		Me.PictureBox1.Controls.Add(Me.PasswordLabel)
		Me.PictureBox1.Location = New System.Drawing.Point(1, 1)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(269, 177)
		Me.PictureBox1.TabIndex = 12
		Me.PictureBox1.TabStop = False
		'
		'fs
		'
		Me.fs.AccessibleDescription = ""
		Me.fs.Location = New System.Drawing.Point(76, 231)
		Me.fs.Name = "fs"
		Me.fs.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.fs_Sheet1})
		Me.fs.Size = New System.Drawing.Size(143, 52)
		Me.fs.TabIndex = 13
		'
		'fs_Sheet1
		'
		Me.fs_Sheet1.Reset()
		Me.fs_Sheet1.SheetName = "Sheet1"
		'
		'pw
		'
		Me.AcceptButton = Me.OK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.Cancel
		Me.ClientSize = New System.Drawing.Size(280, 187)
		Me.Controls.Add(Me.fs)
		Me.Controls.Add(Me.tb_pw2)
		Me.Controls.Add(Me.tb_pw1)
		Me.Controls.Add(Me.btn_neu)
		Me.Controls.Add(Me.Cancel)
		Me.Controls.Add(Me.OK)
		Me.Controls.Add(Me.tb_pw)
		Me.Controls.Add(Me.PictureBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "pw"
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "LoginForm1"
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.PictureBox1.ResumeLayout(False)
		CType(Me.fs, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.fs_Sheet1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents btn_neu As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents tb_pw1 As System.Windows.Forms.TextBox
	Friend WithEvents tb_pw2 As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents fs As FarPoint.Win.Spread.FpSpread
	Friend WithEvents fs_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
