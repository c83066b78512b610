' Shared helpers that set up and restyle FarPoint Spread grids. They remap the Enter key, mark the
' cell or row being entered with a colour or border, switch the IME by cell type, clear borders
' and error colours over ranges, size or hide columns by pairing enum names, bind a DataTable, and
' build the cell type for a whole column or a single cell. No state is kept between calls: each
' method works only on the grid, sheet, column or cell it is given, and always on the grid's
' ActiveSheet where a grid is passed. The border setters call the clear helpers in this file
' before drawing, so only one cell or row is outlined at a time. The range helpers share one
' convention: x values are columns, y values are rows, and an omitted end (-1) makes the range a
' single cell or row.
Imports System.Drawing
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Windows.Forms
Namespace UI
Partial Public Class SpreadCommonMDI
#Region "Set Cell Move To Next Row Wrap"
    ''' <summary>
    ''' Makes Enter step down a row and Shift+Enter step up, wrapping at the sheet edges. The same
    ''' two keystrokes are bound in input map 0 and input map 1, so the behaviour is the same in
    ''' both of the grid's input modes.
    ''' </summary>
    Public Shared Sub SetSpreadMoveToNextRow(ByRef spd As FarPoint.Win.Spread.FpSpread)
        With spd
            Dim m As FarPoint.Win.Spread.InputMap
            m = New FarPoint.Win.Spread.InputMap
            ' The map returned by GetInputMap is used from here on, and Put changes it in place.
            ' Each map is checked for Nothing before it is used, so a grid with no map for a mode
            ' is skipped instead of raising an error.
            m = .GetInputMap(0)
            If IsNothing(m) = False Then
                m.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextRowWrap)
                m.Put(New Keystroke(Keys.Enter, Keys.Shift), SpreadActions.MoveToPreviousRowWrap)
            End If
            m = .GetInputMap(1)
            If IsNothing(m) = False Then
                m.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextRowWrap)
                m.Put(New Keystroke(Keys.Enter, Keys.Shift), SpreadActions.MoveToPreviousRowWrap)
            End If
        End With
    End Sub
#End Region
#Region "Set Color LeaveCell"
    ''' <summary>
    ''' Moves the sky-blue highlight from the cell being left (intRow, intColumn) to the cell being
    ''' entered (intNewRow, intNewColumn). When isPassTopRow is True, row 0 is never touched, so any
    ''' colour set on it elsewhere stays.
    ''' </summary>
    Public Shared Sub SetColorLeaveCell(ByRef spd As FarPoint.Win.Spread.FpSpread, ByVal intRow As Integer, _
                                        ByVal intColumn As Integer, ByVal intNewRow As Integer, _
                                        ByVal intNewColumn As Integer, Optional ByVal isPassTopRow As Boolean = False)
        With spd
            ' Or is not short-circuit, but both operands are plain values, so the result is the
            ' same. Example: isPassTopRow True, intRow 0, intNewRow 3 means the old cell in row 0
            ' keeps its colour and row 3 turns sky blue. With isPassTopRow False, both cells are
            ' always changed.
            If isPassTopRow = False Or intRow > 0 Then
                ' ResetBackColor removes the cell-level colour, so the cell shows its column or
                ' row colour again. It does not paint white over that colour.
                .ActiveSheet.Cells(intRow, intColumn).ResetBackColor()
            End If
            If isPassTopRow = False Or intNewRow > 0 Then
                .ActiveSheet.Cells(intNewRow, intNewColumn).BackColor = Color.SkyBlue
            End If
        End With
    End Sub
#End Region
#Region "Set Border Leave Cell"
    ''' <summary>
    ''' Outlines only the entered cell with a 2-pixel orange border. The left cell's coordinates are
    ''' not needed, because every cell border on the sheet is cleared first.
    ''' </summary>
    Public Shared Sub SetBorderLeaveCell(ByRef spd As FarPoint.Win.Spread.FpSpread, ByVal intRow As Integer, _
                                         ByVal intColumn As Integer, ByVal intNewRow As Integer, _
                                         ByVal intNewColumn As Integer)
        Dim mBorder As New FarPoint.Win.LineBorder(Color.Orange, 2)

        With spd
            ' Clearing first is what removes the outline from the previous cell. Without this
            ' step, each cell the user visited would keep its border. The call passes columns 0 to
            ' ColumnCount-1 and rows 0 to RowCount-1, which covers the whole sheet.
            SpreadCommonMDI.ClearCellBorderLine(spd, 0, 0, .ActiveSheet.ColumnCount - 1, .ActiveSheet.RowCount - 1)
            ' A new row index equal to RowCount or higher is not a real row yet. In that case the
            ' sheet is left with no outline, and Cells is never called with an index out of range.
            If intNewRow < .ActiveSheet.RowCount Then 'Check First Time or New Row
                .ActiveSheet.Cells(intNewRow, intNewColumn).Border = mBorder
            End If
        End With
    End Sub
