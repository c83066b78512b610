' Shared helpers that give FarPoint Spread grids a common look and behaviour, and that set up
' their columns and cells. Grid setup runs first: SpreadSettings styles a main grid's active sheet
' and, by default, empties it, while SpreadChildSettings styles a child sheet from its creation
' event. Key-mapping methods then change what Enter and the function keys do. Cursor-tracking and
' error-colour methods paint cells and later reset them. The column and cell methods each build a
' fresh cell type and apply it with alignment, lock state, font and spans. No state is shared;
' every method changes only the control, sheet, column or cell passed in.
Option Explicit On
Option Strict On


Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Data.SqlClient
Imports FarPoint.Win.Spread.Model

Namespace UI
''' <summary>
''' Holds only Shared members, so callers use the methods through the class name and never hold an
''' instance.
''' </summary>
Public Class SpreadCommonNew

    ''' <summary>
    ''' A private constructor stops code outside the class from creating instances, since no member
    ''' uses instance state.
    ''' </summary>
    Private Sub New()

    End Sub

#Region " 列挙型"
    ''' <summary>
    ''' isTrue is 0 and isFalse is 1. This does not match VB Boolean conversion, where CInt(True) is
    ''' -1 and CInt(False) is 0, so compare against these members rather than casting a Boolean.
    ''' </summary>
    Public Enum TrueFalseFlg
        isTrue = 0
        isFalse = 1
    End Enum

    ''' <summary>
    ''' Each member has an explicit number, so code that compares or stores these values depends on
    ''' the numbers staying as they are. None of the methods in this class reads them.
    ''' </summary>
    Public Enum UpdateFlg
        NonUpdate = 0
        isUpdate = 1
        Insert = 2
        Delete = 3
    End Enum
#End Region

