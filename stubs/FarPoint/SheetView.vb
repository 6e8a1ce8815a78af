' Stand-in for the FarPoint Spread grid control: the sheet, its collection and the skin.
Imports System.ComponentModel
Imports System.Drawing

Namespace FarPoint.Win.Spread
    ''' <summary>One sheet: its cells in memory, columns, rows and headers.</summary>
    Partial Public Class SheetView
        Implements ISupportInitialize

        Private _rowCount As Integer = 500
        Private _columnCount As Integer = 26
        Private _name As String = "Sheet1"
        Public ReadOnly Property Cells As Cells
        Public ReadOnly Property Columns As LineCollection
        Public ReadOnly Property Rows As LineCollection
        Public ReadOnly Property ColumnHeader As New Header(False)
        Public ReadOnly Property RowHeader As New Header(True)
        Public ReadOnly Property ColumnFooter As New Header(False)
        Public ReadOnly Property SheetCornerStyle As New StyleInfo
        Public ReadOnly Property ColumnFooterSheetCornerStyle As New StyleInfo
        Public Property Visible As Boolean = True
        Public Property OperationMode As OperationMode
        Public Property PrintInfo As New PrintInfo
        Public Property ReferenceStyle As Model.ReferenceStyle
        Public Property ActiveSkin As SheetSkin
        Public Property AutoCalculation As Boolean = True
        Public Property LockFont As Font
        Public Property SelectionFont As Font
        Public Property FrozenColumnCount As Integer
        Public Property ActiveRowIndex As Integer
        Public Property ActiveColumnIndex As Integer
        Public Property GridLineColor As Color = Color.LightGray
        Public Property BackColor As Color = Color.White
        ''' <summary>The control that shows this sheet, once it is added to one.</summary>
        Public Property FpSpread As FpSpread

        Public Sub New()
            Cells = New Cells(Me)
            Columns = New LineCollection(Me, False)
            Rows = New LineCollection(Me, True)
        End Sub
        Public Sub New(ByVal name As String)
            Me.New()
            SheetName = name
        End Sub

        Public Property SheetName As String
            Get
                Return _name
            End Get
            Set(ByVal v As String)
                _name = v
                Changed()
            End Set
        End Property
        Public Property RowCount As Integer
            Get
                Return _rowCount
            End Get
            Set(ByVal v As Integer)
                v = Math.Max(0, v)
                ' Fewer rows drop the cells of the rows that are gone.
                If v < _rowCount Then ClearRange(v, -1, Integer.MaxValue - v, 0, False)
                _rowCount = v
                Changed()
            End Set
        End Property
        Public Property ColumnCount As Integer
            Get
                Return _columnCount
            End Get
            Set(ByVal v As Integer)
                _columnCount = Math.Max(0, v)
                Changed()
            End Set
        End Property

        ''' <summary>The last row holding data; -2 until it is counted again.</summary>
        Private lastRow As Integer = -1
        Friend Sub ValueSet(ByVal row As Integer, ByVal hasValue As Boolean)
            If hasValue Then
                If lastRow <> -2 AndAlso row > lastRow Then lastRow = row
            ElseIf row = lastRow Then
                lastRow = -2
            End If
        End Sub

        Friend Sub Changed()
            If FpSpread IsNot Nothing Then FpSpread.Invalidate()
        End Sub

        ''' <summary>Empties the sheet and gives it the first size and look again.</summary>
        Public Sub Reset()
            Cells.Items.Clear()
            lastRow = -1
            ColumnHeader.Cells.Items.Clear()
            RowHeader.Cells.Items.Clear()
            _rowCount = 500
            _columnCount = 26
            Changed()
        End Sub

        Public Function GetValue(ByVal row As Integer, ByVal column As Integer) As Object
            Dim z As Cell = Cells.Find(row, column)
            Return If(z Is Nothing, Nothing, z.Value)
        End Function
        Public Sub SetValue(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            If value Is Nothing Then
                Dim z As Cell = Cells.Find(row, column)
                If z IsNot Nothing Then z.Value = Nothing
            Else
                Cells.Get(row, column).Value = value
            End If
            Changed()
        End Sub
        Public Function GetText(ByVal row As Integer, ByVal column As Integer) As String
            Dim z As Cell = Cells.Find(row, column)
            Return If(z Is Nothing, "", z.Text)
        End Function
        Public Sub SetText(ByVal row As Integer, ByVal column As Integer, ByVal value As String)
            SetValue(row, column, value)
        End Sub

        ''' <summary>Copies a block of values into a new array (rows, columns).</summary>
        Public Function GetArray(ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer) As Object(,)
            Dim a(rowCount - 1, columnCount - 1) As Object
            For r As Integer = 0 To rowCount - 1
                For c As Integer = 0 To columnCount - 1
                    a(r, c) = GetValue(row + r, column + c)
                Next
            Next
            Return a
        End Function
        ''' <summary>Writes an array (rows, columns) into the sheet from the given cell on.</summary>
        Public Sub SetArray(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            Dim a As Array = CType(value, Array)
            If a.Rank = 1 Then
                For c As Integer = 0 To a.GetUpperBound(0)
                    SetValue(row, column + c, a.GetValue(c))
                Next
                Exit Sub
            End If
            For r As Integer = 0 To a.GetUpperBound(0)
                For c As Integer = 0 To a.GetUpperBound(1)
                    SetValue(row + r, column + c, a.GetValue(r, c))
                Next
            Next
        End Sub

        ''' <summary>Empties a block; -1 as row or column means all rows or all columns.</summary>
        Public Sub ClearRange(ByVal row As Integer, ByVal column As Integer, ByVal rowCount As Integer, ByVal columnCount As Integer, ByVal dataOnly As Boolean)
            Dim allRows As Boolean = row = -1
            Dim allCols As Boolean = column = -1
            Dim weg As New List(Of Long)
            For Each z As Cell In Cells.Items.Values
                If (allRows OrElse (z.Row >= row AndAlso z.Row < row + rowCount)) AndAlso
                   (allCols OrElse (z.Column >= column AndAlso z.Column < column + columnCount)) Then
                    If dataOnly Then z.Value = Nothing Else weg.Add(Cells.Key(z.Row, z.Column))
                End If
            Next
            For Each k As Long In weg
                Cells.Items.Remove(k)
            Next
            lastRow = -2
            Changed()
        End Sub

        ''' <summary>The last row that holds data, plus one.</summary>
        Public ReadOnly Property NonEmptyRowCount As Integer
            Get
                Return GetLastNonEmptyRow(NonEmptyItemFlag.Data) + 1
            End Get
        End Property
        ''' <summary>The index of the last row that holds data, -1 when none does.</summary>
        Public Function GetLastNonEmptyRow(ByVal flag As NonEmptyItemFlag) As Integer
            ' The flag is ignored here, so only cell values are counted; in Spread, asking for
            ' NonEmptyItemFlag.Style also counts cells that hold only formatting.
            If lastRow = -2 Then
                lastRow = -1
                For Each z As Cell In Cells.Items.Values
                    If z.Value IsNot Nothing AndAlso z.Row > lastRow Then lastRow = z.Row
                Next
            End If
            Return lastRow
        End Function

        Public Function GetColumnWidth(ByVal column As Integer) As Integer
            Return Columns.Size(column)
        End Function
        Public Function GetRowHeight(ByVal row As Integer) As Integer
            Return Rows.Size(row)
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The sheets of a control, in tab order.</summary>
    Public Class SheetViewCollection
        Inherits System.Collections.ObjectModel.Collection(Of SheetView)
        Private ReadOnly owner As FpSpread
        Friend Sub New(ByVal o As FpSpread)
            owner = o
        End Sub
        Public Sub AddRange(ByVal sheets() As SheetView)
            For Each s As SheetView In sheets
                Add(s)
            Next
        End Sub
        Default Public Shadows Property Item(ByVal index As Integer) As SheetView
            Get
                Return MyBase.Item(index)
            End Get
            Set(ByVal v As SheetView)
                MyBase.Item(index) = v
            End Set
        End Property
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As SheetView)
            MyBase.InsertItem(index, item)
            item.FpSpread = owner
            owner.SheetsChanged()
        End Sub
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As SheetView)
            MyBase.SetItem(index, item)
            item.FpSpread = owner
            owner.SheetsChanged()
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            owner.SheetsChanged()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            owner.SheetsChanged()
        End Sub
    End Class

    ''' <summary>
    ''' Colours of a sheet. A skin file holds one "name=value" line each, colours as names or
    ''' #RRGGBB: Back, Header, HeaderText, Grid, Text.
    ''' </summary>
    Public Class SheetSkin
        Public Property Name As String = ""
        Public Property BackColor As Color = Color.White
        Public Property HeaderColor As Color = Color.Empty
        Public Property HeaderForeColor As Color = Color.Empty
        Public Property GridLineColor As Color = Color.LightGray
        Public Property ForeColor As Color = Color.Empty
        Public Sub New()
        End Sub
        ''' <summary>The form the designer files write; only the name, back and grid colours are kept.</summary>
        Public Sub New(ByVal name As String, ByVal backColor As Color, ByVal c1 As Color, ByVal c2 As Color, ByVal gridColor As Color, ByVal grid As GridLines, ParamArray rest() As Object)
            ' Here the two cell colours, the grid line setting and every further argument are
            ' dropped, while Spread's own SheetSkin keeps each of them in a property of its own.
            Me.Name = name
            Me.BackColor = backColor
            GridLineColor = gridColor
        End Sub
        ''' <summary>Reads a skin file; a missing file throws.</summary>
        Public Shared Function Load(ByVal datei As String) As SheetSkin
            Dim s As New SheetSkin With {.Name = IO.Path.GetFileNameWithoutExtension(datei)}
            For Each zeile As String In IO.File.ReadAllLines(datei)
                Dim p() As String = zeile.Split("="c)
                If p.Length <> 2 Then Continue For
                Dim c As Color = ColorTranslator.FromHtml(p(1).Trim)
                Select Case p(0).Trim.ToLower
                    Case "back" : s.BackColor = c
                    Case "header" : s.HeaderColor = c
                    Case "headertext" : s.HeaderForeColor = c
                    Case "grid" : s.GridLineColor = c
                    Case "text" : s.ForeColor = c
                End Select
            Next
            Return s
        End Function
        Public Sub Apply(ByVal sheet As SheetView)
            sheet.BackColor = BackColor
            sheet.GridLineColor = GridLineColor
            sheet.ActiveSkin = Me
            sheet.Changed()
        End Sub
    End Class
End Namespace
