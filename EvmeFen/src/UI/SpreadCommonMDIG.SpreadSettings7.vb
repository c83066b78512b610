' Applies one fixed look and set of key bindings to a FarPoint Spread grid in a single shared
' call. It first sets control-wide options (edit mode, split boxes, border, scroll bars, focus
' frame) and blanks the built-in actions of function keys, the menu key, clipboard/undo shortcuts
' and Escape in two input maps. It then styles only the sheet that is active at call time: grid
' lines, optional row clearing, selection colors, row heights, cell borders, the column and row
' header renderers and fonts, the top-left corner, and optional alternating row colors. One header
' color is built from the three R/G/B integers and reused for the renderers and back colors of
' both headers and the corner.
Option Strict Off
Imports System.Windows.Forms
Imports FarPoint.Win

Namespace UI
Partial Public Class SpreadCommonMDIG


    ''' <summary>
    ''' スプレッドの初期設定を行う
    ''' </summary>
    ''' <param name="spd">対象のスプレット</param>
    ''' <param name="isBackColorSetting">背景色交互表示をする</param>
    ''' <param name="isHeadBackColorR">ヘッダのバックカラーR</param>
    ''' <param name="isHeadBackColorG">ヘッダのバックカラーG</param>
    ''' <param name="isHeadBackColorB">ヘッダのバックカラーB</param>
    ''' <param name="isSetClearRowCount">行数クリア可否</param>
    ''' <param name="isSelectionBackColor">選択範囲の色</param>
    ''' <param name="isFontSize">フォントサイズ</param>
    ''' <remarks>行クリアあり／交互表示なし（デフォルト）</remarks>
    Public Shared Sub SpreadSettings7(ByRef spd As FarPoint.Win.Spread.FpSpread,
                                     Optional isBackColorSetting As Boolean = False,
                                     Optional isHeadBackColorR As Integer = 255,
                                     Optional isHeadBackColorG As Integer = 255,
                                     Optional isHeadBackColorB As Integer = 255,
                                     Optional isSetClearRowCount As Boolean = True,
                                     Optional isSelectionBackColor As Boolean = True,
                                     Optional isFontSize As Integer = 9,
                                     Optional ByVal HorizontalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = _
                                     FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded,
                                     Optional ByVal VerticalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = _
                                     FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded,
                                     Optional ByVal ColumnHeaderVisible As Boolean = True,
                                     Optional ByVal RowHeaderVisible As Boolean = True,
                                     Optional ByVal WordWrap As Boolean = False)

        'スプレット全般

        With spd
            ' EditModeReplace makes a keystroke typed into a cell replace its content, and
            ' EditModePermanent False means edit mode is not kept after the user leaves the cell.
            .EditModeReplace = True
            .EditModePermanent = False
            ' Both split boxes are turned off, so the user cannot split the view into separate
            ' scrolling panes.
            .ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
            .RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            ' A zero margin lets the grid sit flush against neighbouring controls in the parent
            ' layout.
            .Margin = New Padding(0, 0, 0, 0)

            '横スクロールバー
            .HorizontalScrollBarPolicy = HorizontalScrollBarPolicy

            '縦スクロールバー
            .VerticalScrollBarPolicy = VerticalScrollBarPolicy

            ''フォーカスインデケータの色の表示色設定
            Dim cfi As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(Color.DarkBlue, 1)
            ' The current cell is outlined by a solid dark blue frame 1 pixel wide instead of the
            ' default focus indicator.
            .FocusRenderer = cfi

            ' USERINPUTモードでのインプットマップ処理
            Dim imUser As FarPoint.Win.Spread.InputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
            ' The WhenAncestorOfFocused map is used while a child of the grid, such as a cell
            ' editor, has focus, so these bindings govern keys pressed during editing; the map is
            ' only changed when the grid returns one.
            If Not IsNothing(imUser) Then
                ' Mapping F1 to F12 and the Apps key to SpreadActions.None stops the grid from
                ' running its own action for them.
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)

                ' Ctrl+Y, Ctrl+Z, Ctrl+C, Ctrl+X, Ctrl+V, Ctrl+Insert and Shift+Insert are
                ' blanked, so the grid performs no undo, redo, copy, cut or paste from the
                ' keyboard.
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)
                ' With Escape mapped to None, the grid takes no action of its own for Escape while
                ' a cell is being edited.
                imUser.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
            End If

            ' NONモードでのインプットマップ処理
            Dim imNon As FarPoint.Win.Spread.InputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
            ' The WhenFocused map applies when the grid itself has focus and no cell is being
            ' edited; it receives the same keys as the map above, so keep both lists in step or a
            ' key will behave differently in and out of edit mode.
            If Not IsNothing(imNon) Then
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)

                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)

                ' Escape is also blanked outside edit mode, matching the editing map.
                imNon.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)

            End If
        End With

        'シートビュー全般
        With spd.ActiveSheet

            ' A single GridLine instance is shared by the cell vertical lines and all header
            ' lines; the cell horizontal grid line is not set here, and row separators come from
            ' the default cell border set further down.
            Dim _gridLine As FarPoint.Win.Spread.GridLine

            _gridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, Color.RosyBrown)

            .VerticalGridLine = _gridLine

            .ColumnHeader.VerticalGridLine = _gridLine
            .ColumnHeader.HorizontalGridLine = _gridLine

            .RowHeader.VerticalGridLine = _gridLine
            .RowHeader.HorizontalGridLine = _gridLine

            ' With the default True every row of the active sheet is discarded; pass False to
            ' restyle a sheet that already holds data.
            If isSetClearRowCount = True Then
                .RowCount = 0 'クリアする
            End If

            ' The area beyond the last row and column is painted white, so it matches the default
            ' cell background.
            .GrayAreaBackColor = Color.White

            Dim sel As Color
            ' Both branches use MultiRange selection and differ only in how selected cells are
            ' drawn.
            If isSelectionBackColor = True Then
                .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.SelectionColors
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.MultiRange
                .SelectionBackColor = Color.SkyBlue
            Else
                ''黒線の反転色を非表示（クルクルといった表示が発生します）
                .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.SelectionUI

                ''複数範囲選択
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.MultiRange

                ' sel is never assigned, so this sets SelectionBackColor to the default Color
                ' value, Color.Empty.
                .SelectionBackColor = sel

            End If


            ''オートサイズ無効
            .DataAutoSizeColumns = False

            ' Data rows and column header rows get the same 18-pixel default height; rows or
            ' headers sized later override this default.
            .Rows.Default.Height = 18
            .ColumnHeader.Rows.Default.Height = 18
            ''ヘッダー表示設定
            .ColumnHeaderVisible = ColumnHeaderVisible

            ''行番号表示設定
            .RowHeaderVisible = RowHeaderVisible

            ' The border arguments are color, width 1, then left, top, right and bottom flags, so
            ' each cell draws only its right and bottom edges and neighbouring cells never draw
            ' the same line twice.
            .DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)
            .DefaultStyle.BackColor = Color.White
            .DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center

            ''デフォルト
            Dim colHeaderRenderer As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer(
                    ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                    Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
               ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                Color.RosyBrown)
            ' RGB packs the components as R + G*256 + B*65536 and FromOle turns that back into a
            ' Color; with the defaults 255, 255, 255 the value is &HFFFFFF, white. The renderer is
            ' cast to FpButton to reach WordWrap, and only the column header follows the WordWrap
            ' argument.
            CType(colHeaderRenderer, FarPoint.Win.FpButton).WordWrap = WordWrap
            ' The column header uses a row header renderer type, built with the same colors as the
            ' row header below.
            .ColumnHeader.DefaultStyle.Renderer = colHeaderRenderer


            ' A zero-width border leaves the header edges to the renderer and the header grid
            ' lines.
            .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
            .ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
            .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            .ColumnHeader.DefaultStyle.ForeColor = Color.Black
            ' A new Font is created from isFontSize, read as a size in points, so a call with 12
            ' gives 12-point header text; the data cells keep their own font.
            .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)

            ''デフォルト
            Dim rowHeaderRenderer As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer(
                ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                Color.RosyBrown)
            ' Row header text never wraps, whatever value is passed for WordWrap.
            CType(rowHeaderRenderer, FarPoint.Win.FpButton).WordWrap = False
            .RowHeader.DefaultStyle.Renderer = rowHeaderRenderer
            .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
            .RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
            ' The row header back color equals the renderer colors, so the header looks the same
            ' whichever of them is painted.
            .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            .RowHeader.DefaultStyle.ForeColor = Color.Black
            ' The row header font matches the column header font, size included.
            .RowHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)

            ''左上
            .SheetCornerStyle.Renderer = New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer(
                ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)),
                Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
            ' The corner uses the same right-and-bottom-only border pattern as the data cells, so
            ' it lines up with both headers.
            .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)
            .SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
            .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            ' The corner text is drawn in white, unlike the black used for header text.
            .SheetCornerStyle.ForeColor = Color.White

            Dim _cornerGridLine As FarPoint.Win.Spread.GridLine
            ' No color is given here, unlike the cell grid line built at the top of this block, so
            ' these corner lines use the GridLine default color.
            _cornerGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat)
            .SheetCornerHorizontalGridLine = _cornerGridLine
            ' The same instance serves as both corner grid lines, so both always look alike.
            .SheetCornerVerticalGridLine = _cornerGridLine


            If isBackColorSetting = True Then   ' 1行おきに交互の色で表示   
                ' A count of 2 makes the colors alternate, so row 0 is white, row 1 azure, row 2
                ' white, and so on; when the flag is False the sheet's existing AlternatingRows
                ' setup is left as it was.
                .AlternatingRows.Count = 2
                .AlternatingRows(0).BackColor = Color.White
                .AlternatingRows(1).BackColor = Color.Azure
            End If

        End With
    End Sub

End Class
End Namespace
