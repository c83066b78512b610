Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.SheetView
Imports FarPoint.Win

Namespace UI

Partial Public Class SpreadCommonMDIG

    ''' <summary>
    ''' Thiết lập phím Enter để di chuyển sang row kế tiếp
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    Public Shared Sub SetSpreadMoveToNextRow(ByRef spd As FpSpread)
        With spd
            Dim im As New InputMap
            'di chuyển từ trên xuống EditMode=False
            im = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
            ' GetInputMap can return Nothing, so each map is only changed when one exists.
            If Not IsNothing(im) Then
                ' The Wrap actions go from the last row back to the first one. Shift+Enter maps to
                ' the reverse move, to the previous row.
                im.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextRowWrap)
                im.Put(New Keystroke(Keys.Enter, Keys.Shift), SpreadActions.MoveToPreviousRowWrap)
            End If
            'di chuyển từ trên xuống EditMode=True
            im = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            If Not IsNothing(im) Then
                im.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextRowWrap)
                im.Put(New Keystroke(Keys.Enter, Keys.Shift), SpreadActions.MoveToPreviousRowWrap)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Đổi màu row cũ và màu row mới khi leave cell
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="intRow">Row cũ</param>
    ''' <param name="intColumn">Column cũ</param>
    ''' <param name="intNewRow">Row mới</param>
    ''' <param name="intNewColumn">Column mới</param>
    Public Shared Sub SetColorLeaveCell(ByRef spd As FpSpread, ByVal intRow As Integer, ByVal intColumn As Integer, _
                                        ByVal intNewRow As Integer, ByVal intNewColumn As Integer, Optional ByVal isPassTopRow As Boolean = False)
        With spd
            ' Or does not short-circuit in VB, but both sides are plain values so that does no
            ' harm. When isPassTopRow is False the reset always runs. When it is True, row 0 is
            ' skipped, so moving from row 0 to row 3 leaves row 0's color alone and turns row 3
            ' SkyBlue.
            If Not isPassTopRow Or intRow > 0 Then
                ' ResetBackColor removes any cell-level color, including the Salmon from
                ' SetErrorCellColor. After this the column color set by the column settings
                ' helpers shows through.
                .ActiveSheet.Cells(intRow, intColumn).ResetBackColor()
            End If

            If Not isPassTopRow Or intNewRow > 0 Then
                .ActiveSheet.Cells(intNewRow, intNewColumn).BackColor = Color.SkyBlue
            End If
        End With
    End Sub

    ''' <summary>
    ''' Thiết lập đường viền cell
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="intRow">Row cũ</param>
    ''' <param name="intColumn">Column cũ</param>
    ''' <param name="intNewRow">Row mới</param>
    ''' <param name="intNewColumn">Column mới</param>
    Public Shared Sub SetBorderLeaveCell(ByRef spd As FpSpread, ByVal intRow As Integer, ByVal intColumn As Integer, _
                                        ByVal intNewRow As Integer, ByVal intNewColumn As Integer)
        Dim borderCell As New FarPoint.Win.LineBorder(Color.Orange, 2)
        With spd
            ' Every cell border on the sheet is reset first, so at most one cell keeps the orange
            ' outline.
            SpreadCommonMDIG.ClearCellBorderLine(spd, 0, 0, .ActiveSheet.ColumnCount - 1, .ActiveSheet.RowCount - 1)
            If intNewRow < .ActiveSheet.RowCount Then
                .ActiveSheet.Cells(intNewRow, intNewColumn).Border = borderCell
            End If
        End With
    End Sub

    ''' <summary>
    ''' Thiết lập đường viền cho row
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="intRow">Row cũ</param>
    ''' <param name="intNewRow">Row mới</param>
    Public Shared Sub SetBorderLeaveRow(ByRef spd As FpSpread, ByVal intRow As Integer, ByVal intNewRow As Integer, Optional ByVal Color As KnownColor = KnownColor.Red, Optional ByVal Thickness As Integer = 2)
        ' The parameter named Color hides the System.Drawing.Color type inside this method, so the
        ' type has to be written out in full here. Of the four side flags only the last is True,
        ' so just one edge of the row gets a line.
        Dim borderCell As New FarPoint.Win.LineBorder(System.Drawing.Color.FromKnownColor(Color), Thickness, False, False, False, True)
        ' Layout is suspended while every row border is reset, so the clear and the new border are
        ' laid out once, at ResumeLayout.
        spd.SuspendLayout()
        With spd
            ' All row borders are reset first, so only the new row keeps a line.
            Call SpreadCommonMDI.ClearRowBorderLine(spd, 0, .ActiveSheet.RowCount - 1)
            If intNewRow < .ActiveSheet.RowCount Then
                .ActiveSheet.Rows(intNewRow).Border = borderCell
            End If
        End With
        spd.ResumeLayout()
    End Sub


    ''' <summary>
    ''' Thiết lập Enter vào IME
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="intRow">Row</param>
    ''' <param name="intColumn">Column</param>
    Public Shared Sub SetIMEEnterCell(ByRef spd As FpSpread, ByVal intRow As Integer, ByVal intColumn As Integer, Optional ByVal strOnOff As String = "ON", Optional ByVal SelectIME As ImeMode = ImeMode.On)
        With spd
            If TypeOf .ActiveSheet.GetCellType(intRow, intColumn) Is TextCellType Then
                ' The test is a case-sensitive match on "ON". Any other value, including "on" or
                ' an empty string, takes the Off branch.
                If strOnOff = "ON" Then 'Nếu là On vào Enter cho IME
                    spd.ImeMode = SelectIME
                Else
                    spd.ImeMode = ImeMode.Off
                    Dim celltext As New TextCellType
                    ' The type was checked at the outer If, so this cast to TextCellType holds.
                    ' The changed cell type is assigned back to the cell so that this cell carries
                    ' the AllIME character set while the control's IME is off.
                    celltext = .ActiveSheet.GetCellType(intRow, intColumn)
                    celltext.CharacterSet = CharacterSet.AllIME
                    .ActiveSheet.Cells(intRow, intColumn).CellType = celltext
                End If
            Else 'Nếu Cells không phải là TextCellType thì ImeMode = Off
                ' Cells that are not text cells always get the IME turned off, whatever strOnOff
                ' says.
                spd.ImeMode = ImeMode.Off
            End If
        End With
    End Sub
    ''' <summary>
    ''' Clear màu đường viền được vẽ trong lưới
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="x1">Vùng tham chiếu X1</param>
    ''' <param name="y1">Vùng tham chiếu Y1</param>
    ''' <param name="x2">Vùng tham chiếu X2</param>
    ''' <param name="y2">Vùng tham chiếu Y2</param>
    Public Shared Sub ClearCellBorderLine(ByRef spd As FpSpread, ByVal x1 As Integer, ByVal y1 As Integer, _
                    Optional ByVal x2 As Integer = -1, Optional ByVal y2 As Integer = -1)
        With spd.ActiveSheet
            ' This exits before any cell is touched when the sheet has no rows. SetBorderLeaveCell
            ' passes RowCount - 1, and without this exit that -1 would become row 0 on a sheet
            ' with no row 0.
            If .RowCount = 0 Then
                Exit Sub
            End If

            ' An x2 or y2 of -1 means a single column or row. A caller passing ColumnCount - 1 or
            ' RowCount - 1 on an empty sheet also sends -1, which would fall back to index 0, so
            ' the RowCount check above has to stay ahead of this.
            If x2 = -1 Then x2 = x1
            If y2 = -1 Then y2 = y1

            Dim colIndex As Integer
            Dim rowIndex As Integer

            For colIndex = x1 To x2
                For rowIndex = y1 To y2
                    ' x is the column and y is the row, but Cells takes the row first. Both ranges
                    ' include their ends, so (0, 0, 2, 4) resets 3 columns by 5 rows, 15 cells.
                    .Cells(rowIndex, colIndex).ResetBorder()
                Next
            Next

        End With
    End Sub

    Public Shared Sub ClearRowBorderLine(ByRef spd As FpSpread, ByVal y1 As Integer, Optional ByVal y2 As Integer = -1)
        With spd.ActiveSheet
            ' ClearRowBorderLine is called with RowCount - 1 as y2. On an empty sheet that is -1,
            ' which would turn into row 0 below, so this early exit keeps Rows(0) from being
            ' reached.
            If .RowCount = 0 Then
                Exit Sub
            End If

            If y2 = -1 Then y2 = y1

            Dim rowIndex As Integer

            For rowIndex = y1 To y2
                .Rows(rowIndex).ResetBorder()
            Next

        End With
    End Sub

    ''' <summary>
    ''' Chỉnh độ rộng cột theo enum
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="columnWidth">Enum Quy chế chỉnh rộng</param>
    ''' <param name="spreadColumn">Enum quy chế SprColumnIndex cần chỉnh quy chế rộng</param>
    Public Shared Sub WideSpreadCell(ByVal spd As FpSpread, ByVal columnWidth As Type, ByVal spreadColumn As Type)
        Dim columnindex, width As Integer
        Dim objName As String
        For Each objName In [Enum].GetNames(columnWidth)
            ' Each name in the width enum must also exist in the column enum, or Enum.Parse throws
            ' ArgumentException. For example, a width member Amount = 120 paired with a column
            ' member Amount = 3 sets column 3 to 120.
            columnindex = [Enum].Parse(spreadColumn, objName)
            width = [Enum].Parse(columnWidth, objName)
            spd.ActiveSheet.Columns(columnindex).Width = width
        Next
    End Sub
    ''' <summary>
    ''' Chỉnh độ rộng của cột theo enum
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="columnNarrow">Enum Quy chế chỉnh hẹp</param>
    ''' <param name="spreadColumn">Enum quy chế SprColumnIndex cần chỉnh quy chế rộng</param>
    Public Shared Sub NarrowSpreadCell(ByVal spd As FpSpread, ByVal columnNarrow As Type, ByVal spreadColumn As Type)
        Dim columnindex As Integer
        Dim objName As String
        For Each objName In [Enum].GetNames(columnNarrow)
            ' Only the names of columnNarrow are used and its values are ignored. Width 0 keeps
            ' the column in the sheet but takes up no space.
            columnindex = [Enum].Parse(spreadColumn, objName)
            spd.ActiveSheet.Columns(columnindex).Width = 0
        Next
    End Sub
    ''' <summary>
    ''' Chỉnh độ rộng của cột theo int
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="ColParam">Int Quy chế chỉnh rộng</param>
    Public Shared Sub NarrowSpreadCell(ByVal spd As FpSpread, ByVal ParamArray ColParam As Integer())
        Dim columnindex As Integer
        For Each columnindex In ColParam

            spd.ActiveSheet.Columns(columnindex).Width = 0
        Next
    End Sub
    ''' <summary>
    ''' Ẩn cột theo param
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="ColParam">Int Quy chế chỉnh rộng</param>
    Public Shared Sub HideSpreadCol(ByVal spd As FpSpread, ByVal ParamArray ColParam As Integer())
        Dim columnindex As Integer
        For Each columnindex In ColParam
            spd.ActiveSheet.Columns(columnindex).Visible = False
        Next
    End Sub
    ''' <summary>
    ''' Ẩn cột theo enum
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="columnHide">Enum Quy chế chỉnh ẩn</param>
    ''' <param name="spreadColumn">Enum quy chế SprColumnIndex cần ẩn</param>
    Public Shared Sub HideSpreadCol(ByVal spd As FpSpread, ByVal columnHide As Type, ByVal spreadColumn As Type)
        Dim columnindex As Integer
        Dim objName As String
        For Each objName In [Enum].GetNames(columnHide)
            ' This hides the column through Visible rather than by setting its width to 0, so the
            ' column's width setting is kept.
            columnindex = [Enum].Parse(spreadColumn, objName)
            spd.ActiveSheet.Columns(columnindex).Visible = False
        Next
    End Sub
    ''' <summary>
    ''' Bind Databale vào lưới
    ''' </summary>
    ''' <param name="spd">Lưới</param>
    ''' <param name="dt">Databale</param>
    Public Shared Sub SpreadDataBind(ByRef spd As FpSpread, ByVal dt As DataTable)
        With spd.ActiveSheet
            ' These two flags are set before DataSource so they are in place when the table is
            ' bound. The column types come from the DataTable, and the header text is not replaced
            ' by the table's column names.
            .DataAutoCellTypes = True
            .DataAutoHeadings = False
            .DataSource = dt
        End With

    End Sub

    Public Shared Sub SetErrorCellColor(ByRef cell As Cell)
        ' This color is cleared by the ClearError* helpers below, and also by SetColorLeaveCell
        ' when the user leaves the cell.
        cell.BackColor = Color.Salmon
    End Sub

    Public Shared Sub ClearErrorCellColor(ByRef spd As FpSpread, ByVal x1 As Integer, ByVal y1 As Integer, _
                     Optional ByVal x2 As Integer = -1, Optional ByVal y2 As Integer = -1)
        With spd.ActiveSheet
            If x2 = -1 Then x2 = x1
            If y2 = -1 Then y2 = y1

            Dim colIndex As Integer
            Dim rowIndex As Integer

            For colIndex = x1 To x2
                For rowIndex = y1 To y2
                    ' Resetting the cell's own color lets the column or row back color show again.
                    .Cells(rowIndex, colIndex).ResetBackColor()
                Next
            Next
        End With
    End Sub

    Public Shared Sub ClearErrorChildCellColor(ByRef spd As SheetView, ByVal x1 As Integer, ByVal y1 As Integer, _
                     Optional ByVal x2 As Integer = -1, Optional ByVal y2 As Integer = -1)
        With spd
            If x2 = -1 Then x2 = x1
            If y2 = -1 Then y2 = y1

            Dim colIndex As Integer
            Dim rowIndex As Integer

            For colIndex = x1 To x2
                For rowIndex = y1 To y2
                    .Cells(rowIndex, colIndex).ResetBackColor()
                Next
            Next
        End With
    End Sub

    Public Shared Sub ClearViewErrorCellColor(ByRef spd As SheetView, ByVal x1 As Integer, ByVal y1 As Integer, _
                    Optional ByVal x2 As Integer = -1, Optional ByVal y2 As Integer = -1)
        With spd
            If x2 = -1 Then x2 = x1
            If y2 = -1 Then y2 = y1

            Dim colIndex As Integer
            Dim rowIndex As Integer

            For colIndex = x1 To x2
                For rowIndex = y1 To y2
                    .Cells(rowIndex, colIndex).ResetBackColor()
                Next
            Next
        End With
    End Sub
    ''' <summary>
    '''Thiết lập Checkbox Column
    ''' </summary>
    ''' <param name="col">Column</param>
    ''' <param name="fpTrueText">Chữ khi TRUE</param>
    ''' <param name="fpFalseText">Chữ khi FALSE</param>
    ''' <param name="isLocked">Khóa</param>
    ''' <param name="HAlign">Căn lề trái</param>
    ''' <param name="VAlign">Căn lề dưới</param>
    ''' <param name="colWidth">Độ rộng column</param>
    Public Shared Sub CheckBoxColumnSettings(ByRef col As Column, _
                                             Optional ByVal fpTrueText As String = "", _
                                             Optional ByVal fpFalseText As String = "", _
                                             Optional ByVal isLocked As Boolean = False, _
                                             Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                             Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                             Optional ByVal colWidth As Integer = 40)
        Dim cty As New CheckBoxCellType
        With cty
            .TextTrue = fpTrueText
            .TextFalse = fpFalseText
        End With

        With col
            ' The empty true and false texts by default leave the box with no caption.
            .CellType = cty
            .Width = colWidth
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
        End With
    End Sub
    Public Shared Sub CheckBoxColumnSettings(ByVal useWidth As Boolean, ByRef col As Column, _
                                         Optional ByVal fpTrueText As String = "", _
                                         Optional ByVal fpFalseText As String = "", _
                                         Optional ByVal isLocked As Boolean = False, _
                                         Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                         Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                         Optional ByVal colWidth As Integer = 40)
        Dim cty As New CheckBoxCellType
        With cty
            .TextTrue = fpTrueText
            .TextFalse = fpFalseText
        End With

        With col
            .CellType = cty
            If useWidth Then .Width = colWidth
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
        End With
    End Sub
    ''' <summary>
    '''Thiết lập Button Column
    ''' </summary>
    ''' <param name="col">Column</param>
    ''' <param name="fpBtnText">Chữ trên nút</param>
    ''' <param name="fpImage">Hình trên nút</param>
    ''' <param name="isLocked">Khóa</param>
    ''' <param name="HAlign">Căn lề trái</param>
    ''' <param name="VAlign">Căn lề dưới</param>
    Public Shared Sub ButtonColumnSettings(ByRef col As Column, _
                                               Optional ByVal fpBtnText As String = "", _
                                               Optional ByVal fpImage As System.Drawing.Image = Nothing, _
                                               Optional ByVal isLocked As Boolean = False, _
                                               Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                               Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center)
        Dim cty As New ButtonCellType
        With cty
            .Text = fpBtnText
            ' Picture can be Nothing, and then the button shows only its text.
            .Picture = fpImage
        End With

        With col
            .CellType = cty
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
        End With
    End Sub
    ''' <summary>
    '''Thiết lập Combobox Column
    ''' </summary>
    ''' <param name="col">Column</param>
    ''' <param name="fpItem">Display item</param>
    ''' <param name="fpItemData">Data source item, default=Nothing, có thể = fpItem nếu c# dùng dãy 0,1,2. VB=0,1,2</param>
    ''' <param name="EValue">Giá trị trả, default=Index</param>
    ''' <param name="isLocked">Khóa</param>
    ''' <param name="HAlign">Căn lề trái</param>
    ''' <param name="VAlign">Căn lề dưới</param>
    Public Shared Sub ComboBoxColumnSettings(ByRef col As Column, _
                                             ByVal fpItem() As String, _
                                             Optional ByVal fpItemData() As String = Nothing, _
                                             Optional ByVal EValue As FarPoint.Win.Spread.CellType.EditorValue = EditorValue.Index, _
                                             Optional ByVal isLocked As Boolean = False, _
                                             Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                             Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                             Optional ByVal intMaxDrop As Integer = 8, _
                                             Optional ByVal intListWidth As Integer = -1)
        ' The new cell type is assigned to the whole column at the end of this method.
        Dim cty As New ComboBoxCellType
        With cty

            .Items = fpItem         'Hiển thị
            ' ItemData gives one value per entry in Items, so both arrays should be the same
            ' length.
            .ItemData = fpItemData  'Dãy dữ liệu gắn với Items
            ' With EditorValue.Index the cell holds the zero-based position, so picking "B" from
            ' {"A","B"} stores 1. With EditorValue.ItemData and ItemData {"10","20"} it stores
            ' "20".
            .EditorValue = EValue   'Giá trị trả khi nhấn Items
            .AcceptsArrowKeys = FarPoint.Win.SuperEdit.AcceptsArrowKeys.Exclusive
            ' With MultiWordCycle, typing letters steps through the items that match them.
            .AutoSearch = AutoSearch.MultiWordCycle
            .ButtonAlign = ButtonAlign.Left
            .CharacterCasing = CharacterCasing.Normal
            .CharacterSet = FarPoint.Win.ComboCharacterSet.Default
            ' Editable False means only items in the list can be chosen, and nothing can be typed
            ' into the cell.
            .Editable = False                                               'Cho phep go Enter
            .ListAlignment = ListAlignment.Left
            .ListOffset = 0
            ' MaxDrop is how many items the drop-down shows before it scrolls.
            .MaxDrop = intMaxDrop    'Item Show Load
            .MaxLength = 255
        End With

        With col
            .CellType = cty
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
            .Font = New Font("MS PGothic", 11.25!)
        End With
    End Sub
    ''' <summary>
    '''Thiết lập Combobox Column
    ''' </summary>
    ''' <param name="col">Column</param>
    ''' <param name="fpItem">Display item</param>
    ''' <param name="fpItemData">Data source item, default=Nothing, có thể = fpItem nếu c# dùng dãy 0,1,2. VB=0,1,2</param>
    ''' <param name="EValue">Giá trị trả, default=Index</param>
    ''' <param name="isLocked">Khóa</param>
    ''' <param name="HAlign">Căn lề trái</param>
    ''' <param name="VAlign">Căn lề dưới</param>
    Public Shared Sub ComboBoxColumnSettings2(ByRef col As Column, _
                                             ByVal fpItem() As String, _
                                             Optional ByVal fpItemData() As String = Nothing, _
                                             Optional ByVal EValue As FarPoint.Win.Spread.CellType.EditorValue = EditorValue.Index, _
                                             Optional ByVal isLocked As Boolean = False, _
                                             Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                             Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                             Optional ByVal intMaxDrop As Integer = 8, _
                                             Optional ByVal intListWidth As Integer = -1, _
                                             Optional ByVal intFontSize As Integer = 11)
        Dim cty As New ComboBoxCellType
        With cty

            .Items = fpItem         'Hiển thị
            .ItemData = fpItemData  'Dãy dữ liệu gắn với Items
            .EditorValue = EValue   'Giá trị trả khi nhấn Items
            .AcceptsArrowKeys = FarPoint.Win.SuperEdit.AcceptsArrowKeys.Exclusive
            .AutoSearch = AutoSearch.MultiWordCycle
            .ButtonAlign = ButtonAlign.Left
            .CharacterCasing = CharacterCasing.Normal
            .CharacterSet = FarPoint.Win.ComboCharacterSet.Default
            .Editable = False                                               'Cho phep go Enter
            .ListAlignment = ListAlignment.Left
            .ListOffset = 0
            .MaxDrop = intMaxDrop    'Item Show Load
            .MaxLength = 255
        End With

        With col
            .CellType = cty
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
            ' intFontSize is an Integer, so this overload cannot give the 11.25 size used by
            ' ComboBoxColumnSettings. Its default of 11 draws slightly smaller.
            .Font = New Font("MS PGothic", intFontSize)
        End With
    End Sub