#Region "Spread共通設定"
    ''' <summary>
    ''' Spread共通設定
    ''' </summary>
    ''' <param name="spd">対象Spread</param>
    Public Shared Sub SpreadSettings(ByRef spd As FpSpread, _
                                     Optional ByVal isBackColorSetting As Boolean = True, _
                                     Optional ByVal isHeadBackColorR As Integer = 255, _
                                     Optional ByVal isHeadBackColorG As Integer = 255, _
                                     Optional ByVal isHeadBackColorB As Integer = 255, _
                                     Optional ByVal isSetClearRowCount As Boolean = True, _
                                     Optional ByVal isSelectionBackColor As Boolean = True)

        ' Sets control-level behaviour first, then styles only the sheet that is active at call
        ' time; other sheets in the control keep their own settings. The header colour parameters
        ' default to 255, which gives white headers.
        With spd

            ' With EditModeReplace, typing into a cell replaces its text rather than adding to it.
            ' With EditModePermanent off, the editor closes when the user leaves the cell.
            .EditModeReplace = True
            .EditModePermanent = False
            ' The split boxes are never offered, so the user cannot divide the grid into separate
            ' scrolling panes.
            .ColumnSplitBoxPolicy = SplitBoxPolicy.Never
            .RowSplitBoxPolicy = SplitBoxPolicy.Never
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .Margin = New Padding(0, 0, 0, 0)
            ' Draws the focused cell with a solid 1-pixel orange frame. SetBorderLeaveCell uses
            ' the same colour, at 2 pixels, for its cursor border.
            .FocusRenderer = New SolidFocusIndicatorRenderer(Color.Orange, 1)

            Dim im As InputMap

            'IME設定
            im = .GetInputMap(Spread.InputMapMode.WhenAncestorOfFocused)
            ' GetInputMap can return Nothing, so the key bindings are added only when a map
            ' exists.
            If Not IsNothing(im) Then
                ' F1 to F12 are bound to SpreadActions.None in the map that applies while the grid
                ' or one of its children, such as a cell editor, has focus. The grid therefore
                ' takes no built-in action on these keys. Ctrl+C is then bound to clipboard copy
                ' in the same map.
                im.Put(New Keystroke(Keys.F1, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F2, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F3, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F4, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F5, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F6, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F7, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F8, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F9, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F10, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F11, Keys.None), SpreadActions.None)
                im.Put(New Keystroke(Keys.F12, Keys.None), SpreadActions.None)
                ' Standard Copy keystroke
                im.Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.ClipboardCopy)
            End If

            ' Every style below goes on the sheet that is active now. A sheet added or activated
            ' later does not get these settings unless this method is called again.
            With .ActiveSheet

                ' Flat RosyBrown grid lines on the data area and both headers. The cell borders
                ' set further down use the same colour, so lines and borders look alike.
                .VerticalGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
                .ColumnHeader.VerticalGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
                .ColumnHeader.HorizontalGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
                .RowHeader.VerticalGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
                .RowHeader.HorizontalGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
                ' Setting RowCount to 0 throws away every existing row, and the default is True.
                ' Call this before loading or adding rows, or pass False when re-styling a grid
                ' that already holds data.
                If isSetClearRowCount Then
                    .RowCount = 0
                End If
                .GrayAreaBackColor = Color.White
                ' The first branch paints selections with the renderer in SkyBlue. The second uses
                ' plain selection colours with no back colour. Both branches allow several
                ' separate ranges to be selected at once.
                If isSelectionBackColor Then
                    .SelectionStyle = SelectionStyles.SelectionRenderer
                    .SelectionPolicy = SelectionPolicy.MultiRange
                    .SelectionBackColor = Color.SkyBlue
                Else
                    .SelectionStyle = SelectionStyles.SelectionColors
                    .SelectionPolicy = SelectionPolicy.MultiRange
                    ' Color is a structure, so Nothing here gives Color.Empty, which leaves no
                    ' back colour set for the selection.
                    .SelectionBackColor = Nothing
                End If
                ' Automatic column sizing is off, so binding data later keeps the widths set by
                ' the column-setting methods.
                .DataAutoSizeColumns = False
                ' Data rows are fixed at 20 pixels and column header rows at 40.
                ' SpreadChildSettings uses 18 for both.
                .Rows.Default.Height = 20
                .ColumnHeader.Rows.Default.Height = 40
                .ColumnHeaderVisible = True
                .RowHeaderVisible = True
                ' The cell border takes a thickness of 1 and four edge flags, so only the flagged
                ' edges are drawn around each data cell.
                .DefaultStyle.Border = New LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .DefaultStyle.BackColor = Color.White
                .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Top
                .ColumnHeader.DefaultStyle.Border = New LineBorder(Color.RosyBrown, 0)
                .ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                ' RGB packs the three parameters into an OLE colour integer, and
                ' ColorTranslator.FromOle turns that into a Color. For example, (200, 220, 255)
                ' gives a pale blue, and the 255 defaults give white. The row header and the sheet
                ' corner below use the same colour.
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .ColumnHeader.DefaultStyle.ForeColor = Color.Black
                .ColumnHeader.DefaultStyle.Font = New Font("MS Gothic", 11.25F)
                .RowHeader.DefaultStyle.Border = New LineBorder(Color.RosyBrown, 0)
                .RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .RowHeader.DefaultStyle.ForeColor = Color.Black
                .RowHeader.DefaultStyle.Font = New Font("MS Gothic", 11.25F)
                ' The sheet corner gets the same edge border as data cells and the same colour as
                ' the headers, so the top-left corner matches both header strips.
                .SheetCornerStyle.Border = New LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .SheetCornerStyle.ForeColor = Color.Black
                .SheetCornerHorizontalGridLine = New GridLine(GridLineType.Flat)
                .SheetCornerVerticalGridLine = New GridLine(GridLineType.Flat)

                ' With two alternating row styles, rows 0, 2, 4 are white and rows 1, 3, 5 are
                ' azure. With isBackColorSetting False, the sheet's existing alternating settings
                ' stay as they are.
                If isBackColorSetting Then
                    .AlternatingRows.Count = 2
                    .AlternatingRows(0).BackColor = System.Drawing.Color.White
                    .AlternatingRows(1).BackColor = System.Drawing.Color.Azure
                End If

            End With

        End With

    End Sub


    ''' <summary>
    ''' Spread共通設定
    ''' </summary>
    ''' <param name="spdChild">対象SpreadChildView</param>
    Public Shared Sub SpreadChildSettings(ByRef spdChild As ChildViewCreatedEventArgs, _
                                          Optional ByVal isBackColorSetting As Boolean = True, _
                                          Optional ByVal isHeadBackColorR As Integer = 255, _
                                          Optional ByVal isHeadBackColorG As Integer = 255, _
                                          Optional ByVal isHeadBackColorB As Integer = 255, _
                                          Optional ByVal isFontSize As Integer = 11, _
                                          Optional ByVal RowHeaderVisible As Boolean = True, _
                                          Optional ByVal ColumnHeaderVisible As Boolean = True, _
                                          Optional ByVal OperationMode As OperationMode = Spread.OperationMode.Normal)

        'Child
        With spdChild.SheetView

            ' Works on the child sheet handed over in ChildViewCreatedEventArgs, so call it from
            ' the handler of that event. OperationMode defaults to Normal. Unlike SpreadSettings,
            ' this method never clears rows and lets the caller choose header visibility and font
            ' size.
            .OperationMode = OperationMode
            .VerticalGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
            .ColumnHeader.VerticalGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
            .ColumnHeader.HorizontalGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
            .RowHeader.VerticalGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)
            .RowHeader.HorizontalGridLine = New GridLine(GridLineType.Flat, Color.RosyBrown)

            .GrayAreaBackColor = Color.White
            ' Child sheets always use plain selection colours and allow one rectangular range,
            ' where SpreadSettings allows several ranges.
            .SelectionStyle = SelectionStyles.SelectionColors
            .SelectionPolicy = SelectionPolicy.Range
            .SelectionBackColor = Color.SkyBlue

            .DataAutoSizeColumns = False
            ' Data rows and header rows are both 18 pixels high. SpreadChildSettings sets this
            ' together with font size isFontSize (11 by default), so a larger font may need taller
            ' rows.
            .Rows.Default.Height = 18
            .ColumnHeader.Rows.Default.Height = 18
            .ColumnHeaderVisible = ColumnHeaderVisible
            .RowHeaderVisible = RowHeaderVisible
            .DefaultStyle.Border = New LineBorder(Color.RosyBrown, 1, False, False, True, True)
            .DefaultStyle.BackColor = Color.White
            .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Top

            ' The enhanced header renderer takes six colours. Five are fixed; the second is the
            ' caller's header colour, built from the same RGB parameters as the header BackColor
            ' below. Word wrap is then turned off, so each header caption stays on one line.
            Dim fst1 As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer( _
                                                                  ColorTranslator.FromOle(RGB(187, 196, 209)), _
                                                                  ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                  Color.RosyBrown, _
                                                                  ColorTranslator.FromOle(RGB(241, 192, 92)), _
                                                                  ColorTranslator.FromOle(RGB(255, 213, 141)), _
                                                                  ColorTranslator.FromOle(RGB(242, 149, 54)))
            fst1.WordWrap = False
            .ColumnHeader.DefaultStyle.Renderer = fst1
            .ColumnHeader.DefaultStyle.Border = New LineBorder(Color.RosyBrown, 0)
            .ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
            .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            .ColumnHeader.DefaultStyle.ForeColor = Color.Black
            ' isFontSize is an Integer and widens to the Single size that the Font constructor
            ' takes. The proportional font is used here, while SpreadSettings uses the fixed-pitch
            ' one.
            .ColumnHeader.DefaultStyle.Font = New System.Drawing.Font("MS PGothic", isFontSize)
            ' Sets the first column header row to 18 pixels in addition to the default row height
            ' set earlier.
            .ColumnHeader.Rows(0).Height = 18

            ' A second renderer is built with the same colours for the row header, so the column
            ' and row headers each hold their own renderer instance.
            Dim fst2 As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer( _
                                                                  ColorTranslator.FromOle(RGB(187, 196, 209)), _
                                                                  ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                  Color.RosyBrown, _
                                                                  ColorTranslator.FromOle(RGB(241, 192, 92)), _
                                                                  ColorTranslator.FromOle(RGB(255, 213, 141)), _
                                                                  ColorTranslator.FromOle(RGB(242, 149, 54)))
            fst2.WordWrap = False
            .RowHeader.DefaultStyle.Renderer = fst2
            .RowHeader.DefaultStyle.Border = New LineBorder(Color.RosyBrown, 0)
            .RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
            .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            .RowHeader.DefaultStyle.ForeColor = Color.Black
            .RowHeader.DefaultStyle.Font = New System.Drawing.Font("MS PGothic", isFontSize)

            ' The corner renderer takes two fixed colours and the caller's header colour, so the
            ' corner blends with both headers.
            Dim fst3 As New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer( _
                                                             ColorTranslator.FromOle(RGB(140, 161, 182)), _
                                                             Color.RosyBrown, _
                                                             ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
            .SheetCornerStyle.Renderer = fst3
            .SheetCornerStyle.Border = New LineBorder(Color.RosyBrown, 0)
            .SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.Center
            .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            .SheetCornerStyle.ForeColor = Color.Black
            .SheetCornerHorizontalGridLine = New GridLine(GridLineType.Flat)
            .SheetCornerVerticalGridLine = New GridLine(GridLineType.Flat)

            ' Same two-colour alternation as in SpreadSettings: even rows white, odd rows azure.
            If isBackColorSetting Then
                .AlternatingRows.Count = 2
                .AlternatingRows(0).BackColor = System.Drawing.Color.White
                .AlternatingRows(1).BackColor = System.Drawing.Color.Azure
            End If

        End With

    End Sub

#End Region

#Region "Enterキー押下"
    ''' <summary>
    ''' Changes only the Enter and Shift+Enter bindings. Every other key keeps the mapping it had,
    ''' including the function-key mappings set by SpreadSettings.
    ''' </summary>
    Public Shared Sub SetSpreadMoveToNextColumn(ByRef spd As FpSpread)

        With spd

            Dim im As InputMap = New InputMap
            'ReadOnlyOff状態の時、Enter押下で右に移動、Shift+Enter押下で左に移動する
            im = .GetInputMap(Spread.InputMapMode.WhenFocused)
            ' The WhenFocused map applies while the grid itself has focus. The
            ' WhenAncestorOfFocused map below applies while a child control such as the cell
            ' editor has focus. Both maps are set so that Enter moves the cursor the same way
            ' whether or not a cell is being edited.
            If Not IsNothing(im) Then
                ' The Wrap actions move to the next row's first column from the last column, and
                ' Shift+Enter moves back to the previous row's last column from the first column.
                im.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextColumnWrap)
                im.Put(New Keystroke(Keys.Enter, Keys.Shift), SpreadActions.MoveToPreviousColumnWrap)
            End If

            im = .GetInputMap(Spread.InputMapMode.WhenAncestorOfFocused)
            If Not IsNothing(im) Then
                im.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextColumnWrap)
                im.Put(New Keystroke(Keys.Enter, Keys.Shift), SpreadActions.MoveToPreviousColumnWrap)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Enterキー押下時の動き
    ''' </summary>
    ''' <param name="spd">対象Spread</param>
    Public Shared Sub SetSpreadMoveToNextRow(ByRef spd As FpSpread)

        ' Works like SetSpreadMoveToNextColumn but moves by row. Whichever of the two methods runs
        ' last decides what Enter does, because both write the same keystrokes into the same two
        ' maps.
        With spd

            Dim im As InputMap = New InputMap
            'ReadOnlyOff状態の時、Enter押下で下に移動、Shift+Enter押下で上に移動する
            im = .GetInputMap(Spread.InputMapMode.WhenFocused)
            If Not IsNothing(im) Then
                ' MoveToNextRowWrap steps down, and from the last row it wraps to the next column;
                ' Shift+Enter goes the other way.
                im.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextRowWrap)
                im.Put(New Keystroke(Keys.Enter, Keys.Shift), SpreadActions.MoveToPreviousRowWrap)
            End If

            im = .GetInputMap(Spread.InputMapMode.WhenAncestorOfFocused)
            If Not IsNothing(im) Then
                im.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.MoveToNextRowWrap)
                im.Put(New Keystroke(Keys.Enter, Keys.Shift), SpreadActions.MoveToPreviousRowWrap)
            End If

        End With

    End Sub