#End Region
#Region "Set Border Leave Row"
    ''' <summary>
    ''' Marks the entered row with a single-edge line of the chosen known colour and thickness,
    ''' after clearing every row border. The parameter named Color hides the System.Drawing.Color
    ''' type inside this method, so the type is written with its full name.
    ''' </summary>
    Public Shared Sub SetBorderLeaveRow(ByRef spd As FarPoint.Win.Spread.FpSpread, ByVal intRow As Integer, ByVal intNewRow As Integer, Optional ByVal Color As System.Drawing.KnownColor = KnownColor.Red, Optional ByVal Thickness As Integer = 2)
        ' Of the four side flags, only the last one is True, so one edge of the row is drawn
        ' instead of a full box.
        Dim mBorder As New FarPoint.Win.LineBorder(System.Drawing.Color.FromKnownColor(Color), Thickness, False, False, False, True)

        ' SuspendLayout and ResumeLayout bracket the clear-then-set pair so the control can apply
        ' the border changes together.
        spd.SuspendLayout()
        With spd
            ClearRowBorderLine(spd, 0, .ActiveSheet.RowCount - 1)
            If intNewRow < .ActiveSheet.RowCount Then 'Check First Time or New Row
                .ActiveSheet.Rows(intNewRow).Border = mBorder
            End If
        End With
        spd.ResumeLayout()
    End Sub
#End Region
#Region "Set IME , Cell Type Text, Char Set"
    ''' <summary>
    ''' Sets the grid's IME mode for the cell being entered. Text cells get SelectIME, or IME off
    ''' when strOnOff is anything but "ON". Every other cell type gets IME off.
    ''' </summary>
    Public Shared Sub SetIMEEnterCell(ByRef spd As FarPoint.Win.Spread.FpSpread, ByVal intRow As Integer, _
                                      ByVal intColumn As Integer, Optional ByVal strOnOff As String = "ON", Optional ByVal SelectIME As ImeMode = ImeMode.On)
        With spd
            If TypeOf (.ActiveSheet.GetCellType(intRow, intColumn)) Is CellType.TextCellType Then
                ' This comparison is case-sensitive, so "on" or "On" takes the Else branch and
                ' turns the IME off.
                If strOnOff = "ON" Then
                    spd.ImeMode = SelectIME
                Else
                    spd.ImeMode = ImeMode.Off
                    Dim ctText As New FarPoint.Win.Spread.CellType.TextCellType
                    ' The cell's existing TextCellType is taken and its CharacterSet is set to 0.
                    ' It is then assigned back to that one cell, so the change is held at cell
                    ' level and not on the column.
                    ctText = CType(.ActiveSheet.GetCellType(intRow, intColumn), CellType.TextCellType)
                    ctText.CharacterSet = 0
                    .ActiveSheet.Cells(intRow, intColumn).CellType = ctText
                End If
            Else
                spd.ImeMode = ImeMode.Off
            End If
        End With
    End Sub
#End Region
#Region "ClearSpreadBorder"
    ''' <summary>
    ''' Resets cell-level borders over the rectangle from column x1 to x2 and from row y1 to y2,
    ''' inclusive. Note that x is the column and y is the row, which is the reverse of the (row,
    ''' column) order used by Cells.
    ''' </summary>
    Public Shared Sub ClearCellBorderLine(ByRef spd As FarPoint.Win.Spread.FpSpread, ByVal x1 As Integer, ByVal y1 As Integer, Optional ByVal x2 As Integer = -1, Optional ByVal y2 As Integer = -1)
        With spd.ActiveSheet
            ' On an empty sheet, the loops would index rows that do not exist, so the method
            ' returns at once.
            If .RowCount = 0 Then Exit Sub
            ' Example: ClearCellBorderLine(spd, 2, 5) makes x2 = 2 and y2 = 5, so only cell (row
            ' 5, column 2) is reset.
            If x2 = -1 Then x2 = x1
            If y2 = -1 Then y2 = y1
            For c As Integer = x1 To x2
                For r As Integer = y1 To y2
                    .Cells(r, c).ResetBorder()
                Next r
            Next c
        End With
    End Sub

    ''' <summary>
    ''' Resets row-level borders for rows y1 to y2, inclusive. This is the counterpart of
    ''' ClearCellBorderLine for borders set through Rows, as SetBorderLeaveRow does.
    ''' </summary>
    Public Shared Sub ClearRowBorderLine(ByRef spd As FarPoint.Win.Spread.FpSpread, ByVal y1 As Integer, Optional ByVal y2 As Integer = -1)
        With spd.ActiveSheet
            If .RowCount = 0 Then Exit Sub
            If y2 = -1 Then y2 = y1
            For r As Integer = y1 To y2
                .Rows(r).ResetBorder()
            Next r
        End With
    End Sub
#End Region
#Region "SetSpreadCellWidth (WideSpreadCell/ NarrowSpreadCell)"
    ''' <summary>
    ''' Sets column widths by pairing two enums by member name. columnWidth supplies each width as
    ''' its member value, and spreadColumn supplies the column index under the same name.
    ''' </summary>
    Public Shared Sub WideSpreadCell(ByVal spd As FarPoint.Win.Spread.FpSpread, ByVal columnWidth As Type, ByVal spreadColumn As Type)
        Dim ColIndex As Integer
        Dim ColWidth As Integer

        ' Example: columnWidth.Amount = 120 and spreadColumn.Amount = 4 give column 4 a width of
        ' 120. If a name in columnWidth has no match in spreadColumn, Enum.Parse raises
        ' ArgumentException, and any columns already resized stay resized.
        For Each chkName As String In [Enum].GetNames(columnWidth)
            ' Enum.Parse returns Object, and assigning it to an Integer converts it implicitly to
            ' the member's numeric value.
            ColIndex = [Enum].Parse(spreadColumn, chkName)
            ColWidth = [Enum].Parse(columnWidth, chkName)
            spd.ActiveSheet.Columns(ColIndex).Width = ColWidth
        Next
    End Sub

    ''' <summary>
    ''' Sets every column named in columnNarrow to zero width, using the same name lookup as
    ''' WideSpreadCell. The columns stay visible in the sheet's column collection but take no space.
    ''' </summary>
    Public Shared Sub NarrowSpreadCell(ByVal spd As FarPoint.Win.Spread.FpSpread, ByVal columnNarrow As Type, ByVal spreadColumn As Type)
        Dim ColIndex As Integer
        For Each chkName As String In [Enum].GetNames(columnNarrow)
            ColIndex = [Enum].Parse(spreadColumn, chkName)
            spd.ActiveSheet.Columns(ColIndex).Width = 0
        Next
    End Sub

    ''' <summary>
    ''' Does the same as the other overload, taking column indexes directly. An empty argument list
    ''' changes nothing.
    ''' </summary>
    Public Shared Sub NarrowSpreadCell(ByVal spd As FarPoint.Win.Spread.FpSpread, ByVal ParamArray ColParam() As Integer)
        For Each ColIndex As Integer In ColParam
            spd.ActiveSheet.Columns(ColIndex).Width = 0
        Next
    End Sub
#End Region
#Region "SetSpreadColumVisible (HideSpreadCol) "
    ''' <summary>
    ''' Hides columns by their index through Visible = False, which is different from the zero width
    ''' used by NarrowSpreadCell.
    ''' </summary>
    Public Shared Sub HideSpreadCol(ByVal spd As FarPoint.Win.Spread.FpSpread, ByVal ParamArray ColParam() As Integer)
        For Each ColIndex As Integer In ColParam
            spd.ActiveSheet.Columns(ColIndex).Visible = False
        Next
    End Sub

    ''' <summary>
    ''' Hides every column whose name in columnHide also names a member of spreadColumn. That
    ''' member's value is taken as the column index.
    ''' </summary>
    Public Shared Sub HideSpreadCol(ByVal spd As FarPoint.Win.Spread.FpSpread, ByVal columnHide As Type, ByVal spreadColumn As Type)
        Dim ColIndex As Integer
        For Each chkName As String In [Enum].GetNames(columnHide)
            ColIndex = [Enum].Parse(spreadColumn, chkName)
            spd.ActiveSheet.Columns(ColIndex).Visible = False
        Next
    End Sub
#End Region
#Region "SereadDataBind"
    ''' <summary>
    ''' Binds a DataTable to the active sheet.
    ''' </summary>
    Public Shared Sub SpreadDataBind(ByRef spd As FarPoint.Win.Spread.FpSpread, ByVal dt As DataTable)
        With spd.ActiveSheet
            ' Both flags are set before DataSource is assigned, so they are in effect when the
            ' binding builds the columns. Cell types follow the data column types, and the
            ' existing column headers are not replaced by data column names.
            .DataAutoCellTypes = True
            .DataAutoHeadings = False
            .DataSource = dt
        End With
    End Sub
#End Region
#Region "SetErrorColour"
    ''' <summary>
    ''' Marks one cell as invalid with a salmon background. ClearErrorCellColor and the two
    ''' SheetView variants below remove it again with ResetBackColor.
    ''' </summary>
    Public Shared Sub SetErrorCellColor(ByRef cell As FarPoint.Win.Spread.Cell)
        cell.BackColor = Color.Salmon
    End Sub

    ''' <summary>
    ''' Resets cell background colours over columns x1 to x2 and rows y1 to y2 of the grid's active
    ''' sheet. It uses the same -1 single-cell defaults as ClearCellBorderLine, but has no early
    ''' exit for an empty sheet.
    ''' </summary>
    Public Shared Sub ClearErrorCellColor(ByRef spd As FarPoint.Win.Spread.FpSpread, _
                                        ByVal x1 As Integer, ByVal y1 As Integer, _
                                        Optional ByVal x2 As Integer = -1, Optional ByVal y2 As Integer = -1)

        Dim r, c As Integer
        With spd.ActiveSheet
            If x2 = -1 Then x2 = x1
            If y2 = -1 Then y2 = y1

            For c = x1 To x2
                For r = y1 To y2
                    .Cells(r, c).ResetBackColor()
                Next r
            Next c
        End With

    End Sub
    ''' <summary>
    ''' Works like ClearErrorCellColor, but takes a SheetView directly instead of the grid. This
    ''' lets a sheet other than ActiveSheet be cleared.
    ''' </summary>
    Public Shared Sub ClearErrorChildCellColor(ByRef spd As FarPoint.Win.Spread.SheetView, _
                                        ByVal x1 As Integer, ByVal y1 As Integer, _
                                        Optional ByVal x2 As Integer = -1, Optional ByVal y2 As Integer = -1)

        Dim r, c As Integer
        With spd
            If x2 = -1 Then x2 = x1
            If y2 = -1 Then y2 = y1

            For c = x1 To x2
                For r = y1 To y2
                    .Cells(r, c).ResetBackColor()
                Next r
            Next c
        End With

    End Sub
    ''' <summary>
    ''' Has the same loop and defaults as ClearErrorChildCellColor, also on a SheetView passed
    ''' directly.
    ''' </summary>
    Public Shared Sub ClearViewErrorCellColor(ByRef spd As FarPoint.Win.Spread.SheetView, _
                                        ByVal x1 As Integer, ByVal y1 As Integer, _
                                        Optional ByVal x2 As Integer = -1, Optional ByVal y2 As Integer = -1)

        Dim r, c As Integer
        With spd
            If x2 = -1 Then x2 = x1
            If y2 = -1 Then y2 = y1

            For c = x1 To x2
                For r = y1 To y2
                    .Cells(r, c).ResetBackColor()
                Next r
            Next c
        End With

    End Sub
#End Region
#Region "Spread Group Setting"
#Region "1. Checkbox Column Setting"
    ''' <summary>
    ''' Gives the whole column a new checkbox cell type with the given labels, width, alignment and
    ''' lock state. The empty default texts show a checkbox with no label.
    ''' </summary>
    Public Shared Sub CheckBoxColumnSettings(ByRef col As FarPoint.Win.Spread.Column, _
                                    Optional ByVal fpTrueText As String = "", Optional ByVal fpFalseText As String = "", _
                                    Optional ByVal isLocked As Boolean = False, _
                                    Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                                    Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                    Optional ByVal colWidth As Integer = 40)

        '//Set CheckBoxCellType
        Dim _cbCellType As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        ' A new CheckBoxCellType is built on each call, so columns set up separately never share
        ' one cell type object.
        With _cbCellType
            .TextTrue = fpTrueText
            .TextFalse = fpFalseText
        End With

        '//Set Checkbox Column
        With col
            .CellType = _cbCellType
            .Width = colWidth
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
        End With
    End Sub
    ''' <summary>
    ''' This overload takes the same arguments as the one above, plus useWidth. When useWidth is
    ''' False, the column keeps its current width and colWidth is ignored.
    ''' </summary>
    Public Shared Sub CheckBoxColumnSettings(ByVal useWidth As Boolean, ByRef col As FarPoint.Win.Spread.Column, _
                                Optional ByVal fpTrueText As String = "", Optional ByVal fpFalseText As String = "", _
                                Optional ByVal isLocked As Boolean = False, _
                                Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                                Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                Optional ByVal colWidth As Integer = 40)

        '//Set CheckBoxCellType
        Dim _cbCellType As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        With _cbCellType
            .TextTrue = fpTrueText
            .TextFalse = fpFalseText
        End With

        '//Set Checkbox Column
        With col
            .CellType = _cbCellType
            If useWidth Then .Width = colWidth
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
        End With
    End Sub
#End Region
#Region "2. Button Column Setting"
    ''' <summary>
    ''' Turns the column into button cells that show fpBtnText and an optional picture. The column
    ''' width is not changed here.
    ''' </summary>
    Public Shared Sub ButtonColumnSettings(ByRef col As FarPoint.Win.Spread.Column, _
                                    Optional ByVal fpBtnText As String = "", Optional ByVal fpImage As Drawing.Image = Nothing, _
                                    Optional ByVal isLocked As Boolean = False, _
                                    Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                                    Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center)

        Dim _btnCellType As FarPoint.Win.Spread.CellType.ButtonCellType = New FarPoint.Win.Spread.CellType.ButtonCellType()

        With _btnCellType
            .Text = fpBtnText
            .Picture = fpImage
        End With

        With col
            .CellType = _btnCellType
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
        End With
    End Sub
#End Region
#Region "3. Combo Box Column Setting"
    ''' <summary>
    ''' Turns the column into a drop-down list that cannot be edited. fpItem gives the shown texts,
    ''' and fpItemData gives optional values in parallel. EValue selects whether the cell's value is
    ''' the text, the index or the item data.
    ''' </summary>
    Public Shared Sub ComboBoxColumnSettings(ByRef col As FarPoint.Win.Spread.Column, _
                                    ByVal fpItem() As String, Optional ByVal fpItemData() As String = Nothing, _
                                    Optional ByVal EValue As FarPoint.Win.Spread.CellType.EditorValue = CellType.EditorValue.Text, _
                                    Optional ByVal isLocked As Boolean = False, _
                                    Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                                    Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                    Optional ByVal intMaxDrop As Integer = 8, Optional ByVal intListWidth As Integer = -1)

        Dim _cbCellType As FarPoint.Win.Spread.CellType.ComboBoxCellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType()

        With _cbCellType
            .Items = fpItem
            .ItemData = fpItemData
            .EditorValue = EValue
            ' Arrow keys are not taken by the editor, and AutoSearch SingleCharacter jumps to the
            ' next item that starts with a typed letter. Editable False limits input to the list,
            ' MaxDrop sets how many rows open before the list scrolls, and MaxLength caps text at
            ' 255 characters.
            .AcceptsArrowKeys = FarPoint.Win.SuperEdit.AcceptsArrowKeys.None
            .AutoSearch = FarPoint.Win.AutoSearch.SingleCharacter
            .ButtonAlign = FarPoint.Win.ButtonAlign.Right
            .CharacterCasing = CharacterCasing.Normal
            .CharacterSet = FarPoint.Win.ComboCharacterSet.Both
            .Editable = False
            .ListAlignment = FarPoint.Win.ListAlignment.Left
            .ListOffset = 0
            .MaxDrop = intMaxDrop
            .MaxLength = 255
        End With

        With col
            .CellType = _cbCellType
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
            ' The font is fixed at 11.25 points. ComboBoxColumnSettings2 is the variant to use
            ' when the size must vary.
            .Font = New Font("MS PGothic", 11.25F)
        End With

    End Sub
    ''' <summary>
    ''' Has the same combo setup as ComboBoxColumnSettings, except that the font size comes from
    ''' intFontSize. Because it is an Integer, only whole point sizes are possible, with 11 as the
    ''' default.
    ''' </summary>
    Public Shared Sub ComboBoxColumnSettings2(ByRef col As FarPoint.Win.Spread.Column, _
                ByVal fpItem() As String, Optional ByVal fpItemData() As String = Nothing, _
                Optional ByVal EValue As FarPoint.Win.Spread.CellType.EditorValue = CellType.EditorValue.Text, _
                Optional ByVal isLocked As Boolean = False, _
                Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                Optional ByVal intMaxDrop As Integer = 8, Optional ByVal intListWidth As Integer = -1, _
                Optional ByVal intFontSize As Integer = 11)

        Dim _cbCellType As FarPoint.Win.Spread.CellType.ComboBoxCellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType()

        With _cbCellType
            .Items = fpItem
            .ItemData = fpItemData
            .EditorValue = EValue
            .AcceptsArrowKeys = FarPoint.Win.SuperEdit.AcceptsArrowKeys.None
            .AutoSearch = FarPoint.Win.AutoSearch.SingleCharacter
            .ButtonAlign = FarPoint.Win.ButtonAlign.Right
            .CharacterCasing = CharacterCasing.Normal
            .CharacterSet = FarPoint.Win.ComboCharacterSet.Both
            .Editable = False
            .ListAlignment = FarPoint.Win.ListAlignment.Left
            .ListOffset = 0
            .MaxDrop = intMaxDrop
            .MaxLength = 255
        End With

        With col
            .CellType = _cbCellType
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
            .Font = New Font("MS PGothic", intFontSize)
        End With

    End Sub
    ''' <summary>
    ''' Applies the same combo setup to a single cell instead of a column. It can also merge the
    ''' cell across rows and columns.
    ''' </summary>
    Public Shared Sub ComboBoxColumnSettings3(ByRef fpCell As FarPoint.Win.Spread.Cell, _
                ByVal fpItem() As String, Optional ByVal fpItemData() As String = Nothing, _
                Optional ByVal EValue As FarPoint.Win.Spread.CellType.EditorValue = CellType.EditorValue.Text, _
                Optional ByVal isLocked As Boolean = False, _
                Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                Optional ByVal intMaxDrop As Integer = 8, Optional ByVal intListWidth As Integer = -1, _
                Optional ByVal intFontSize As Integer = 11, _
                Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1)

        Dim _cbCellType As FarPoint.Win.Spread.CellType.ComboBoxCellType = New FarPoint.Win.Spread.CellType.ComboBoxCellType()

        With _cbCellType
            .Items = fpItem
            .ItemData = fpItemData
            .EditorValue = EValue
            .AcceptsArrowKeys = FarPoint.Win.SuperEdit.AcceptsArrowKeys.None
            .AutoSearch = FarPoint.Win.AutoSearch.SingleCharacter
            .ButtonAlign = FarPoint.Win.ButtonAlign.Right
            .CharacterCasing = CharacterCasing.Normal
            .CharacterSet = FarPoint.Win.ComboCharacterSet.Both
            .Editable = False
            .ListAlignment = FarPoint.Win.ListAlignment.Left
            .ListOffset = 0
            .MaxDrop = intMaxDrop
            .MaxLength = 255
        End With

        With fpCell
            .CellType = _cbCellType
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' A span is written only when it is above 1. With the default 1, any span the cell
            ' already has is left unchanged instead of being reset.
            If RowSpan > 1 Then
                .RowSpan = RowSpan
            End If
            If ColSpan > 1 Then
                .ColumnSpan = ColSpan
            End If
            .Font = New Font("MS PGothic", intFontSize)
        End With

    End Sub
#End Region
#Region "4. Multi Option Column Setting"
    ''' <summary>
    ''' Turns the column into radio-button groups, one option per fpItem entry, laid out
    ''' horizontally or vertically by Otation. EValue and fpItemData work as they do for the combo
    ''' columns.
    ''' </summary>
    Public Shared Sub MultiOptionColumnSettings(ByRef col As FarPoint.Win.Spread.Column, _
                                    ByVal fpItem() As String, Optional ByVal fpItemData() As String = Nothing, _
                                    Optional ByVal EValue As FarPoint.Win.Spread.CellType.EditorValue = CellType.EditorValue.Text, _
                                    Optional ByVal Otation As FarPoint.Win.RadioOrientation = FarPoint.Win.RadioOrientation.Horizontal, _
                                    Optional ByVal isLocked As Boolean = False, _
                                    Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center, _
                                    Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center)

        Dim _ctCellType As FarPoint.Win.Spread.CellType.MultiOptionCellType = New FarPoint.Win.Spread.CellType.MultiOptionCellType()

        With _ctCellType
            .Items = fpItem
            .ItemData = fpItemData
            .EditorValue = EValue
            .Orientation = Otation
        End With

        With col
            .CellType = _ctCellType
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
        End With

    End Sub
#End Region
#Region "5. Text Cell Type"
    ''' <summary>
    ''' Turns the column into plain text cells. It also sets the width, visibility, wrap, maximum
    ''' length, input character set, font and a background taken from a KnownColor. The default
    ''' background is White.
    ''' </summary>
    Public Shared Sub TextColumnSettings(ByRef fpColumn As FarPoint.Win.Spread.Column, _
                                         Optional ByVal isLocked As Boolean = False, _
                                         Optional ByVal colWidth As Integer = 80, _
                                         Optional ByVal isVisible As Boolean = True, _
                                         Optional ByVal MaxLength As Integer = 0, _
                                         Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left, _
                                         Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                         Optional ByVal AllowWrap As Boolean = False, _
                                        Optional ByVal isPFont As Boolean = False, Optional ByVal FontSize As Decimal = 11.25D, _
                                         Optional ByVal CharaSet As FarPoint.Win.Spread.CellType.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.AllIME, _
                                         Optional ByVal CellColor As System.Drawing.KnownColor = KnownColor.White)

        Dim fpCellType As New FarPoint.Win.Spread.CellType.TextCellType()

        With fpCellType
            ' WordWrap is set through EditBaseCellType, the base type that the text, currency and
            ' date cell types here are cast to before setting it.
            CType(fpCellType, CellType.EditBaseCellType).WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        With fpColumn
            .CellType = fpCellType
            .Width = colWidth
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Visible = isVisible
            ' isPFont chooses between two font families at the same size. FontSize is a Decimal,
            ' so it is converted to Single because the Font constructor needs that type.
            If isPFont = True Then
                .Font = New Font("MS PGothic", Convert.ToSingle(FontSize))
            Else
                .Font = New Font("MS UI Gothic", Convert.ToSingle(FontSize))
            End If
            .BackColor = Color.FromKnownColor(CellColor)
        End With
    End Sub
#End Region
#Region "6. Currency Column Setting"
    ''' <summary>
    ''' Turns the column into numeric cells with thousands separators, red negatives and no currency
    ''' symbol. The given number of decimal places is used, with an optional range and formula.
    ''' </summary>
    Public Shared Sub CurrencyColumnSettings(ByRef fpColumn As FarPoint.Win.Spread.Column, _
                                Optional ByVal isLocked As Boolean = False, _
                                Optional ByVal colWidth As Integer = 80, _
                                Optional ByVal DecSize As Integer = 0, _
                                Optional ByVal MaxValue As Decimal = 79228162514264337593543950335D, _
                                Optional ByVal MinValue As Decimal = -79228162514264337593543950335D, _
                                Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right, _
                                Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                Optional ByVal AllowWrap As Boolean = False, _
                                Optional ByVal FormulaString As String = "", _
                                Optional ByVal isPFont As Boolean = False, Optional ByVal FontSize As Decimal = 11.25D, _
                                Optional ByVal ShowZero As Boolean = True, _
                                Optional ByVal CellColor As System.Drawing.KnownColor = KnownColor.White)

        Dim fpCellType As New FarPoint.Win.Spread.CellType.CurrencyCellType()

        With fpCellType
            CType(fpCellType, CellType.EditBaseCellType).WordWrap = AllowWrap
            .DecimalPlaces = DecSize
            ' The limits are applied only when the caller passes a value other than the Decimal
            ' extreme used as the default. Example: with the default, MaximumValue is never
            ' written. With MaxValue 1000, MaximumValue becomes 1000, and the same rule applies to
            ' MinValue against Decimal.MinValue.
            If MaxValue.Equals(Decimal.MaxValue) = False Then
                .MaximumValue = MaxValue
            End If
            If MinValue.Equals(Decimal.MinValue) = False Then
                .MinimumValue = MinValue
            End If
            .NegativeRed = True
            .Separator = ","
            .ShowCurrencySymbol = False
            .ShowSeparator = True

            ' ShowZero controls two settings together. False turns off the leading zero and
            ' FixedPoint, while True turns both on, so the two always change as a pair.
            If ShowZero = False Then
                .LeadingZero = FarPoint.Win.Spread.CellType.LeadingZero.No
                .FixedPoint = False
            Else
                .LeadingZero = FarPoint.Win.Spread.CellType.LeadingZero.Yes
                .FixedPoint = True
            End If

        End With

        With fpColumn
            .CellType = fpCellType
            .Width = colWidth
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' An empty FormulaString leaves any formula already on the column in place instead of
            ' clearing it.
            If FormulaString <> "" Then
                .Formula = FormulaString
            End If
            If isPFont = True Then
                .Font = New Font("MS PGothic", Convert.ToSingle(FontSize))
            Else
                .Font = New Font("MS UI Gothic", Convert.ToSingle(FontSize))
            End If
            .BackColor = Color.FromKnownColor(CellColor)
        End With
    End Sub
#End Region
#Region "7. Date Cell Type Setting"
    ''' <summary>
    ''' Turns the column into date cells with "/" and ":" separators and empty AM and PM strings.
    ''' Input is limited to dates from 1 January 1951 to 31 December 2099. The font and background
    ''' are chosen the same way as in TextColumnSettings.
    ''' </summary>
    Public Shared Sub DateColumnSettings(ByRef fpColumn As FarPoint.Win.Spread.Column, _
                                    Optional ByVal isLocked As Boolean = False, _
                                    Optional ByVal colWidth As Integer = 80, _
                                    Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left, _
                                    Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                    Optional ByVal AllowWrap As Boolean = False, Optional ByVal RowSpan As Integer = 1, Optional ByVal ColSpan As Integer = 1, _
                                    Optional ByVal isPFont As Boolean = False, Optional ByVal FontSize As Decimal = 11.25D, _
                                    Optional ByVal CellColor As System.Drawing.KnownColor = KnownColor.White)

        Dim fpCellType As New FarPoint.Win.Spread.CellType.DateTimeCellType()

        With fpCellType
            .AMString = String.Empty
            .PMString = String.Empty
            ' MinimumDate and MaximumDate bound what the editor accepts. Both limits are part of
            ' the range.
            .MinimumDate = New Date(1951, 1, 1)
            .MaximumDate = New Date(2099, 12, 31)
            CType(fpCellType, CellType.EditBaseCellType).WordWrap = AllowWrap
            .DateSeparator = "/"
            .TimeSeparator = ":"
        End With

        With fpColumn
            .CellType = fpCellType
            .Width = colWidth
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If isPFont = True Then
                .Font = New Font("MS PGothic", Convert.ToSingle(FontSize))
            Else
                .Font = New Font("MS UI Gothic", Convert.ToSingle(FontSize))
            End If
            .BackColor = Color.FromKnownColor(CellColor)
        End With
    End Sub
#End Region
#Region "5. Text Child Cell Type"
    ''' <summary>
    ''' Has the same text setup as TextColumnSettings, but without a CellColor parameter. The
    ''' column's background is left as it is.
    ''' </summary>
    Public Shared Sub TextChildColumnSettings(ByRef fpColumn As FarPoint.Win.Spread.Column, _
                                         Optional ByVal isLocked As Boolean = False, _
                                         Optional ByVal colWidth As Integer = 80, _
                                         Optional ByVal isVisible As Boolean = True, _
                                         Optional ByVal MaxLength As Integer = 0, _
                                         Optional ByVal HAlign As FarPoint.Win.Spread.CellHorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left, _
                                         Optional ByVal VAlign As FarPoint.Win.Spread.CellVerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center, _
                                         Optional ByVal AllowWrap As Boolean = False, _
                                        Optional ByVal isPFont As Boolean = False, Optional ByVal FontSize As Decimal = 11.25D, _
                                         Optional ByVal CharaSet As FarPoint.Win.Spread.CellType.CharacterSet = FarPoint.Win.Spread.CellType.CharacterSet.AllIME)

        Dim fpCellType As New FarPoint.Win.Spread.CellType.TextCellType()

        With fpCellType
            CType(fpCellType, CellType.EditBaseCellType).WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        With fpColumn
            .CellType = fpCellType
            .Width = colWidth
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Visible = isVisible
            If isPFont = True Then
                .Font = New Font("MS PGothic", Convert.ToSingle(FontSize))
            Else
                .Font = New Font("MS UI Gothic", Convert.ToSingle(FontSize))
            End If
        End With
    End Sub
#End Region
#End Region
End Class
End Namespace
