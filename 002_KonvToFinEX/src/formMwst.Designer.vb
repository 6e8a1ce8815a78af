<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formMwst
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tb_Label = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Mwst1 = New System.Windows.Forms.NumericUpDown()
        Me.Mwst2 = New System.Windows.Forms.NumericUpDown()
        Me.Mwst3 = New System.Windows.Forms.NumericUpDown()
        Me.Mwst4 = New System.Windows.Forms.NumericUpDown()
        Me.rb_MwstIncl = New System.Windows.Forms.RadioButton()
        Me.rb_MwstExcl = New System.Windows.Forms.RadioButton()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        CType(Me.Mwst1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mwst2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mwst3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mwst4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Bezeichnung"
        '
        'tb_Label
        '
        Me.tb_Label.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_Label.Location = New System.Drawing.Point(101, 20)
        Me.tb_Label.Name = "tb_Label"
        Me.tb_Label.Size = New System.Drawing.Size(245, 20)
        Me.tb_Label.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Mwst-Satz 1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 127)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Mwst-Satz 2"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Mwst-Satz 3"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 181)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Mwst-Satz 4"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Mwst-Typ"
        '
        'Mwst1
        '
        Me.Mwst1.DecimalPlaces = 3
        Me.Mwst1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mwst1.Location = New System.Drawing.Point(101, 97)
        Me.Mwst1.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.Mwst1.Name = "Mwst1"
        Me.Mwst1.Size = New System.Drawing.Size(85, 20)
        Me.Mwst1.TabIndex = 7
        Me.Mwst1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Mwst2
        '
        Me.Mwst2.DecimalPlaces = 3
        Me.Mwst2.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mwst2.Location = New System.Drawing.Point(101, 125)
        Me.Mwst2.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.Mwst2.Name = "Mwst2"
        Me.Mwst2.Size = New System.Drawing.Size(85, 20)
        Me.Mwst2.TabIndex = 8
        Me.Mwst2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Mwst3
        '
        Me.Mwst3.DecimalPlaces = 3
        Me.Mwst3.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mwst3.Location = New System.Drawing.Point(101, 151)
        Me.Mwst3.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.Mwst3.Name = "Mwst3"
        Me.Mwst3.Size = New System.Drawing.Size(85, 20)
        Me.Mwst3.TabIndex = 9
        Me.Mwst3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Mwst4
        '
        Me.Mwst4.DecimalPlaces = 3
        Me.Mwst4.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Mwst4.Location = New System.Drawing.Point(101, 179)
        Me.Mwst4.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.Mwst4.Name = "Mwst4"
        Me.Mwst4.Size = New System.Drawing.Size(85, 20)
        Me.Mwst4.TabIndex = 10
        Me.Mwst4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rb_MwstIncl
        '
        Me.rb_MwstIncl.AutoSize = True
        Me.rb_MwstIncl.Location = New System.Drawing.Point(101, 56)
        Me.rb_MwstIncl.Name = "rb_MwstIncl"
        Me.rb_MwstIncl.Size = New System.Drawing.Size(73, 17)
        Me.rb_MwstIncl.TabIndex = 12
        Me.rb_MwstIncl.TabStop = True
        Me.rb_MwstIncl.Text = "Incl. Mwst"
        Me.rb_MwstIncl.UseVisualStyleBackColor = True
        '
        'rb_MwstExcl
        '
        Me.rb_MwstExcl.AutoSize = True
        Me.rb_MwstExcl.Location = New System.Drawing.Point(216, 56)
        Me.rb_MwstExcl.Name = "rb_MwstExcl"
        Me.rb_MwstExcl.Size = New System.Drawing.Size(76, 17)
        Me.rb_MwstExcl.TabIndex = 13
        Me.rb_MwstExcl.TabStop = True
        Me.rb_MwstExcl.Text = "Excl. Mwst"
        Me.rb_MwstExcl.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(120, 235)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(95, 25)
        Me.btn_OK.TabIndex = 14
        Me.btn_OK.Text = "Übernehmen"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Location = New System.Drawing.Point(14, 223)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(333, 2)
        Me.Label7.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Location = New System.Drawing.Point(12, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(333, 2)
        Me.Label8.TabIndex = 16
        '
        'formMwst
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(361, 269)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.rb_MwstExcl)
        Me.Controls.Add(Me.rb_MwstIncl)
        Me.Controls.Add(Me.Mwst4)
        Me.Controls.Add(Me.Mwst3)
        Me.Controls.Add(Me.Mwst2)
        Me.Controls.Add(Me.Mwst1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tb_Label)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "formMwst"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  manuelle Mwst-Tabelle"
        Me.TopMost = True
        CType(Me.Mwst1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mwst2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mwst3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mwst4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_Label As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Mwst1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Mwst2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Mwst3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Mwst4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents rb_MwstIncl As System.Windows.Forms.RadioButton
    Friend WithEvents rb_MwstExcl As System.Windows.Forms.RadioButton
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