#End Region

#Region "カーソル移動を追跡して緑色にする"
    ''' <summary>
    ''' Meant to be called as the cursor moves from (intRow, intColumn) to (intNewRow,
    ''' intNewColumn). It removes the cell-level back colour from the old cell, which shows the
    ''' column or row colour again, and paints the new cell SkyBlue.
    ''' </summary>
    Public Shared Sub SetColorLeaveCell(ByRef spd As FpSpread, _
                                         ByVal intRow As Integer, _
                                         ByVal intColumn As Integer, _
                                         ByVal intNewRow As Integer, _
                                         ByVal intNewColumn As Integer, _
                                         Optional ByVal isPassTopRow As Boolean = False)
        With spd
            ' With isPassTopRow False, the old cell is always reset. With isPassTopRow True, row 0
            ' is left alone. For example, moving from row 0 to row 3 with isPassTopRow True leaves
            ' row 0's colour as it is and paints row 3.
            If (isPassTopRow = False) Or (intRow > 0) Then
                .ActiveSheet.Cells(intRow, intColumn).ResetBackColor()
            End If
            ' The same rule protects row 0 as the destination: with isPassTopRow True and
            ' intNewRow 0, nothing is painted.
            If (isPassTopRow = False) Or (intNewRow > 0) Then
                .ActiveSheet.Cells(intNewRow, intNewColumn).BackColor = Color.SkyBlue
            End If
        End With
    End Sub
#End Region

#Region "カーソル移動を追跡して枠線をオレンジにする"
    ''' <summary>
    ''' Puts a 2-pixel orange border on the new cell. First it passes the whole sheet, column 0 to
    ''' the last column and row 0 to the last row, to SpreadCommonNew.ClearCellBorderLine.
    ''' </summary>
    Public Shared Sub SetBorderLeaveCell(ByRef spd As FpSpread, _
                                         ByVal intRow As Integer, _
                                         ByVal intColumn As Integer, _
                                         ByVal intNewRow As Integer, _
                                         ByVal intNewColumn As Integer)
        ' One LineBorder is created per call and is given only to the new cell.
        Dim Border1 As LineBorder = New LineBorder(Color.Orange, 2)
        With spd
            ' Every cell's border is reset before the new one is drawn, so at most one cell
            ' carries the orange border afterwards. This also removes borders that other code set
            ' on individual cells.
            SpreadCommonNew.ClearCellBorderLine(spd, 0, 0, .ActiveSheet.ColumnCount - 1, .ActiveSheet.RowCount - 1)
            ' The border is drawn only when intNewRow is inside the sheet. For example, with 5
            ' rows, row 5 gets no border, while rows 0 to 4 do.
            If intNewRow < .ActiveSheet.RowCount Then
                .ActiveSheet.Cells(intNewRow, intNewColumn).Border = Border1
            End If
        End With
    End Sub
#End Region

#Region "IMEモード制御"
    ''' <summary>
    ''' IMEモード制御
    ''' </summary>
    ''' <param name="spd">対象Spread</param>
    ''' <param name="intRow">対象行</param>
    ''' <param name="intColumn">対象列</param>
    ''' <param name="strOnOff">ONOFF設定</param>
    ''' <param name="SelectIME">IME設定</param>
    Public Shared Sub SetIMEEnterCell(ByRef spd As FpSpread, _
                                      ByVal intRow As Integer, _
                                      ByVal intColumn As Integer, _
                                      Optional ByVal strOnOff As String = "ON", _
                                      Optional ByVal SelectIME As System.Windows.Forms.ImeMode = System.Windows.Forms.ImeMode.[On])
        ' When the entered cell is a text cell, IME is switched on or off from strOnOff. Any other
        ' cell type always turns IME off.
        Dim cellTextType As TextCellType
        With spd

            If TypeOf .ActiveSheet.GetCellType(intRow, intColumn) Is TextCellType Then
                ' Only the exact string "ON" counts as on; any other value, including "on", takes
                ' the off branch.
                If strOnOff = "ON" Then
                    spd.ImeMode = SelectIME
                Else
                    ' In the off branch the cell's own text type is changed to accept the Char
                    ' character set and then set back on the cell. This way the restriction also
                    ' holds at cell level from then on.
                    spd.ImeMode = System.Windows.Forms.ImeMode.Off
                    'Charcterset Setting
                    cellTextType = New TextCellType
                    ' The TypeOf test above guarantees that this cast succeeds.
                    cellTextType = CType(.ActiveSheet.GetCellType(intRow, intColumn), TextCellType)
                    cellTextType.CharacterSet = CharacterSet.Char
                    .ActiveSheet.Cells(intRow, intColumn).CellType = cellTextType
                End If
            Else
                spd.ImeMode = System.Windows.Forms.ImeMode.Off
            End If

        End With
    End Sub
#End Region

#Region "罫線を消す"
    ''' <summary>
    ''' 罫線を消す
    ''' </summary>
    ''' <param name="spd">対象Spread</param>
    ''' <param name="x1">開始列</param>
    ''' <param name="y1">開始行</param>
    ''' <param name="x2">終了列</param>
    ''' <param name="y2">終了行</param>
    Public Shared Sub ClearCellBorderLine(ByRef spd As FpSpread, _
                                      ByVal x1 As Integer, _
                                      ByVal y1 As Integer, _
                                      Optional ByVal x2 As Integer = -1, _
                                      Optional ByVal y2 As Integer = -1)

        ' Resets the border on each cell in the rectangle: columns x1 to x2 and rows y1 to y2,
        ' inclusive.
        With spd.ActiveSheet

            ' An empty sheet returns at once, so no cell is touched when there are no rows.
            If .RowCount = 0 Then
                Return
            End If

            Dim x, y As Integer

            ' An end value of -1, whether omitted or passed, means a single column or row. For
            ' example, ClearCellBorderLine(spd, 2, 4) resets only the cell at row 4, column 2.
            If x2 = -1 Then
                x2 = x1
            End If

            If y2 = -1 Then
                y2 = y1
            End If

            ' The outer loop runs over columns and the inner loop over rows, and Cells takes row
            ' first. If x2 < x1 or y2 < y1 (other than -1), the loops do not run.
            For x = x1 To x2
                For y = y1 To y2
                    .Cells(y, x).ResetBorder()
                Next
            Next

        End With

    End Sub


#End Region

#Region "Spread固定長セルの幅を広げる"
    ''' <summary>
    ''' Reads every member name of the columnWidth enum, looks up the member with the same name in
    ''' spreadColumn to get a column index, and uses columnWidth's own value as the width. For
    ''' example, a member Amount = 120 in columnWidth and Amount = 3 in spreadColumn sets column 3
    ''' to 120.
    ''' </summary>
    Public Shared Sub WideSpreadCell(ByVal spd As FpSpread, ByVal columnWidth As Type, ByVal spreadColumn As Type)

        Dim colNumber As Integer
        Dim enumName As String
        Dim wideLength As Integer

        For Each enumName In System.Enum.GetNames(columnWidth)

            ' Enum.Parse throws ArgumentException when spreadColumn has no member with that name,
            ' so every name in columnWidth must also exist in spreadColumn.
            colNumber = CType(System.Enum.Parse(spreadColumn, enumName), Integer)
            wideLength = CType(System.Enum.Parse(columnWidth, enumName), Integer)
            spd.ActiveSheet.Columns(colNumber).Width = wideLength

        Next

    End Sub
#End Region

#Region "Spread固定長セルの幅を狭める"
    ''' <summary>
    ''' Matches names like WideSpreadCell, but sets each matched column's width to 0. The column
    ''' stays Visible, so it still counts as a column and keeps its data.
    ''' </summary>
    Public Shared Sub NarrowSpreadCell(ByVal spd As FpSpread, ByVal columnNarrow As Type, ByVal spreadColumn As Type)

        Dim colNumber As Integer
        Dim enumName As String

        For Each enumName In System.Enum.GetNames(columnNarrow)

            colNumber = CType(System.Enum.Parse(spreadColumn, enumName), Integer)
            spd.ActiveSheet.Columns(colNumber).Width = 0

        Next

    End Sub

    ''' <summary>
    ''' This overload takes column indexes directly. Each index must exist on the active sheet.
    ''' </summary>
    Public Shared Sub NarrowSpreadCell(ByVal spd As FpSpread, ByVal ParamArray ColParam() As Integer)
        Dim intX As Integer
        For Each intX In ColParam
            spd.ActiveSheet.Columns(intX).Width = 0
        Next
    End Sub
#End Region

#Region "指定したSpread列を非表示"
    ''' <summary>
    ''' 指定したSpread列を非表示
    ''' </summary>
    ''' <param name="spd">対象Spread</param>
    ''' <param name="ColParam">削除列</param>
    Public Shared Sub HideSpreadCol(ByVal spd As FpSpread, ByVal ParamArray ColParam() As Integer)
        ' Unlike NarrowSpreadCell, this sets Visible to False rather than the width to 0. The
        ' stored width is therefore kept for when the column is shown again.
        Dim intX As Integer
        For Each intX In ColParam
            spd.ActiveSheet.Columns(intX).Visible = False
        Next
    End Sub

    ''' <summary>
    ''' Only the names in columnHide matter; their values are ignored. Each name is looked up in
    ''' spreadColumn to find the column to hide, and Enum.Parse throws when a name is missing.
    ''' </summary>
    Public Shared Sub HideSpreadCol(ByVal spd As FpSpread, _
                                    ByVal columnHide As Type, _
                                    ByVal spreadColumn As Type)

        Dim colNumber As Integer
        Dim enumName As String

        For Each enumName In System.Enum.GetNames(columnHide)

            colNumber = CType(System.Enum.Parse(spreadColumn, enumName), Integer)
            spd.ActiveSheet.Columns(colNumber).Visible = False

        Next
    End Sub
#End Region

#Region "SpreadにDataBind"
    ''' <summary>
    ''' SpreadにDataBind
    ''' </summary>
    ''' <param name="spd">対象Spread</param>
    ''' <param name="dt">DataTable</param>
    ''' <remarks></remarks>
    Public Shared Sub SpreadDataBind(ByRef spd As FpSpread, ByVal dt As DataTable)
        ' Both data flags are set before DataSource, so they apply when the table is bound. Cell
        ' types come from the DataTable's column types, and the headers do not take the DataColumn
        ' names.
        With spd.ActiveSheet
            .DataAutoCellTypes = True
            .DataAutoHeadings = False
            .DataSource = dt
        End With
    End Sub
#End Region

#Region "Spreadエラーセル色設定"
    ''' <summary>
    ''' Spreadエラーセル色設定（セル指定）
    ''' </summary>
    ''' <param name="cell">対象セル</param>
    ''' <remarks></remarks>
    Public Shared Sub SetErrorCellColor(ByRef cell As Cell)
        ' Marks a single cell in Salmon. The ClearError methods below undo it by resetting cell
        ' back colours.
        cell.BackColor = Color.Salmon
    End Sub

    ''' <summary>
    ''' Spreadエラーセル色クリア
    ''' </summary>
    ''' <param name="spd">対象Spread</param>
    ''' <param name="x1">開始列</param>
    ''' <param name="y1">開始行</param>
    ''' <param name="x2">終了列</param>
    ''' <param name="y2">終了行</param>
    ''' <remarks></remarks>
    Public Shared Sub ClearErrorCellColor(ByRef spd As FpSpread, _
                                      ByVal x1 As Integer, _
                                      ByVal y1 As Integer, _
                                      Optional ByVal x2 As Integer = -1, _
                                      Optional ByVal y2 As Integer = -1)

        ' Resets the back colour across columns x1 to x2 and rows y1 to y2, with the same -1
        ' single-cell rule as ClearCellBorderLine. Unlike that method, there is no empty-sheet
        ' check, so the caller must pass ranges that exist.
        With spd.ActiveSheet

            Dim x, y As Integer

            If x2 = -1 Then
                x2 = x1
            End If

            If y2 = -1 Then
                y2 = y1
            End If

            ' ResetBackColor removes any cell-level colour, not only Salmon. A cell painted
            ' SkyBlue by SetColorLeaveCell is cleared as well.
            For x = x1 To x2
                For y = y1 To y2
                    .Cells(y, x).ResetBackColor()
                Next
            Next

        End With

    End Sub

    ''' <summary>
    ''' Spread Child エラーセル色クリア
    ''' </summary>
    ''' <param name="spd">対象Spread</param>
    ''' <param name="x1">開始列</param>
    ''' <param name="y1">開始行</param>
    ''' <param name="x2">終了列</param>
    ''' <param name="y2">終了行</param>
    ''' <remarks></remarks>
    Public Shared Sub ClearErrorChildCellColor(ByRef spd As SheetView, _
                                      ByVal x1 As Integer, _
                                      ByVal y1 As Integer, _
                                      Optional ByVal x2 As Integer = -1, _
                                      Optional ByVal y2 As Integer = -1)

        ' Same clearing as ClearErrorCellColor, but it takes a SheetView directly, so it can be
        ' used on a child sheet that the control's ActiveSheet does not reach.
        With spd

            Dim x, y As Integer

            If x2 = -1 Then
                x2 = x1
            End If

            If y2 = -1 Then
                y2 = y1
            End If

            For x = x1 To x2
                For y = y1 To y2
                    .Cells(y, x).ResetBackColor()
                Next
            Next

        End With

    End Sub

    ''' <summary>
    ''' エラーセル色クリア
    ''' </summary>
    ''' <param name="spd">対象Spread</param>
    ''' <param name="x1">開始列</param>
    ''' <param name="y1">開始行</param>
    ''' <param name="x2">終了列</param>
    ''' <param name="y2">終了行</param>
    ''' <remarks></remarks>
    Public Shared Sub ClearViewErrorCellColor(ByRef spd As SheetView, _
                                       ByVal x1 As Integer, _
                                       ByVal y1 As Integer, _
                                       Optional ByVal x2 As Integer = -1, _
                                       Optional ByVal y2 As Integer = -1)

        ' Identical in behaviour to ClearErrorChildCellColor; either can be used for any
        ' SheetView.
        With spd

            Dim x, y As Integer

            If x2 = -1 Then
                x2 = x1
            End If

            If y2 = -1 Then
                y2 = y1
            End If

            For x = x1 To x2
                For y = y1 To y2
                    .Cells(y, x).ResetBackColor()
                Next
            Next

        End With

    End Sub
#End Region

#Region "Spread列（CheckBox）・列設定"
    ''' <summary>
    ''' Spreadを（CheckBox）にする
    ''' </summary>
    ''' <param name="col">対象列</param>
    ''' <param name="fpTrueText">列タイトル（True）</param>
    ''' <param name="fpFalseText">列タイトル（False）</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="colWidth">列幅</param>
    ''' <remarks></remarks>
    Public Shared Overloads Sub CheckBoxColumnSettings(ByRef col As Column, _
                                             Optional ByVal fpTrueText As String = "", _
                                             Optional ByVal fpFalseText As String = "", _
                                              Optional ByVal isLocked As Boolean = False, _
                                             Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                             Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                             Optional ByVal colWidth As Integer = 40)
        ' A new CheckBoxCellType is created for each call, so columns configured separately do not
        ' share a cell type. Empty caption strings show the box with no text beside it.
        Dim fpCelltype As CheckBoxCellType = New CheckBoxCellType
        With fpCelltype
            .TextTrue = fpTrueText
            .TextFalse = fpFalseText
        End With

        With col
            ' The width is always set, 40 by default. Use the overload that takes useWidth to keep
            ' an existing width.
            .CellType = fpCelltype
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
            .Width = colWidth
        End With
    End Sub

    Public Shared Overloads Sub CheckBoxColumnSettings(ByVal useWidth As Boolean, _
                                             ByRef col As Column, _
                                             Optional ByVal fpTrueText As String = "", _
                                             Optional ByVal fpFalseText As String = "", _
                                              Optional ByVal isLocked As Boolean = False, _
                                             Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                             Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                             Optional ByVal colWidth As Integer = 40)
        ' Same as the overload above, except that the width is changed only when useWidth is True.
        Dim fpCelltype As CheckBoxCellType = New CheckBoxCellType
        With fpCelltype
            .TextTrue = fpTrueText
            .TextFalse = fpFalseText
        End With

        With col
            .CellType = fpCelltype
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
            If useWidth Then
                .Width = colWidth
            End If
        End With
    End Sub
#End Region

#Region "Spread列（Button）・列設定"
    ''' <summary>
    ''' Spreadを（Button）にする
    ''' </summary>
    ''' <param name="col">対象列</param>
    ''' <param name="fpBtnText">列タイトル</param>
    ''' <param name="fpImage">画像設定</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <remarks></remarks>
    Public Shared Sub ButtonColumnSettings(ByRef col As Column, _
                                       Optional ByVal fpBtnText As String = "", _
                                       Optional ByVal fpImage As System.Drawing.Image = Nothing, _
                                       Optional ByVal isLocked As Boolean = False, _
                                       Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                       Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center)
        ' Both the caption and the image go on the button. The image defaults to Nothing, which
        ' gives a text-only button.
        Dim fpCelltype As ButtonCellType = New ButtonCellType
        With fpCelltype
            .Text = fpBtnText
            .Picture = fpImage
        End With

        With col
            .CellType = fpCelltype
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
        End With
    End Sub

#End Region

#Region "Spread列（ComboBox）・列設定"
    ''' <summary>
    ''' Spreadを（ComboBox）にする
    ''' </summary>
    ''' <param name="col">対象列</param>
    ''' <param name="fpItem">表示用:Text</param>
    ''' <param name="fpItemData">内部データ:Value</param>
    ''' <param name="EValue">Value設定</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="intMaxDrop">表示数</param>
    ''' <param name="intListWidth">一覧の幅</param>
    ''' <remarks></remarks>
    Public Shared Sub ComboBoxColumnSettings(ByRef col As Column, _
                                             ByVal fpItem() As String, _
                                             Optional ByVal fpItemData() As String = Nothing, _
                                             Optional ByVal EValue As EditorValue = EditorValue.Index, _
                                             Optional ByVal isLocked As Boolean = False, _
                                             Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                             Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                             Optional ByVal intMaxDrop As Integer = 8, _
                                             Optional ByVal intListWidth As Integer = -1)

        ' The display items and the item data are assigned as given. With the default
        ' EditorValue.Index, the cell's value is the chosen item's position rather than its text.
        Dim fpCelltype As ComboBoxCellType = New ComboBoxCellType
        With fpCelltype
            .Items = fpItem
            .ItemData = fpItemData
            .EditorValue = EValue
            .AcceptsArrowKeys = FarPoint.Win.SuperEdit.AcceptsArrowKeys.Both
            .AutoSearch = FarPoint.Win.AutoSearch.Single
            .ButtonAlign = FarPoint.Win.ButtonAlign.Auto
            .CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
            .CharacterSet = FarPoint.Win.ComboCharacterSet.Include
            ' Editable is False, so the user can only pick from the list and cannot type free
            ' text. AutoSearch.Single jumps to an item by its first character.
            .Editable = False
            .ListAlignment = FarPoint.Win.ListAlignment.Left
            .ListOffset = 0
            ' intListWidth -1 and intMaxDrop 8 are passed to the cell type unchanged.
            .ListWidth = intListWidth
            .MaxDrop = intMaxDrop
            .MaxLength = 255
        End With

        With col
            .CellType = fpCelltype
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
            ' The column font is set to the fixed-pitch font at 11.25 points, which matches the
            ' default size used by the other column methods.
            .Font = New Font("MS Gothic", 11.25F)
        End With

    End Sub
#End Region

#Region "Spread列（MultiOption）・列設定"
    ''' <summary>
    ''' Spreadを（MultiOption）にする
    ''' </summary>
    ''' <param name="col">対象列</param>
    ''' <param name="fpItem">表示用:Text</param>
    ''' <param name="fpItemData">内部データ:Value</param>
    ''' <param name="EValue">Value設定</param>
    ''' <param name="Otation">並び順</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <remarks></remarks>
    Public Shared Sub MultiOptionColumnSettings(ByRef col As Column, _
                                               ByVal fpItem() As String, _
                                               Optional ByVal fpItemData() As String = Nothing, _
                                               Optional ByVal EValue As EditorValue = EditorValue.Index, _
                                               Optional ByVal Otation As RadioOrientation = RadioOrientation.Horizontal, _
                                                Optional ByVal isLocked As Boolean = False, _
                                               Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                               Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center)

        ' Builds a radio-button cell from the same item arrays as the combo column. Orientation
        ' chooses a horizontal or vertical button layout.
        Dim fpCelltype As MultiOptionCellType = New MultiOptionCellType
        With fpCelltype
            .Items = fpItem
            .ItemData = fpItemData
            .EditorValue = EValue
            .Orientation = Otation
        End With

        With col
            .CellType = fpCelltype
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Locked = isLocked
        End With

    End Sub
#End Region

#Region "Spread列（TextCellType）・列設定"
    ''' <summary>
    ''' Spreadを（TextCellType）にする
    ''' </summary>
    ''' <param name="fpColumn">対象列</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="MaxLength">文字数</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="AllowWrap">折り返し表示</param>
    ''' <param name="isPFont">フォント</param>
    ''' <param name="FontSize">フォントサイズ</param>
    ''' <param name="CharaSet">対象文字</param>
    ''' <remarks></remarks>
    Public Shared Overloads Sub TextColumnSettings(ByRef fpColumn As FarPoint.Win.Spread.Column, _
                                                    Optional ByVal isLocked As Boolean = False, _
                                                    Optional ByVal colWidth As Integer = 80, _
                                                    Optional ByVal isVisible As Boolean = True, _
                                                    Optional ByVal MaxLength As Integer = 0, _
                                                    Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
                                                    Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                                    Optional ByVal AllowWrap As Boolean = False, _
                                                    Optional ByVal isPFont As Boolean = False, _
                                                    Optional ByVal FontSize As Decimal = 11.25D, _
                                                    Optional ByVal CharaSet As CharacterSet = CharacterSet.Char, _
                                                    Optional ByVal CellColor As KnownColor = KnownColor.White)

        ' The text cell type defaults to the Char character set. The cell-level TextCellSettings
        ' defaults to AllIME instead.
        Dim fpCell As TextCellType = New TextCellType
        With fpCell
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        With fpColumn
            .CellType = fpCell
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Width = colWidth
            .Visible = isVisible
            ' isPFont chooses between the proportional and the fixed-pitch font at FontSize. The
            ' same choice appears in every column and cell method below.
            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
            ' CellColor is a KnownColor, so the back colour is limited to named system colours;
            ' the default is White.
            .BackColor = Color.FromKnownColor(CellColor)
        End With

    End Sub
#End Region

#Region "Spread列（金額）・列設定"
    ''' <summary>
    ''' Spreadを（金額）にする
    ''' </summary>
    ''' <param name="fpColumn">対象列</param>
    ''' <param name="DecSize">小数点桁数</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="AllowWrap">折り返し</param>
    ''' <param name="FormulaString">数式</param>
    ''' <param name="isPFont">フォント</param>
    ''' <param name="ShowZero">ゼロ表示</param>
    ''' <remarks></remarks>
    Public Shared Overloads Sub CurrencyColumnSettings(ByRef fpColumn As FarPoint.Win.Spread.Column, _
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

        ' Numbers show with a comma separator, no currency symbol and negatives in red. Only a
        ' caller-supplied limit is applied.
        Dim fpCell As CurrencyCellType = New CurrencyCellType
        With fpCell
            .WordWrap = AllowWrap
            .DecimalPlaces = DecSize
            ' Decimal.MaxValue and Decimal.MinValue act as "no limit given", so the cell type
            ' keeps its own maximum and minimum. Any other value is applied as the limit.
            If Not MaxValue.Equals(Decimal.MaxValue) Then
                .MaximumValue = MaxValue
            End If
            If Not MinValue.Equals(Decimal.MinValue) Then
                .MinimumValue = MinValue
            End If
            .NegativeRed = True
            .Separator = ","
            .ShowCurrencySymbol = False
            .ShowSeparator = True
            ' With ShowZero False, LeadingZero.No and FixedPoint False are applied, so values are
            ' not padded to DecSize decimal places. With True, values are padded, so 5 with
            ' DecSize 2 shows as 5.00.
            If ShowZero = False Then
                .LeadingZero = LeadingZero.No
                .FixedPoint = False
            Else
                .LeadingZero = LeadingZero.Yes
                .FixedPoint = True
            End If
        End With

        With fpColumn
            .CellType = fpCell
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Width = colWidth
            ' A non-empty FormulaString becomes the column formula. An empty string leaves any
            ' existing formula in place rather than clearing it.
            If FormulaString <> "" Then .Formula = FormulaString
            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
            .BackColor = Color.FromKnownColor(CellColor)

        End With

    End Sub
#End Region

#Region "Spread列（DateTimeCellType）・列設定"

    ''' <summary>
    ''' Spreadを（DateTimeCellType）にする
    ''' </summary>
    ''' <param name="fpColumn">対象列</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="AllowWrap">折り返し</param>
    ''' <param name="RowSpan">結合行数</param>
    ''' <param name="ColSpan">結合列数</param>
    ''' <param name="isPFont">フォント</param>
    ''' <param name="FontSize">フォントサイズ</param>
    ''' <remarks></remarks>
    Public Shared Overloads Sub DateColumnSettings(ByRef fpColumn As Column, _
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

        ' AM and PM strings are empty, so times show no AM or PM marker. The fixed minimum and
        ' maximum dates limit what can be entered.
        Dim fpCell As DateTimeCellType = New DateTimeCellType
        With fpCell
            .AMString = String.Empty
            .PMString = String.Empty
            .MinimumDate = New Date(1951, 1, 1)
            .MaximumDate = New Date(2099, 12, 31)
            .WordWrap = AllowWrap
            .DateSeparator = "/"
            .TimeSeparator = ":"

        End With

        ' RowSpan and ColSpan are accepted but not applied here; spans are set only by the
        ' cell-level methods.
        With fpColumn
            .CellType = fpCell
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Width = colWidth

            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
            .BackColor = Color.FromKnownColor(CellColor)
        End With

    End Sub
#End Region

#Region "Spread列（TextCellType）・列設定（子画面グリッド用）"
    ''' <summary>
    ''' Spreadを（TextCellType）にする
    ''' </summary>
    ''' <param name="fpColumn">対象列</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="MaxLength">文字数</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="AllowWrap">折り返しの有無</param>
    ''' <param name="isPFont">フォント</param>
    ''' <param name="FontSize">フォントサイズ</param>
    ''' <param name="CharaSet">対象文字</param>
    ''' <remarks></remarks>
    Public Shared Overloads Sub TextChildColumnSettings(ByRef fpColumn As FarPoint.Win.Spread.Column, _
                                                    Optional ByVal isLocked As Boolean = False, _
                                                    Optional ByVal colWidth As Integer = 80, _
                                                    Optional ByVal isVisible As Boolean = True, _
                                                    Optional ByVal MaxLength As Integer = 0, _
                                                    Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
                                                    Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                                    Optional ByVal AllowWrap As Boolean = False, _
                                                    Optional ByVal isPFont As Boolean = False, _
                                                    Optional ByVal FontSize As Decimal = 11.25D, _
                                                    Optional ByVal CharaSet As CharacterSet = CharacterSet.Char)

        ' Same as TextColumnSettings except that no back colour is set, so the child sheet keeps
        ' its own colours, including alternating rows.
        Dim fpCell As TextCellType = New TextCellType
        With fpCell
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        With fpColumn
            .CellType = fpCell
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            .Width = colWidth
            .Visible = isVisible
            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
#End Region

#Region "Spreadセル（TXT）設定"

    ''' <summary>
    ''' Spread上でSet可能なセル(TextCell)
    ''' </summary>
    ''' <param name="fpCell">対象セル</param>
    ''' <param name="fpValue">設定値</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="MaxLength">入力可能桁数</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="AllowWrap">折り返しの有無</param>
    ''' <param name="RowSpan">結合する行数</param>
    ''' <param name="ColSpan">結合する列数</param>
    ''' <param name="isPFont">フォント</param>
    ''' <param name="FontSize">フォントサイズ</param>
    ''' <param name="CharaSet">入力可能文字</param>
    Public Shared Overloads Sub TextCellSettings(ByRef fpCell As Cell, _
                                           ByVal fpValue As Object, _
                                           Optional ByVal isLocked As Boolean = False, _
                                           Optional ByVal MaxLength As Integer = 0, _
                                           Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
                                           Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                           Optional ByVal AllowWrap As Boolean = False, _
                                           Optional ByVal RowSpan As Integer = 1, _
                                           Optional ByVal ColSpan As Integer = 1, _
                                           Optional ByVal isPFont As Boolean = False, _
                                           Optional ByVal FontSize As Decimal = 11.25D, _
                                           Optional ByVal CharaSet As CharacterSet = CharacterSet.AllIME)
        ' Configures one cell rather than a column. The character set defaults to AllIME, which is
        ' wider than the Char default of the column methods.
        Dim fpCell1 As TextCellType = New TextCellType
        With fpCell1
            .WordWrap = AllowWrap
            .MaxLength = MaxLength
            .CharacterSet = CharaSet
        End With

        With fpCell
            .CellType = fpCell1
            ' fpValue is stored as the given Object, with no conversion to text.
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            ' Spans are set only when greater than 1. Passing 1 or less leaves any span the cell
            ' already has unchanged rather than resetting it.
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan
            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
        End With
    End Sub
#End Region

#Region "Spreadセル（Number）設定"

    ''' <summary>
    ''' Spread上でSet可能なセル(NumberCell)
    ''' </summary>
    ''' <param name="fpCell">対象セル</param>
    ''' <param name="fpValue">設定値</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="MaxValue">最大値</param>
    ''' <param name="MinValue">最小値</param>
    ''' <param name="DecSize">小数点以下桁数</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="AllowWrap">折り返しの有無</param>
    ''' <param name="RowSpan">結合する行数</param>
    ''' <param name="ColSpan">結合する列数</param>
    ''' <param name="isPFont">フォント</param>
    ''' <param name="FontSize">フォントサイズ</param>
    Public Shared Overloads Sub NumberCellSettings(ByRef fpCell As Cell, _
                                           ByVal fpValue As String, _
                                           Optional ByVal isLocked As Boolean = False, _
                                           Optional ByVal DecSize As Integer = 0, _
                                           Optional ByVal MaxValue As Double = Double.MaxValue, _
                                           Optional ByVal MinValue As Double = Double.MinValue, _
                                           Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Right, _
                                           Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                           Optional ByVal AllowWrap As Boolean = False, _
                                           Optional ByVal RowSpan As Integer = 1, _
                                           Optional ByVal ColSpan As Integer = 1, _
                                           Optional ByVal isPFont As Boolean = False, _
                                           Optional ByVal FontSize As Decimal = 11.25D)

        ' fpValue is a String and is assigned to Value as text.
        Dim fpCell1 As NumberCellType = New NumberCellType
        With fpCell1
            .WordWrap = AllowWrap
            .DecimalPlaces = DecSize
            ' Double.MaxValue and Double.MinValue act as "no limit given", as in
            ' CurrencyColumnSettings, so the number cell type keeps its own range.
            If Not MaxValue.Equals(Double.MaxValue) Then
                .MaximumValue = MaxValue
            End If
            If Not MinValue.Equals(Double.MinValue) Then
                .MinimumValue = MinValue
            End If
            .NegativeRed = True
        End With

        With fpCell
            .CellType = fpCell1
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan
            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
        End With
    End Sub
#End Region

#Region "Spreadセル（金額）設定"

    ''' <summary>
    ''' Spread上でSet可能なセル(Currency)
    ''' </summary>
    ''' <param name="fpCell">対象セル</param>
    ''' <param name="fpValue">設定値</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="MaxValue">最大値</param>
    ''' <param name="MinValue">最小値</param>
    ''' <param name="DecSize">小数点以下桁数</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="AllowWrap">折り返しの有無</param>
    ''' <param name="RowSpan">結合する行数</param>
    ''' <param name="ColSpan">結合する列数</param>
    ''' <param name="FormulaString">計算式</param>
    ''' <param name="isPFont">フォント</param>
    ''' <param name="FontSize">フォントサイズ</param>
    Public Shared Overloads Sub CurrencyCellSettings(ByRef fpCell As Cell, _
                                           ByVal fpValue As Decimal, _
                                           Optional ByVal isLocked As Boolean = False, _
                                           Optional ByVal DecSize As Integer = 0, _
                                           Optional ByVal MaxValue As Decimal = 999999999999D, _
                                           Optional ByVal MinValue As Decimal = -999999999999D, _
                                           Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Right, _
                                           Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                           Optional ByVal AllowWrap As Boolean = False, _
                                           Optional ByVal RowSpan As Integer = 1, _
                                           Optional ByVal ColSpan As Integer = 1, _
                                           Optional ByVal FormulaString As String = "", _
                                           Optional ByVal isPFont As Boolean = False, _
                                           Optional ByVal FontSize As Decimal = 11.25D, _
                                           Optional ByVal ShowZero As Boolean = True, _
                                           Optional ByVal InputZero As Boolean = True)
        ' Unlike CurrencyColumnSettings, the limits are always applied. The defaults of plus and
        ' minus 999999999999 bound input to twelve integer digits.
        Dim fpCell1 As CurrencyCellType = New CurrencyCellType
        With fpCell1
            .WordWrap = AllowWrap
            .DecimalPlaces = DecSize
            .MaximumValue = MaxValue
            .MinimumValue = MinValue
            .NegativeRed = True
            .Separator = ","
            .ShowCurrencySymbol = False
            .ShowSeparator = True
            ' Zero padding is turned off only when ShowZero is False and the value is 0. Any other
            ' value keeps the cell type's own defaults.
            If ShowZero = False And fpValue = 0 Then
                .LeadingZero = LeadingZero.No
                .FixedPoint = False
            End If
        End With

        With fpCell
            .CellType = fpCell1
            .Value = fpValue
            ' A zero is blanked only when ShowZero is False, fpValue is 0, InputZero is True and
            ' the cell is unlocked. For example, a value of 0 in an editable cell becomes empty,
            ' while in a locked cell it stays 0.
            If ShowZero = False And fpValue = 0 And InputZero = True And isLocked = False Then
                .Value = Nothing
            End If
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If FormulaString <> "" Then .Formula = FormulaString
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan
            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
        End With

    End Sub
#End Region

#Region "Spreadセル（DateTimeCellType）設定"
    ''' <summary>
    ''' Spread上でSet可能なセル(DateTimeCellType)
    ''' </summary>
    ''' <param name="fpCell">対象セル</param>
    ''' <param name="fpValue">設定値</param>
    ''' <param name="isLocked">入力制御</param>
    '''<param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="AllowWrap">折り返し</param>
    ''' <param name="RowSpan">結合行数</param>
    ''' <param name="ColSpan">結合列数</param>
    ''' <param name="isPFont">フォント</param>
    ''' <param name="FontSize">フォントサイズ</param>
    Public Shared Overloads Sub DateCellSettings(ByRef fpCell As Cell, _
                                           ByVal fpValue As Date, _
                                           Optional ByVal isLocked As Boolean = False, _
                                           Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
                                           Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                           Optional ByVal AllowWrap As Boolean = False, _
                                           Optional ByVal RowSpan As Integer = 1, _
                                           Optional ByVal ColSpan As Integer = 1, _
                                           Optional ByVal isPFont As Boolean = False, _
                                           Optional ByVal FontSize As Decimal = 11.25D)

        ' Uses the same date cell type set-up as DateColumnSettings, then stores fpValue. Unlike
        ' that method, the spans given here are applied.
        Dim fpCell1 As DateTimeCellType = New DateTimeCellType
        With fpCell1
            .AMString = String.Empty
            .PMString = String.Empty
            .MinimumDate = New Date(1951, 1, 1)
            .MaximumDate = New Date(2099, 12, 31)
            .WordWrap = AllowWrap
            .DateSeparator = "/"
            .TimeSeparator = ":"
        End With

        With fpCell
            .CellType = fpCell1
            ' fpValue is a Date and cannot be Nothing; use DateNullCellSettings for an empty date
            ' cell.
            .Value = fpValue
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan
            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Spreadを（Date）（Null）にする
    ''' </summary>
    ''' <param name="fpCell">対象セル</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="AllowWrap">折り返し</param>
    ''' <param name="RowSpan">結合行数</param>
    ''' <param name="ColSpan">結合列数</param>
    ''' <param name="isPFont">フォント</param>
    ''' <param name="FontSize">フォントサイズ</param>
    Public Shared Overloads Sub DateNullCellSettings(ByRef fpCell As Cell, _
                                               Optional ByVal isLocked As Boolean = False, _
                                               Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Left, _
                                               Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                               Optional ByVal AllowWrap As Boolean = False, _
                                               Optional ByVal RowSpan As Integer = 1, _
                                               Optional ByVal ColSpan As Integer = 1, _
                                               Optional ByVal isPFont As Boolean = False, _
                                               Optional ByVal FontSize As Decimal = 11.25D)

        ' Builds the same date cell type as DateCellSettings but leaves the cell empty, so the
        ' user can fill in a date later.
        Dim fpCell1 As DateTimeCellType = New DateTimeCellType
        With fpCell1
            .AMString = String.Empty
            .PMString = String.Empty
            .MinimumDate = New Date(1951, 1, 1)
            .MaximumDate = New Date(2099, 12, 31)
            .WordWrap = AllowWrap
            .DateSeparator = "/"
            .TimeSeparator = ":"
        End With

        With fpCell
            .CellType = fpCell1
            .Locked = isLocked
            ' Setting Value to Nothing clears any date the cell held before.
            .Value = Nothing
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan
            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
        End With
    End Sub
#End Region

#Region "Spreadセル（ComboBoxCellType）設定"
    ''' <summary>
    ''' Spreadを（ComboBox）にする
    ''' </summary>
    ''' <param name="fpCell">対象セル</param>
    ''' <param name="cbText">内部データ</param>
    ''' <param name="cbValue">表示データ</param>
    ''' <param name="isLocked">入力制御</param>
    ''' <param name="HAlign">水平位置</param>
    ''' <param name="VAlign">垂直位置</param>
    ''' <param name="AllowWrap">折り返し</param>
    ''' <param name="RowSpan">結合行数</param>
    ''' <param name="ColSpan">結合列数</param>
    ''' <param name="isPFont">フォント</param>
    ''' <param name="FontSize">フォントサイズ</param>
    Public Shared Overloads Sub ConboBoxCellSettings(ByRef fpCell As Cell, _
                                           ByVal cbText() As String, _
                                           ByVal cbValue() As String, _
                                           Optional ByVal isLocked As Boolean = False, _
                                           Optional ByVal HAlign As CellHorizontalAlignment = CellHorizontalAlignment.Center, _
                                           Optional ByVal VAlign As CellVerticalAlignment = CellVerticalAlignment.Center, _
                                           Optional ByVal AllowWrap As Boolean = False, _
                                           Optional ByVal RowSpan As Integer = 1, _
                                           Optional ByVal ColSpan As Integer = 1, _
                                           Optional ByVal isPFont As Boolean = False, _
                                           Optional ByVal FontSize As Decimal = 11.25D)
        ' cbText becomes the displayed Items and cbValue the ItemData. With EditorValue.ItemData,
        ' the cell's value is the cbValue entry at the chosen item's position, so both arrays must
        ' line up by index.
        Dim fpCell1 As ComboBoxCellType = New ComboBoxCellType
        With fpCell1
            .Items = cbText
            .ItemData = cbValue
            ' No Value is assigned, so the cell keeps whatever value it already had.
            .EditorValue = FarPoint.Win.Spread.CellType.EditorValue.ItemData
        End With

        With fpCell
            .CellType = fpCell1
            .Locked = isLocked
            .HorizontalAlignment = HAlign
            .VerticalAlignment = VAlign
            If RowSpan > 1 Then .RowSpan = RowSpan
            If ColSpan > 1 Then .ColumnSpan = ColSpan
            If isPFont Then
                .Font = New Font("MS PGothic", FontSize)
            Else
                .Font = New Font("MS Gothic", FontSize)
            End If
        End With
    End Sub
#End Region

End Class
End Namespace
