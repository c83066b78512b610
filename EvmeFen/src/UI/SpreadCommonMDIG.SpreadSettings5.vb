' Applies one fixed look and set of key rules to the Spread grid control passed in by the caller.
' Optional arguments choose the header color, font size, scroll bar policies, column header word
' wrap, row clearing, selection colors and alternating row colors. The single shared method works
' on the control first: edit mode, split boxes, border, scroll bars, focus frame and disabled
' keys. It then works on its active sheet: grid lines, default style, headers, corner and row
' colors. Only the sheet that is active at call time is styled, so sheets added or activated later
' keep their own settings.
Imports FarPoint.Win.Spread
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Excel

Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.DrawingSpace

Namespace UI
    Partial Public Class SpreadCommonMDIG

        ''' <summary>
        ''' The three header color arguments are red, green and blue components combined with RGB,
        ''' and the defaults 255, 255, 255 give white headers. isFontSize is the point size for both
        ''' header fonts. WordWrap affects only the column header renderer.
        ''' </summary>
        Public Shared Sub SpreadSettings5(ByRef spd As FarPoint.Win.Spread.FpSpread, _
                                          Optional ByVal isBackColorSetting As Boolean = True, _
            Optional ByVal isHeadBackColorR As Integer = 255, _
            Optional ByVal isHeadBackColorG As Integer = 255, _
            Optional ByVal isHeadBackColorB As Integer = 255, _
            Optional ByVal isSetClearRowCount As Boolean = True, _
            Optional ByVal isSelectionBackColor As Boolean = True, _
            Optional ByVal isFontSize As Integer = 9, _
            Optional ByVal HorizontalScrollBarPolicy As ScrollBarPolicy = ScrollBarPolicy.AsNeeded, _
            Optional ByVal VerticalScrollBarPolicy As ScrollBarPolicy = ScrollBarPolicy.AsNeeded, _
            Optional ByVal WordWrap As Boolean = False _
        )

            With spd
                ' Typing into a cell starts editing and replaces its contents instead of appending
                ' to them. Because EditModePermanent is off, edit mode ends when the active cell
                ' changes.
                .EditModeReplace = True
                .EditModePermanent = False

                '分割バーの練を禁止
                .ColumnSplitBoxPolicy = SplitBoxPolicy.Never
                .RowSplitBoxPolicy = SplitBoxPolicy.Never

                .BorderStyle = BorderStyle.FixedSingle
                .Margin = New Padding(0, 0, 0, 0)

                ' Inside the With block, the bare names on the right resolve to the parameters of
                ' the same name, while the dotted names on the left are the control's properties.
                .HorizontalScrollBarPolicy = HorizontalScrollBarPolicy
                .VerticalScrollBarPolicy = VerticalScrollBarPolicy

                'フォーカス設定
                Dim isFocusRender As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(System.Drawing.Color.DarkBlue, 1)
                ' A solid dark blue frame one pixel wide marks the active cell.
                .FocusRenderer = isFocusRender


                ' Mapping a keystroke to SpreadActions.None removes the grid's built-in action for
                ' it. The keys are F1 to F12, the context menu key, Ctrl+Y, Ctrl+Z, Ctrl+C,
                ' Ctrl+X, Ctrl+V, Ctrl+Insert, Shift+Insert and Escape, and all of them then do
                ' nothing in the grid. This map applies while a child control of the grid, such as
                ' a cell editor, has focus.
                Dim im2 As FarPoint.Win.Spread.InputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
                ' If no map is returned for this mode, its key bindings are left as they were.
                If Not IsNothing(im2) Then
                    im2.Put(New Keystroke(Keys.F1, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F2, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F3, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F4, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F5, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F6, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F7, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F8, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F9, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F10, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F11, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.F12, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.Y, Keys.Control), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.Z, Keys.Control), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.X, Keys.Control), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)
                End If

                ' The same key list is repeated for the map used while the grid itself has focus.
                ' Keep the two lists in step, or a key is blocked while editing but not otherwise,
                ' or the other way round.
                Dim im1 As FarPoint.Win.Spread.InputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
                If Not IsNothing(im1) Then
                    im1.Put(New Keystroke(Keys.F1, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F2, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F3, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F4, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F5, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F6, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F7, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F8, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F9, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F10, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F11, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.F12, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.Y, Keys.Control), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.Z, Keys.Control), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.X, Keys.Control), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                    im1.Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)

                    im1.Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)
                End If

                With .ActiveSheet


                    ' One flat rosy brown line object is shared by the data area's vertical lines
                    ' and by both header grids.
                    Dim isGridLine5 As New GridLine(GridLineType.Flat, Color.RosyBrown)
                    .VerticalGridLine = isGridLine5
                    .ColumnHeader.VerticalGridLine = isGridLine5
                    .ColumnHeader.HorizontalGridLine = isGridLine5
                    .RowHeader.VerticalGridLine = isGridLine5
                    .RowHeader.HorizontalGridLine = isGridLine5


                    If isSetClearRowCount = True Then
                        ' Setting RowCount to 0 discards every existing row. Pass False to restyle
                        ' a sheet without losing rows it already holds.
                        .RowCount = 0
                    End If


                    ' The empty area beyond the last row and column is painted white, matching the
                    ' cell background.
                    .GrayAreaBackColor = Color.White

                    ' isDefColor is never assigned, so it holds the default Color value, and the
                    ' Else branch sets the selection back color to that.
                    Dim isDefColor As Color

                    If isSelectionBackColor = True Then
                        ' With the flag on, selected cells are drawn by the selection renderer in
                        ' sky blue. Both branches allow selecting a rectangular range of cells.
                        .SelectionStyle = SelectionStyles.SelectionRenderer
                        .SelectionPolicy = SelectionPolicy.Range
                        .SelectionBackColor = Color.SkyBlue
                    Else
                        .SelectionStyle = SelectionStyles.SelectionColors
                        .SelectionPolicy = SelectionPolicy.Range
                        .SelectionBackColor = isDefColor

                    End If

                    '------------------------------------------------------
                    '
                    '   描画倍率設定
                    '
                    '------------------------------------------------------

                    .DataAutoSizeColumns = False

                    ' Column header rows default to 18 pixels high.
                    .ColumnHeader.Rows.Default.Height = 18


                    '       デフォルトスタイル設定
                    .DefaultStyle.Border = New LineBorder(Color.RosyBrown, 1, False, False, True, True)
                    ' The border set just above draws only each data cell's right and bottom
                    ' edges, so neighbouring cells together form a grid without doubled lines.
                    .DefaultStyle.BackColor = Color.White
                    .DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top

                    '------------------------------------------------------
                    '
                    '   ヘッド設定
                    '
                    '------------------------------------------------------

                    'カラムヘッダー
                    Dim isRenderer1 As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer _
                        (ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         Color.RosyBrown, _
                         ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         Color.RosyBrown _
                        )
                    ' The same renderer type serves both headers, with four of its six colors
                    ' taken from the header RGB and two set to rosy brown. Only the column header
                    ' follows the WordWrap argument.
                    isRenderer1.WordWrap() = WordWrap

                    .ColumnHeader.DefaultStyle.Renderer = isRenderer1
                    ' Header cells get a zero-width border, unlike data cells.
                    .ColumnHeader.DefaultStyle.Border = New LineBorder(Color.RosyBrown, 0)
                    .ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center


                    ' RGB packs the components as R + G*256 + B*65536. For example, 200, 220, 240
                    ' gives 200 + 56320 + 15728640 = 15785160, which FromOle turns back into that
                    ' color. RGB treats any argument above 255 as 255.
                    .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                    .ColumnHeader.DefaultStyle.ForeColor = Color.Black
                    ' Both headers use MS PGothic at isFontSize points, which is 9 by default.
                    .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)


                    'ロウヘッダー
                    Dim isRenderer2 As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer _
                        (ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         Color.RosyBrown, _
                         ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         Color.RosyBrown _
                        )

                    ' Row header text never wraps, whatever WordWrap is.
                    isRenderer2.WordWrap() = False
                    .RowHeader.DefaultStyle.Renderer = isRenderer2
                    .RowHeader.DefaultStyle.Border = New LineBorder(Color.RosyBrown, 0)
                    .RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center

                    .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                    .RowHeader.DefaultStyle.ForeColor = Color.Black
                    .RowHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)

                    '左上ボタン
                    Dim isRenderer3 As New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
                    ' The corner renderer uses the header RGB for two of its three colors and rosy
                    ' brown for the other.
                    .SheetCornerStyle.Renderer = isRenderer3

                    .SheetCornerStyle.Border = New LineBorder(Color.RosyBrown, 1, False, False, True, True)
                    .SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.Center

                    .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                    ' Corner text is white, while both headers use black text.
                    .SheetCornerStyle.ForeColor = Color.White

                    '------------------------------------------------------
                    '
                    '   行色設定
                    '
                    '------------------------------------------------------


                    Dim isGridLine11 As New GridLine(GridLineType.Flat)
                    ' The corner grid lines are flat and are built without a color argument.
                    .SheetCornerHorizontalGridLine = isGridLine11
                    .SheetCornerVerticalGridLine = isGridLine11

                    If isBackColorSetting = True Then
                        ' With two alternating styles, even rows (0, 2, 4, and so on) are white
                        ' and odd rows (1, 3, and so on) are azure. When the flag is False, the
                        ' alternating rows are left untouched and rows take the white default
                        ' style background.
                        .AlternatingRows.Count = 2
                        .AlternatingRows(0).BackColor = Color.White
                        .AlternatingRows(1).BackColor = Color.Azure
                    End If


                End With

            End With

        End Sub

    End Class
End Namespace
