' Stand-in for the commercial grid control's sheet model (FarPoint.Win.Spread): not the vendor's
' code, only what EvmeFen's files call, written from those call sites. The sheet holds its rows,
' columns, cells, headers, styles and selections; a DataTable set as DataSource fills it.
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Namespace FarPoint.Win.Spread

    Public Class Row
        Private ReadOnly _default As Row
        Private _height As Single?
        Friend ReadOnly CellsByColumn As New Dictionary(Of Integer, Cell)

        Friend Sub New(defaultRow As Row)
            _default = defaultRow
        End Sub

        ''' <summary>The row's own height, else the default row's.</summary>
        Public Property Height As Single
            Get
                Return If(_height, If(_default Is Nothing, 20.0F, _default.Height))
            End Get
            Set(value As Single)
                _height = value
            End Set
        End Property

        Public Property Border As FarPoint.Win.Border

        Public Sub ResetBorder()
            Border = Nothing
        End Sub
    End Class

    Public Class Rows
        Private ReadOnly _list As New List(Of Row)
        Private ReadOnly _grows As Boolean

        ''' <summary>grows: a header's rows come into being when asked for.</summary>
        Friend Sub New(count As Integer, grows As Boolean)
            _grows = grows
            SetCount(count)
        End Sub

        Public ReadOnly Property [Default] As New Row(Nothing)

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                If _grows AndAlso index >= _list.Count Then SetCount(index + 1)
                Return _list(index)
            End Get
        End Property

        ''' <summary>Inserts count new rows before row index.</summary>
        Public Sub Add(index As Integer, count As Integer)
            If index < 0 OrElse index > _list.Count Then Throw New ArgumentOutOfRangeException(NameOf(index))
            For i = 1 To count
                _list.Insert(index, New Row([Default]))
            Next
        End Sub

        Friend Sub Remove(index As Integer, count As Integer)
            _list.RemoveRange(index, count)
        End Sub

        Friend Sub SetCount(count As Integer)
            If count < _list.Count Then _list.RemoveRange(count, _list.Count - count)
            While _list.Count < count
                _list.Add(New Row([Default]))
            End While
        End Sub
    End Class

    Public Class Column
        Public Property CellType As BaseCellType
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment = CellVerticalAlignment.Center
        Public Property Locked As Boolean
        Public Property Font As Font
        Public Property BackColor As Color
        Public Property Visible As Boolean = True
        Public Property Width As Single = 60.0F
        ''' <summary>
        ''' Formula is only stored, on columns and cells alike. Nothing computes it or writes a
        ''' result to Value, unlike the library, which evaluates formulas.
        ''' </summary>
        Public Property Formula As String
    End Class

    Public Class Columns
        Private ReadOnly _list As New List(Of Column)

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Return _list(index)
            End Get
        End Property

        Friend Sub SetCount(count As Integer)
            If count < _list.Count Then _list.RemoveRange(count, _list.Count - count)
            While _list.Count < count
                _list.Add(New Column())
            End While
        End Sub
    End Class

    ''' <summary>One cell. Locked, alignments, font and back colour fall back to the column's when the cell sets none.</summary>
    Public Class Cell
        Private ReadOnly _column As Column
        Private _locked As Boolean?
        Private _hAlign As CellHorizontalAlignment?
        Private _vAlign As CellVerticalAlignment?
        Private _font As Font
        Private _backColor As Color

        Friend Sub New(column As Column)
            _column = column
        End Sub

        Public Property Value As Object
        ''' <summary>The type set on this cell itself (Nothing when only its column has one).</summary>
        Public Property CellType As BaseCellType
        Public Property RowSpan As Integer = 1
        Public Property ColumnSpan As Integer = 1
        Public Property Border As FarPoint.Win.Border
        Public Property Formula As String

        Public Property Locked As Boolean
            Get
                Return If(_locked, _column IsNot Nothing AndAlso _column.Locked)
            End Get
            Set(value As Boolean)
                _locked = value
            End Set
        End Property

        Public Property HorizontalAlignment As CellHorizontalAlignment
            Get
                Return If(_hAlign, If(_column Is Nothing, CellHorizontalAlignment.Left, _column.HorizontalAlignment))
            End Get
            Set(value As CellHorizontalAlignment)
                _hAlign = value
            End Set
        End Property

        Public Property VerticalAlignment As CellVerticalAlignment
            Get
                Return If(_vAlign, If(_column Is Nothing, CellVerticalAlignment.Center, _column.VerticalAlignment))
            End Get
            Set(value As CellVerticalAlignment)
                _vAlign = value
            End Set
        End Property

        Public Property Font As Font
            Get
                Return If(_font, _column?.Font)
            End Get
            Set(value As Font)
                _font = value
            End Set
        End Property

        Public Property BackColor As Color
            Get
                If _backColor.IsEmpty AndAlso _column IsNot Nothing Then Return _column.BackColor
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
            End Set
        End Property

        Public Sub ResetBackColor()
            _backColor = Color.Empty
        End Sub

        Public Sub ResetBorder()
            Border = Nothing
        End Sub
    End Class

    Public Class Cells
        Private ReadOnly _rows As Rows
        Private ReadOnly _columns As Columns

        ''' <summary>columns: Nothing for a header, whose cells have no sheet column behind them.</summary>
        Friend Sub New(rows As Rows, columns As Columns)
            _rows = rows : _columns = columns
        End Sub

        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Cell
            Get
                Dim r = _rows(row)
                Dim col As Column = Nothing
                If _columns IsNot Nothing Then
                    If column < 0 OrElse column >= _columns.Count Then Throw New ArgumentOutOfRangeException(NameOf(column))
                    col = _columns(column)
                End If
                Dim c As Cell = Nothing
                If Not r.CellsByColumn.TryGetValue(column, c) Then
                    c = New Cell(col)
                    r.CellsByColumn(column) = c
                End If
                Return c
            End Get
        End Property

        Public Function [Get](row As Integer, column As Integer) As Cell
            Return Item(row, column)
        End Function
    End Class

    Public Class StyleInfo
        Public Property Border As FarPoint.Win.Border
        Public Property BackColor As Color
        Public Property ForeColor As Color
        Public Property HorizontalAlignment As CellHorizontalAlignment
        Public Property VerticalAlignment As CellVerticalAlignment = CellVerticalAlignment.Center
        ''' <summary>A header or corner renderer (EnhancedRowHeaderRenderer, EnhancedCornerRenderer).</summary>
        Public Property Renderer As Object
        Public Property Font As Font
    End Class

    ''' <summary>The column header (one row by default) or the row header of a sheet.</summary>
    Public Class SheetHeader
        Public Sub New()
            Cells = New Cells(Rows, Nothing)
        End Sub

        Public Property Visible As Boolean = True
        Public Property VerticalGridLine As GridLine = New GridLine(GridLineType.Flat, Color.Gray)
        Public Property HorizontalGridLine As GridLine = New GridLine(GridLineType.Flat, Color.Gray)
        Public ReadOnly Property Rows As New Rows(1, True)
        Public ReadOnly Property Cells As Cells
        Public ReadOnly Property DefaultStyle As New StyleInfo With {.BackColor = SystemColors.Control, .HorizontalAlignment = CellHorizontalAlignment.Center}
    End Class

    Public Class AlternatingRow
        Public Property BackColor As Color
    End Class

    ''' <summary>Styles that repeat every Count rows.</summary>
    Public Class AlternatingRows
        Private ReadOnly _list As New List(Of AlternatingRow) From {New AlternatingRow()}

        Public Property Count As Integer
            Get
                Return _list.Count
            End Get
            Set(value As Integer)
                If value < _list.Count Then _list.RemoveRange(value, _list.Count - value)
                While _list.Count < value
                    _list.Add(New AlternatingRow())
                End While
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As AlternatingRow
            Get
                Return _list(index)
            End Get
        End Property
    End Class

    Public Class SheetView
        Private ReadOnly _selections As New List(Of CellRange)
        Private _dataSource As Object

        Public Sub New()
            Cells = New Cells(Rows, Columns)
        End Sub

        Public ReadOnly Property Rows As New Rows(0, False)
        Public ReadOnly Property Columns As New Columns()
        Public ReadOnly Property Cells As Cells
        Public ReadOnly Property ColumnHeader As New SheetHeader()
        Public ReadOnly Property RowHeader As New SheetHeader()
        Public ReadOnly Property DefaultStyle As New StyleInfo With {.BackColor = Color.White, .ForeColor = Color.Black}
        ''' <summary>
        ''' This style is only stored. The control leaves the corner in GrayAreaBackColor and uses
        ''' neither this style nor any Renderer set on it, unlike the library, which paints the
        ''' corner with them.
        ''' </summary>
        Public ReadOnly Property SheetCornerStyle As New StyleInfo With {.BackColor = SystemColors.Control}
        Public ReadOnly Property AlternatingRows As New AlternatingRows()
        Public Property VerticalGridLine As GridLine = New GridLine(GridLineType.Flat, Color.LightGray)
        Public Property HorizontalGridLine As GridLine = New GridLine(GridLineType.Flat, Color.LightGray)
        Public Property SheetCornerHorizontalGridLine As GridLine
        Public Property SheetCornerVerticalGridLine As GridLine
        Public Property GrayAreaBackColor As Color = SystemColors.ControlDark
        ''' <summary>
        ''' SelectionStyle is only stored, and painting always fills selected cells with
        ''' SelectionBackColor.
        ''' </summary>
        Public Property SelectionStyle As SelectionStyles
        Public Property SelectionPolicy As SelectionPolicy = SelectionPolicy.MultiRange
        Public Property SelectionBackColor As Color = Color.LightBlue
        Public Property OperationMode As OperationMode
        ''' <summary>
        ''' DataAutoSizeColumns is never read, so column widths stay as they are after binding,
        ''' unlike the library, which fits them to the data when it is True.
        ''' </summary>
        Public Property DataAutoSizeColumns As Boolean
        Public Property DataAutoCellTypes As Boolean
        Public Property DataAutoHeadings As Boolean = True
        Public Property ActiveRowIndex As Integer
        Public Property ActiveColumnIndex As Integer

        Public Property ColumnHeaderVisible As Boolean
            Get
                Return ColumnHeader.Visible
            End Get
            Set(value As Boolean)
                ColumnHeader.Visible = value
            End Set
        End Property

        Public Property RowHeaderVisible As Boolean
            Get
                Return RowHeader.Visible
            End Get
            Set(value As Boolean)
                RowHeader.Visible = value
            End Set
        End Property

        ''' <summary>Setting 0 removes every row.</summary>
        Public Property RowCount As Integer
            Get
                Return Rows.Count
            End Get
            Set(value As Integer)
                Rows.SetCount(value)
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return Columns.Count
            End Get
            Set(value As Integer)
                Columns.SetCount(value)
                For i = 0 To Rows.Count - 1
                    For Each k In Rows(i).CellsByColumn.Keys.Where(Function(c) c >= value).ToList()
                        Rows(i).CellsByColumn.Remove(k)
                    Next
                Next
            End Set
        End Property

        ''' <summary>A DataTable fills the sheet: one column per table column, one row per table row.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                ' Only a DataTable fills the sheet, so any other source, such as a DataSet or
                ' DataView, which the library accepts, is kept but changes nothing. The values are
                ' copied once, so later changes to the table never reach the sheet, unlike the
                ' library's binding.
                Dim dt = TryCast(value, DataTable)
                If dt Is Nothing Then Return
                RowCount = 0
                ColumnCount = dt.Columns.Count
                RowCount = dt.Rows.Count
                For c = 0 To dt.Columns.Count - 1
                    If DataAutoHeadings Then ColumnHeader.Cells(0, c).Value = dt.Columns(c).ColumnName
                    If DataAutoCellTypes Then Columns(c).CellType = CellTypeFor(dt.Columns(c).DataType)
                    For r = 0 To dt.Rows.Count - 1
                        Cells(r, c).Value = dt.Rows(r)(c)
                    Next
                Next
            End Set
        End Property

        Private Shared Function CellTypeFor(t As Type) As BaseCellType
            Select Case Type.GetTypeCode(t)
                Case TypeCode.Boolean : Return New CheckBoxCellType()
                Case TypeCode.DateTime : Return New DateTimeCellType()
                Case TypeCode.String, TypeCode.Char, TypeCode.Object : Return New TextCellType()
                Case Else : Return New NumberCellType()
            End Select
        End Function

        ''' <summary>The cell's own type, else its column's.</summary>
        Public Function GetCellType(row As Integer, column As Integer) As BaseCellType
            Return If(Cells(row, column).CellType, Columns(column).CellType)
        End Function

        Public Sub RemoveRows(row As Integer, count As Integer)
            Rows.Remove(row, count)
        End Sub

        Public Function GetSelections() As CellRange()
            Return _selections.ToArray()
        End Function

        ''' <summary>Adds a selected block; column -1 with columnCount -1 selects whole rows, row -1 with rowCount -1 whole columns.</summary>
        Public Sub AddSelection(row As Integer, column As Integer, rowCount As Integer, columnCount As Integer)
            _selections.Add(New CellRange(row, column, rowCount, columnCount))
        End Sub

        Public Sub ClearSelection()
            _selections.Clear()
        End Sub

        Friend Function IsSelected(row As Integer, column As Integer) As Boolean
            Return _selections.Any(Function(s) (s.Row = -1 OrElse (row >= s.Row AndAlso row < s.Row + s.RowCount)) AndAlso
                                               (s.Column = -1 OrElse (column >= s.Column AndAlso column < s.Column + s.ColumnCount)))
        End Function
    End Class

End Namespace
