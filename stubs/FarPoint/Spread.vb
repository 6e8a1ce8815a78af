' Stand-in for the FarPoint Spread grid control (commercial, not served by any registry here):
' a small working replacement written from its callers. Sheets keep their cells in memory, the
' control draws the active sheet and its tab strip, and the files are written in plain formats.
Imports System.Drawing

Namespace FarPoint.Win
    Public Enum VisualStyles
        Inherit
        [On]
        Off
    End Enum
End Namespace

Namespace FarPoint.Excel
    Public Enum ExcelSaveFlags
        NoFlagsSet = 0
        DataOnly = 1
    End Enum
End Namespace

Namespace FarPoint.Win.Spread.Model
    Public Enum ReferenceStyle
        A1
        R1C1
    End Enum
    ''' <summary>Which header labels a text export writes before the data rows.</summary>
    Public Enum IncludeHeaders
        None = 0
        ColumnHeadersCustomOnly = 1
        RowHeadersCustomOnly = 2
        BothCustomOnly = 3
    End Enum
End Namespace

Namespace FarPoint.Win.Spread.CellType
    ''' <summary>A cell type that keeps the text as it is typed.</summary>
    Public Class TextCellType
    End Class
End Namespace

Namespace FarPoint.Win.Spread
    <Flags()> Public Enum ScrollBarButtons
        None = 0
        SmallDecrement = 1
        SmallIncrement = 2
        BigDecrement = 4
        BigIncrement = 8
        Back1Button = SmallDecrement
        Next1Button = SmallIncrement
        BackPageButton = BigDecrement
        NextPageButton = BigIncrement
        LineUpDown = SmallDecrement Or SmallIncrement
        PageUpDown = BigDecrement Or BigIncrement
        BoxUpDown = 16
    End Enum
    Public Enum ScrollBarPolicy
        AsNeeded
        Always
        Never
    End Enum
    Public Enum TabStripPolicy
        AsNeeded
        Always
        Never
    End Enum
    <Flags()> Public Enum OperationMode
        Normal = 0
        [ReadOnly] = 1
        RowMode = 2
        SingleSelect = 4
    End Enum
    Public Enum CellHorizontalAlignment
        General
        Left
        Center
        Right
    End Enum
    Public Enum CellVerticalAlignment
        General
        Top
        Center
        Bottom
    End Enum
    Public Enum HeaderAutoText
        Blank
        Numbers
        Letters
    End Enum
    Public Enum GridLines
        None
        Horizontal
        Vertical
        Both
    End Enum
    Public Enum Centering
        None
        Horizontal
        Vertical
        Both
    End Enum
    <Flags()> Public Enum NonEmptyItemFlag
        Data = 1
        Style = 2
    End Enum
    <Flags()> Public Enum TextFileFlags
        ''' <summary>
        ''' Only None is defined in this stub, while Spread's TextFileFlags also has further flags
        ''' that change how a text export is written.
        ''' </summary>
        None = 0
    End Enum

    Public Class FpScrollBar
        Public Property Buttons As ScrollBarButtons = ScrollBarButtons.LineUpDown Or ScrollBarButtons.PageUpDown
    End Class

    ''' <summary>Style of a header area or corner; the designer files set these.</summary>
    Public Class StyleInfo
        Public Property Parent As String = ""
        Public Property NoteIndicatorColor As Color = Color.Empty
    End Class

    Public Class TitleInfo
        Public Property Text As String = ""
        Public Property Font As Font
        Public Property HorizontalAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center
        Public Property VerticalAlign As CellVerticalAlignment = CellVerticalAlignment.Center
    End Class

    Public Class PrintInfo
        Public Property PrintToPdf As Boolean
        Public Property PdfFileName As String = ""
        Public Property Centering As Centering
    End Class

    Public Class CellClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public Sub New(ByVal row As Integer, ByVal column As Integer)
            Me.Row = row
            Me.Column = column
        End Sub
    End Class

    ''' <summary>One cell: its value and how it is drawn.</summary>
    Public Class Cell
        Friend ReadOnly Sheet As SheetView
        Friend ReadOnly Row As Integer
        Friend ReadOnly Column As Integer
        Private _value As Object
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Empty
        Public Property BackColor As Color = Color.Empty
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property ColumnSpan As Integer = 1
        Public Property Locked As Boolean
        Public Property CellType As Object
        Friend Sub New(ByVal s As SheetView, ByVal r As Integer, ByVal c As Integer)
            Sheet = s
            Row = r
            Column = c
        End Sub
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal v As Object)
                _value = v
                If Sheet IsNot Nothing Then Sheet.ValueSet(Row, v IsNot Nothing)
            End Set
        End Property
        Public Property Text As String
            Get
                Return If(Value Is Nothing, "", Convert.ToString(Value))
            End Get
            Set(ByVal v As String)
                Value = v
            End Set
        End Property
    End Class

    ''' <summary>The cells of a sheet or a header, created when first asked for.</summary>
    Public Class Cells
        Private ReadOnly sheet As SheetView
        Friend ReadOnly Items As New Dictionary(Of Long, Cell)
        Friend Sub New(ByVal s As SheetView)
            sheet = s
        End Sub
        Friend Shared Function Key(ByVal r As Integer, ByVal c As Integer) As Long
            Return (CLng(r) << 20) Or c
        End Function
        Public Function [Get](ByVal row As Integer, ByVal column As Integer) As Cell
            Dim z As Cell = Nothing
            If Not Items.TryGetValue(Key(row, column), z) Then
                z = New Cell(sheet, row, column)
                Items(Key(row, column)) = z
            End If
            Return z
        End Function
        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As Cell
            Get
                Return [Get](row, column)
            End Get
        End Property
        Friend Function Find(ByVal r As Integer, ByVal c As Integer) As Cell
            Dim z As Cell = Nothing
            Items.TryGetValue(Key(r, c), z)
            Return z
        End Function
    End Class

    ''' <summary>A column or a row; index -1 stands for all of them.</summary>
    Public Class Column
        Private ReadOnly owner As LineCollection
        Friend ReadOnly Index As Integer
        Private _width As Integer
        Public Property Locked As Boolean
        Public Property Resizable As Boolean = True
        Public Property Visible As Boolean = True
        Public Property CellType As Object
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Empty
        Public Property BackColor As Color = Color.Empty
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property VisualStyles As FarPoint.Win.VisualStyles
        Friend Sub New(ByVal o As LineCollection, ByVal i As Integer, ByVal size As Integer)
            owner = o
            Index = i
            _width = size
        End Sub
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(ByVal v As Integer)
                _width = v
                If Index = -1 AndAlso owner IsNot Nothing Then owner.SetAllSizes(v)
            End Set
        End Property
        Public Property Height As Integer
            Get
                Return Width
            End Get
            Set(ByVal v As Integer)
                Width = v
            End Set
        End Property
        ''' <summary>The label in the column header, or in the row header for a row.</summary>
        Public Property Label As String
            Get
                Return owner.Label(Index)
            End Get
            Set(ByVal v As String)
                owner.SetLabel(Index, v)
            End Set
        End Property
    End Class

    Public Class Row
        Inherits Column
        Friend Sub New(ByVal o As LineCollection, ByVal i As Integer, ByVal size As Integer)
            MyBase.New(o, i, size)
        End Sub
    End Class

    ''' <summary>The columns or rows of a sheet.</summary>
    Public Class LineCollection
        Private ReadOnly sheet As SheetView
        Private ReadOnly isRows As Boolean
        Private ReadOnly items As New Dictionary(Of Integer, Column)
        Private ReadOnly grundMass As Integer
        Public ReadOnly Property [Default] As Column
        Friend Sub New(ByVal s As SheetView, ByVal rows As Boolean)
            sheet = s
            isRows = rows
            grundMass = If(rows, 20, 60)
            [Default] = NewLine(-1)
        End Sub
        Private Function NewLine(ByVal i As Integer) As Column
            If isRows Then Return New Row(Me, i, grundMass)
            Return New Column(Me, i, grundMass)
        End Function
        Public Function [Get](ByVal index As Integer) As Column
            If index = -1 Then Return [Default]
            Dim c As Column = Nothing
            If Not items.TryGetValue(index, c) Then
                c = NewLine(index)
                c.Width = [Default].Width
                items(index) = c
            End If
            Return c
        End Function
        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return [Get](index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return If(isRows, sheet.RowCount, sheet.ColumnCount)
            End Get
        End Property
        Friend Sub SetAllSizes(ByVal v As Integer)
            For Each c As Column In items.Values
                c.Width = v
            Next
        End Sub
        Friend Function Size(ByVal index As Integer) As Integer
            Dim c As Column = Nothing
            If items.TryGetValue(index, c) Then Return c.Width
            Return [Default].Width
        End Function
        Friend Function Label(ByVal index As Integer) As String
            If sheet Is Nothing Then Return ""
            Return If(isRows, sheet.RowHeader, sheet.ColumnHeader).Label(index)
        End Function
        Friend Sub SetLabel(ByVal index As Integer, ByVal v As String)
            If sheet Is Nothing Then Exit Sub
            Dim h As Header = If(isRows, sheet.RowHeader, sheet.ColumnHeader)
            h.Cells.Get(If(isRows, index, h.RowCount - 1), If(isRows, h.ColumnCount - 1, index)).Value = v
        End Sub
    End Class

    ''' <summary>A header area: the column header above, the row header left, the footer below.</summary>
    Public Class Header
        Private ReadOnly isRowHeader As Boolean
        Public ReadOnly Property Cells As Cells
        Public ReadOnly Property Columns As LineCollection
        Public ReadOnly Property Rows As LineCollection
        Public ReadOnly Property DefaultStyle As New StyleInfo
        Public Property AutoText As HeaderAutoText = HeaderAutoText.Letters
        Public Property Visible As Boolean = True
        Public Property RowCount As Integer = 1
        Public Property ColumnCount As Integer = 1
        Friend Sub New(ByVal rowHeader As Boolean)
            isRowHeader = rowHeader
            Cells = New Cells(Nothing)
            Columns = New LineCollection(Nothing, False)
            Rows = New LineCollection(Nothing, True)
        End Sub
        ''' <summary>The label set for a column (or row), else the automatic text.</summary>
        Friend Function Label(ByVal index As Integer) As String
            For r As Integer = If(isRowHeader, 0, RowCount - 1) To 0 Step -1
                Dim z As Cell = Cells.Find(If(isRowHeader, index, r), If(isRowHeader, ColumnCount - 1 - r, index))
                If z IsNot Nothing AndAlso z.Value IsNot Nothing Then Return z.Text
            Next
            Return AutoLabel(index)
        End Function
        Friend Function HasLabel(ByVal index As Integer) As Boolean
            For Each z As Cell In Cells.Items.Values
                If If(isRowHeader, z.Row, z.Column) = index AndAlso z.Value IsNot Nothing Then Return True
            Next
            Return False
        End Function
        Friend Function AutoLabel(ByVal index As Integer) As String
            Select Case AutoText
                Case HeaderAutoText.Blank
                    Return ""
                Case HeaderAutoText.Numbers
                    Return (index + 1).ToString
            End Select
            If isRowHeader Then Return (index + 1).ToString
            Dim s As String = ""
            Dim i As Integer = index
            Do
                s = Chr(65 + i Mod 26) & s
                i = i \ 26 - 1
            Loop While i >= 0
            Return s
        End Function
    End Class
End Namespace
