<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Trace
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.btn_Clear = New System.Windows.Forms.Button
        Me.btn_Ein = New System.Windows.Forms.Button
        Me.btn_aus = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(143, 35)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(141, 22)
        Me.TextBox1.TabIndex = 0
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(0, 0)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(456, 576)
        Me.ListBox1.TabIndex = 1
        '
        'btn_Clear
        '
        Me.btn_Clear.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_Clear.BackColor = System.Drawing.Color.Azure
        Me.btn_Clear.Location = New System.Drawing.Point(160, 582)
        Me.btn_Clear.Name = "btn_Clear"
        Me.btn_Clear.Size = New System.Drawing.Size(51, 24)
        Me.btn_Clear.TabIndex = 2
        Me.btn_Clear.Text = "Clear"
        Me.btn_Clear.UseVisualStyleBackColor = False
        '
        'btn_Ein
        '
        Me.btn_Ein.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_Ein.BackColor = System.Drawing.Color.Azure
        Me.btn_Ein.Location = New System.Drawing.Point(104, 582)
        Me.btn_Ein.Name = "btn_Ein"
        Me.btn_Ein.Size = New System.Drawing.Size(50, 24)
        Me.btn_Ein.TabIndex = 3
        Me.btn_Ein.Text = "Ein"
        Me.btn_Ein.UseVisualStyleBackColor = False
        '
        'btn_aus
        '
        Me.btn_aus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_aus.BackColor = System.Drawing.Color.Azure
        Me.btn_aus.Location = New System.Drawing.Point(217, 582)
        Me.btn_aus.Name = "btn_aus"
        Me.btn_aus.Size = New System.Drawing.Size(51, 24)
        Me.btn_aus.TabIndex = 4
        Me.btn_aus.Text = "Aus"
        Me.btn_aus.UseVisualStyleBackColor = False
        '
        'Trace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(456, 612)
        Me.Controls.Add(Me.btn_aus)
        Me.Controls.Add(Me.btn_Ein)
        Me.Controls.Add(Me.btn_Clear)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.MaximizeBox = False
        Me.Name = "Trace"
        Me.Text = "Trace"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btn_Clear As System.Windows.Forms.Button
    Friend WithEvents btn_Ein As System.Windows.Forms.Button
    Friend WithEvents btn_aus As System.Windows.Forms.Button
End Class
