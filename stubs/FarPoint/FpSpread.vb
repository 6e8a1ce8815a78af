' Stand-in for the FarPoint Spread grid control: the control itself. It draws the active sheet
' (column labels above, row numbers left, one tab per sheet below), raises CellClick and lets a
' cell that is not locked be typed into.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace FarPoint.Win.Spread
    Partial Public Class FpSpread
        Inherits Control
        Implements ISupportInitialize

        Private _active As Integer
        Private topRow As Integer
        Private leftCol As Integer
        Private ReadOnly vScroll As New VScrollBar
        Private ReadOnly hScroll As New HScrollBar
        Private Const TabHoehe As Integer = 20
        Private Const RowHeaderBreite As Integer = 40
        Private ReadOnly editor As New TextBox With {.Visible = False, .BorderStyle = BorderStyle.FixedSingle}
        Private editSheet As SheetView
        Private editRow As Integer
        Private editCol As Integer

        Public ReadOnly Property Sheets As SheetViewCollection
        Public Property TitleInfo As New TitleInfo
        Public ReadOnly Property VerticalScrollBar As New FpScrollBar
        Public ReadOnly Property HorizontalScrollBar As New FpScrollBar
        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
        Public Property TabStripPolicy As TabStripPolicy
        ''' <summary>
        ''' TabStripRatio is never read in this stub. Spread uses it for the share of the bottom
        ''' edge that the sheet tabs take beside the horizontal scroll bar.
        ''' </summary>
        Public Property TabStripRatio As Double = 0.5

        Public Event CellClick(ByVal sender As Object, ByVal e As CellClickEventArgs)

        Public Sub New()
            Sheets = New SheetViewCollection(Me)
            DoubleBuffered = True
            BackColor = Color.White
            vScroll.Dock = DockStyle.Right
            hScroll.Dock = DockStyle.Bottom
            AddHandler vScroll.Scroll, Sub() ScrollTo(vScroll.Value, leftCol)
            AddHandler hScroll.Scroll, Sub() ScrollTo(topRow, hScroll.Value)
            Controls.Add(vScroll)
            Controls.Add(hScroll)
            AddHandler editor.KeyDown, AddressOf EditorTaste
            AddHandler editor.Leave, Sub() EditEnde(True)
            Controls.Add(editor)
        End Sub

        Public Property ActiveSheetIndex As Integer
            Get
                Return _active
            End Get
            Set(ByVal v As Integer)
                _active = v
                topRow = 0
                leftCol = 0
                Invalidate()
            End Set
        End Property
        Public Property ActiveSheet As SheetView
            Get
                If _active < 0 OrElse _active >= Sheets.Count Then Return Nothing
                Return Sheets(_active)
            End Get
            Set(ByVal v As SheetView)
                ActiveSheetIndex = Sheets.IndexOf(v)
            End Set
        End Property

        Friend Sub SheetsChanged()
            If _active >= Sheets.Count Then _active = Math.Max(0, Sheets.Count - 1)
            Invalidate()
        End Sub

        ''' <summary>
        ''' Only the last argument is used. The viewport index that Spread takes along with the row
        ''' is ignored, and the one view of this stub scrolls.
        ''' </summary>
        Public Sub SetViewportTopRow(ByVal ParamArray a() As Integer)
            ScrollTo(a(a.Length - 1), leftCol)
        End Sub
        Public Sub SetViewportLeftColumn(ByVal ParamArray a() As Integer)
            ScrollTo(topRow, a(a.Length - 1))
        End Sub
        ''' <summary>
        ''' Empty body: this stub has only one view, so the call does nothing. Spread makes the
        ''' given viewport the active one.
        ''' </summary>
        Public Sub SetActiveViewport(ByVal ParamArray a() As Integer)
        End Sub

        Private Sub ScrollTo(ByVal row As Integer, ByVal col As Integer)
            topRow = Math.Max(0, row)
            leftCol = Math.Max(0, col)
            Invalidate()
        End Sub

        Private ReadOnly Property TabsShown As Boolean
            Get
                Return TabStripPolicy <> TabStripPolicy.Never AndAlso (TabStripPolicy = TabStripPolicy.Always OrElse Sheets.Count > 1)
            End Get
        End Property

        ''' <summary>The bottom of the cell area, above the scroll bar and the tabs.</summary>
        Private ReadOnly Property GitterUnten As Integer
            Get
                Return ClientSize.Height - If(hScroll.Visible, hScroll.Height, 0) - If(TabsShown, TabHoehe, 0)
            End Get
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim s As SheetView = ActiveSheet
            Dim g As Graphics = e.Graphics
            Dim f As Font = Font
            ' AsNeeded is treated like Always here, because a bar is shown unless its policy is
            ' Never. Spread shows an AsNeeded bar only when the sheet does not fit into the
            ' control.
            vScroll.Visible = VerticalScrollBarPolicy <> ScrollBarPolicy.Never
            hScroll.Visible = HorizontalScrollBarPolicy <> ScrollBarPolicy.Never
            Dim unten As Integer = GitterUnten
            Dim rechts As Integer = ClientSize.Width - If(vScroll.Visible, vScroll.Width, 0)
            If TabsShown Then
                Dim x As Integer = 0
                For i As Integer = 0 To Sheets.Count - 1
                    Dim w As Integer = CInt(g.MeasureString(Sheets(i).SheetName, f).Width) + 12
                    g.FillRectangle(If(i = _active, Brushes.White, Brushes.Gainsboro), x, unten, w, TabHoehe)
                    g.DrawRectangle(Pens.Gray, x, unten, w, TabHoehe - 1)
                    g.DrawString(Sheets(i).SheetName, f, Brushes.Black, x + 6, unten + 3)
                    x += w
                Next
            End If
            If s Is Nothing Then Exit Sub
            vScroll.Maximum = Math.Max(0, s.RowCount - 1)
            hScroll.Maximum = Math.Max(0, s.ColumnCount - 1)
            Dim kopf As Integer = If(s.ColumnHeader.Visible, s.GetRowHeight(-1), 0)
            Dim links As Integer = If(s.RowHeader.Visible, RowHeaderBreite, 0)
            Dim gitter As New Pen(s.GridLineColor)
            Dim y As Integer = kopf
            Dim r As Integer = topRow
            While r < s.RowCount AndAlso y < unten
                Dim h As Integer = s.GetRowHeight(r)
                If links > 0 Then
                    g.FillRectangle(Brushes.Gainsboro, 0, y, links, h)
                    g.DrawString(s.RowHeader.Label(r), f, Brushes.Black, 2, y + 2)
                End If
                Dim x As Integer = links
                Dim c As Integer = leftCol
                While c < s.ColumnCount AndAlso x < rechts
                    Dim w As Integer = s.GetColumnWidth(c)
                    Dim z As Cell = s.Cells.Find(r, c)
                    If z IsNot Nothing AndAlso z.Value IsNot Nothing Then
                        Dim farbe As Color = If(z.ForeColor.IsEmpty, Color.Black, z.ForeColor)
                        Using b As New SolidBrush(farbe)
                            g.DrawString(z.Text, If(z.Font, f), b, New RectangleF(x + 2, y + 2, w * Math.Max(1, z.ColumnSpan) - 4, h - 2))
                        End Using
                    End If
                    g.DrawRectangle(gitter, x, y, w, h)
                    x += w
                    c += 1
                End While
                y += h
                r += 1
            End While
            If kopf > 0 Then
                Dim x As Integer = links
                Dim c As Integer = leftCol
                While c < s.ColumnCount AndAlso x < rechts
                    Dim w As Integer = s.GetColumnWidth(c)
                    g.FillRectangle(Brushes.Gainsboro, x, 0, w, kopf)
                    g.DrawRectangle(Pens.Gray, x, 0, w, kopf)
                    g.DrawString(s.ColumnHeader.Label(c), f, Brushes.Black, New RectangleF(x + 2, 2, w - 4, kopf - 2))
                    x += w
                    c += 1
                End While
            End If
            gitter.Dispose()
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim s As SheetView = ActiveSheet
            If TabsShown AndAlso e.Y >= GitterUnten Then
                Dim x As Integer = 0
                Using g As Graphics = CreateGraphics()
                    For i As Integer = 0 To Sheets.Count - 1
                        x += CInt(g.MeasureString(Sheets(i).SheetName, Font).Width) + 12
                        If e.X < x Then
                            ActiveSheetIndex = i
                            Exit For
                        End If
                    Next
                End Using
                Exit Sub
            End If
            Dim r, c As Integer
            If ZelleBei(e.Location, r, c) Then
                s.ActiveRowIndex = r
                s.ActiveColumnIndex = c
                RaiseEvent CellClick(Me, New CellClickEventArgs(r, c))
            End If
        End Sub

        ''' <summary>
        ''' The cell of the active sheet at a point of the control; False on the headers, the tabs or
        ''' past the last row or column.
        ''' </summary>
        Private Function ZelleBei(ByVal p As Point, ByRef r As Integer, ByRef c As Integer) As Boolean
            Dim s As SheetView = ActiveSheet
            If s Is Nothing OrElse p.Y >= GitterUnten Then Return False
            Dim y As Integer = If(s.ColumnHeader.Visible, s.GetRowHeight(-1), 0)
            Dim x As Integer = If(s.RowHeader.Visible, RowHeaderBreite, 0)
            If p.Y < y OrElse p.X < x Then Return False
            r = topRow
            While r < s.RowCount AndAlso y + s.GetRowHeight(r) <= p.Y
                y += s.GetRowHeight(r)
                r += 1
            End While
            c = leftCol
            While c < s.ColumnCount AndAlso x + s.GetColumnWidth(c) <= p.X
                x += s.GetColumnWidth(c)
                c += 1
            End While
            Return r < s.RowCount AndAlso c < s.ColumnCount
        End Function

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim r, c As Integer
            If ZelleBei(e.Location, r, c) Then Bearbeiten(r, c)
        End Sub

        ''' <summary>Typing on the active cell opens its edit, the typed character added.</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            Dim s As SheetView = ActiveSheet
            If s Is Nothing OrElse Char.IsControl(e.KeyChar) Then Exit Sub
            If Bearbeiten(s.ActiveRowIndex, s.ActiveColumnIndex) Then editor.AppendText(e.KeyChar)
        End Sub

        ''' <summary>
        ''' Opens the text box with the cell's text over a shown cell that may be edited: neither it
        ''' nor its column (nor all columns) Locked, the sheet not ReadOnly.
        ''' </summary>
        Private Function Bearbeiten(ByVal r As Integer, ByVal c As Integer) As Boolean
            Dim s As SheetView = ActiveSheet
            If r < topRow OrElse c < leftCol OrElse r >= s.RowCount OrElse c >= s.ColumnCount Then Return False
            Dim z As Cell = s.Cells.Find(r, c)
            If (s.OperationMode And OperationMode.ReadOnly) <> 0 OrElse s.Columns(-1).Locked OrElse s.Columns(c).Locked OrElse (z IsNot Nothing AndAlso z.Locked) Then Return False
            Dim y As Integer = If(s.ColumnHeader.Visible, s.GetRowHeight(-1), 0)
            For i As Integer = topRow To r - 1
                y += s.GetRowHeight(i)
            Next
            Dim x As Integer = If(s.RowHeader.Visible, RowHeaderBreite, 0)
            For i As Integer = leftCol To c - 1
                x += s.GetColumnWidth(i)
            Next
            editSheet = s
            editRow = r
            editCol = c
            editor.SetBounds(x, y, s.GetColumnWidth(c), s.GetRowHeight(r))
            editor.Text = s.GetText(r, c)
            editor.Visible = True
            editor.Focus()
            editor.SelectAll()
            Return True
        End Function

        ''' <summary>Enter writes the text to the cell, Escape drops it.</summary>
        Private Sub EditorTaste(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode <> Keys.Enter AndAlso e.KeyCode <> Keys.Escape Then Exit Sub
            e.Handled = True
            EditEnde(e.KeyCode = Keys.Enter)
        End Sub

        ''' <summary>Closes the text box; with uebernehmen its text goes to the cell.</summary>
        Private Sub EditEnde(ByVal uebernehmen As Boolean)
            If editSheet Is Nothing Then Exit Sub
            Dim s As SheetView = editSheet
            editSheet = Nothing
            If uebernehmen Then s.SetText(editRow, editCol, editor.Text)
            Focus()
            editor.Visible = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            ScrollTo(topRow - Math.Sign(e.Delta) * 3, leftCol)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