#Region "KD"
    ''' <summary>
    '''Thiết lập Combobox Column
    ''' </summary>
    ''' <param name="fpCell">Cell</param>
    ''' <param name="fpItem">Display item</param>
    ''' <param name="fpItemData">Data source item, default=Nothing, có thể = fpItem nếu c# dùng dãy 0,1,2. VB=0,1,2</param>
    ''' <param name="EValue">Giá trị trả, default=Index</param>
    ''' <param name="isLocked">Khóa</param>
    ''' <param name="HAlign">Căn lề trái</param>
    ''' <param name="VAlign">Căn lề dưới</param>
    Public Shared Sub ComboBoxColumnSettings3(ByRef fpCell As Cell, _
                                            ByVal fpItem() As String, _
                                            Optional ByVal fpItemData() As String = Nothing, _
                                            Optional ByVal EValue As FarPoint.Win.Spread.CellType.EditorValue = EditorValue.Index, _
                                            Optional ByVal isLocked As Boolean = False, _
                                            Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                            Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                            Optional ByVal intMaxDrop As Integer = 8, _
                                            Optional ByVal intListWidth As Integer = -1, _
                                            Optional ByVal intFontSize As Integer = 11, _
                                            Optional ByVal RowSpan As Integer = 1, _
                                            Optional ByVal ColSpan As Integer = 1)
        Dim cty As New ComboBoxCellType
        With cty

            .Items = fpItem         'Hiển thị
            .ItemData = fpItemData  'Dãy dữ liệu gắn với Items
            .EditorValue = EValue   'Giá trị trả khi nhấn Items
            .AcceptsArrowKeys = FarPoint.Win.SuperEdit.AcceptsArrowKeys.Exclusive
            .AutoSearch = AutoSearch.MultiWordCycle
            .ButtonAlign = ButtonAlign.Left
            .CharacterCasing = CharacterCasing.Normal
            .CharacterSet = FarPoint.Win.ComboCharacterSet.Default
            .Editable = False                                               'Cho phep go Enter
            .ListAlignment = ListAlignment.Left
            .ListOffset = 0
            .MaxDrop = intMaxDrop    'Item Show Load
            .MaxLength = 255
        End With

        With fpCell
            .CellType = cty
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' Spans are only set when they are above 1, so a value of 1 or less leaves the cell's
            ' current span as it is.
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
    ''' <summary>
    '''Thiết lập MultiOption Column
    ''' </summary>
    ''' <param name="col">Column</param>
    ''' <param name="fpItem">Display item</param>
    ''' <param name="fpItemData">Data source item, default=Nothing, có thể = fpItem nếu c# dùng dãy 0,1,2. VB=0,1,2</param>
    ''' <param name="EValue">Giá trị trả, default=Index</param>
    ''' <param name="isLocked">Khóa</param>
    ''' <param name="HAlign">Căn lề trái</param>
    ''' <param name="VAlign">Căn lề dưới</param>
    Public Shared Sub MultiOptionColumnSettings(ByRef col As Column, _
                                                ByVal fpItem() As String, _
                                                Optional ByVal fpItemData() As String = Nothing, _
                                                Optional ByVal EValue As FarPoint.Win.Spread.CellType.EditorValue = EditorValue.Index, _
                                                Optional ByVal Otation As RadioOrientation = RadioOrientation.Horizontal, _
                                                Optional ByVal isLocked As Boolean = False, _
                                                Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                                Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center)
        Dim cty As New MultiOptionCellType
        With cty
            .Items = fpItem         'Hiển thị
            .ItemData = fpItemData  'Dãy dữ liệu gắn với Items
            ' As with the combo box, Index stores the zero-based position of the chosen option,
            ' and ItemData stores the matching ItemData entry.
            .EditorValue = EValue   'Giá trị trả khi nhấn Items
            .Orientation = Otation
        End With

        With col
            .CellType = cty
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
        End With
    End Sub

    ''' <summary>
    '''Thiết lập condition Column dạng Text
    ''' </summary>
    ''' <param name="fpColumn">Column</param>
    ''' <param name="isLocked">Khóa</param>
    ''' <param name="colWidth">Độ rộng Column</param>
    ''' <param name="isVisible">Ẩn</param>
    ''' <param name="MaxLength">Kích thước tối đa ký tự nhập</param>
    ''' <param name="HAlign">Vị trí căn trái </param>
    ''' <param name="VAlign">Vị trí căn dưới</param>
    ''' <param name="AllowWrap">cho phép xuống dòng trong hộp text </param>
    Public Shared Sub TextColumnSettings(ByRef fpColumn As Column, _
                                         Optional ByVal isLocked As Boolean = False, _
                                         Optional ByVal colWidth As Integer = 80, _
                                         Optional ByVal isVisible As Boolean = True, _
                                         Optional ByVal MaxLength As Integer = 0, _
                                         Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
                                         Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                         Optional ByVal AllowWrap As Boolean = False, _
                                         Optional ByVal isPFont As Boolean = False, _
                                         Optional ByVal FontSize As Decimal = 11.25D, _
                                         Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.AllIME, _
                                         Optional ByVal CellColor As KnownColor = KnownColor.White)


        Dim c As New TextCellType
        With c
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With


        With fpColumn
            .CellType = c
            .Width = colWidth

            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Visible = isVisible
            ' MS PGothic is the proportional face and MS Gothic is the fixed-width one. FontSize
            ' is a Decimal and is narrowed to Single for the Font constructor.
            If (isPFont) Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If

            ' This color is set on the column, so it is what shows after a cell-level
            ' ResetBackColor.
            .BackColor = Color.FromKnownColor(CellColor)
        End With
    End Sub
    Public Shared Sub TextColumnSettingsG(ByRef fpColumn As Column, _
                                         Optional ByVal isLocked As Boolean = False, _
                                         Optional ByVal colWidth As Integer = 80, _
                                         Optional ByVal isVisible As Boolean = True, _
                                         Optional ByVal MaxLength As Integer = 0, _
                                         Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
                                         Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                         Optional ByVal AllowWrap As Boolean = False, _
                                         Optional ByVal isPFont As Boolean = False, _
                                         Optional ByVal FontSize As Decimal = 11.25D, _
                                         Optional ByVal CharaSet As CellType.CharacterSet = CellType.CharacterSet.AllIME, _
                                         Optional ByVal CellColor As KnownColor = KnownColor.White)


        Dim c As New CellType.TextCellType
        With c
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With


        With fpColumn
            .CellType = c
            .Width = colWidth

            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Visible = isVisible
            If (isPFont) Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If

            .BackColor = Color.FromKnownColor(CellColor)
        End With
    End Sub

    ''' <summary>
    '''Thiết lập condition Column dạng Curency
    ''' </summary>
    ''' <param name="fpColumn">Column</param>
    ''' <param name="isLocked">Khóa</param>
    ''' <param name="colWidth">Độ rộng Column</param>
    ''' <param name="DecSize">Độ dài số thập phân </param>
    ''' <param name="MaxValue">Giá trị lớn nhất cho phép </param>
    ''' <param name="MinValue">Giá trị nhỏ nhất cho phép</param>
    ''' <param name="HAlign">Vị trí căn trái </param>
    ''' <param name="VAlign">Vị trí căn dưới</param>
    ''' <param name="AllowWrap">cho phép xuống dòng trong hộp text </param>
    ''' <param name="FormulaString">Chuỗi công thức </param>
    Public Shared Sub CurrencyColumnSettings(ByRef fpColumn As Column, _
                                             Optional ByVal isLocked As Boolean = False, _
                                             Optional ByVal colWidth As Integer = 80, _
                                             Optional ByVal DecSize As Integer = 0, _
                                             Optional ByVal MaxValue As Decimal = Decimal.MaxValue, _
                                             Optional ByVal MinValue As Decimal = Decimal.MinValue, _
                                             Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Right, _
                                             Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                             Optional ByVal AllowWrap As Boolean = False, _
                                             Optional ByVal FormulaString As String = "", _
                                             Optional ByVal isPFont As Boolean = False, _
                                             Optional ByVal FontSize As Decimal = 11.25D, _
                                             Optional ByVal ShowZero As Boolean = True, _
                                             Optional ByVal CellColor As KnownColor = KnownColor.White)

        Dim c As New CurrencyCellType
        With c
            .WordWrap = AllowWrap
            .DecimalPlaces = DecSize
            ' Decimal.MaxValue and Decimal.MinValue stand for "no limit", so the cell type's own
            ' limits stay in force unless the caller passes a real bound.
            If (Not MaxValue.Equals(Decimal.MaxValue)) Then
                .MaximumValue = MaxValue
            End If
            If (Not MinValue.Equals(Decimal.MinValue)) Then
                .MinimumValue = MinValue
            End If
            .NegativeRed = True
            ' With the separator shown, 1234567 is displayed as 1,234,567, and negative values are
            ' drawn in red.
            .Separator = ","
            .ShowCurrencySymbol = False
            .ShowSeparator = True
            ' With ShowZero False, 0.5 shows without its leading zero and decimals are not padded.
            ' With True and DecSize 2, 0.5 shows as 0.50.
            If Not ShowZero Then
                .LeadingZero = FarPoint.Win.Spread.CellType.LeadingZero.No
                .FixedPoint = False
            Else
                .LeadingZero = FarPoint.Win.Spread.CellType.LeadingZero.Yes
                .FixedPoint = True
            End If
        End With


        With fpColumn
            .CellType = c
            .Width = colWidth

            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' An empty FormulaString leaves any formula already on the column in place.
            If FormulaString <> "" Then
                .Formula = FormulaString
            End If
            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
            .BackColor = Color.FromKnownColor(CellColor)
        End With
    End Sub

    ''' <summary>
    '''Thiết lập condition Column dạng Date
    ''' </summary>
    ''' <param name="fpColumn">Column</param>
    ''' <param name="isLocked">Khóa</param>
    ''' <param name="colWidth">Độ rộng Column</param>
    ''' <param name="HAlign">Vị trí căn trái </param>
    ''' <param name="VAlign">Vị trí căn dưới</param>
    ''' <param name="AllowWrap">cho phép xuống dòng trong hộp text </param>
    Public Shared Sub DateColumnSettings(ByRef fpColumn As Column, _
                                         Optional ByVal isLocked As Boolean = False, _
                                         Optional ByVal colWidth As Integer = 80, _
                                         Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
                                         Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                         Optional ByVal AllowWrap As Boolean = False, _
                                         Optional ByVal RowSpan As Integer = 1, _
                                         Optional ByVal ColSpan As Integer = 1, _
                                         Optional ByVal isPFont As Boolean = False, _
                                         Optional ByVal FontSize As Decimal = 11.25D, _
                                         Optional ByVal CellColor As KnownColor = KnownColor.White)

        Dim c As New DateTimeCellType
        With c
            ' The empty AM and PM strings leave no AM/PM marker in the displayed value.
            .AMString = String.Empty
            .PMString = String.Empty
            ' Dates outside this minimum and maximum are not accepted in the cell.
            .MinimumDate = #1/1/1951#
            .MaximumDate = #12/31/2099#
            .WordWrap = AllowWrap
            .DateSeparator = "/"
            .TimeSeparator = ":"
        End With

        With fpColumn
            .CellType = c
            .Width = colWidth
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If (isPFont) Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
            .BackColor = Color.FromKnownColor(CellColor)
        End With
    End Sub
End Class

End Namespace
