' Gives FarPoint Spread grids a common look and common keyboard behaviour. SpreadSettings_Jyoken
' sets up a top-level FpSpread and its active sheet, SpreadChildSettings styles the child sheet
' carried by a ChildViewCreated event, and SetSpreadMoveToNextColumn rebinds Enter. The methods
' keep no state of their own; each writes straight onto the grid passed in, so a later call
' overwrites what an earlier one set. Key handling goes through the grid's two input maps, the one
' used while the grid itself is focused and the one used while a child control such as a cell
' editor is focused, and each remapped key is put into both maps when they exist.
' SpreadSettings_Jyoken never maps the Return key, so SetSpreadMoveToNextColumn gives the same
' result whether it is called before or after it.
Option Explicit On

Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread

Namespace UI

Partial Public Class SpreadCommonMDIG

#Region "内部処理（Spreadの基本操作メソッド）"
    ''' <summary>
    ''' 初期化条件
    ''' </summary>
    ''' <param name="spd"></param>
    ''' <param name="isBackColorSetting"></param>
    ''' <param name="isHeadBackColorR"></param>
    ''' <param name="isHeadBackColorG"></param>
    ''' <param name="isHeadBackColorB"></param>
    ''' <param name="isSetClearRowCount"></param>
    ''' <param name="isSelectionBackColor"></param>
    ''' <param name="isFontSize"></param>
    ''' <param name="WordWrap"></param>
    ''' <remarks>外観の設定　WordWrapにてセルの文字表示で折り返し設定　（例）True @ListHeader_Load  </remarks>
    Public Shared Sub SpreadSettings_Jyoken( _
                ByRef spd As FarPoint.Win.Spread.FpSpread _
                , Optional ByVal isBackColorSetting As Boolean = True _
                , Optional ByVal isHeadBackColorR As Integer = 255 _
                , Optional ByVal isHeadBackColorG As Integer = 255 _
                , Optional ByVal isHeadBackColorB As Integer = 255 _
                , Optional ByVal isSetClearRowCount As Boolean = True _
                , Optional ByVal isSelectionBackColor As Boolean = True _
                , Optional ByVal isFontSize As Decimal = 9 _
                , Optional ByVal WordWrap As Boolean = False)

        ' Every setting is written directly onto the control passed in, and spd is used without
        ' any check, so it must not be Nothing.
        With spd
            .EditModeReplace = True                                       '上書き入力を有効
            .EditModePermanent = False                                    'Permanentモードを無効
            .ColumnSplitBoxPolicy = SplitBoxPolicy.Never                  '列を分割するスプリットボックスは「{Never}を設定 
            .RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never               '行を分割するスプリットボックスは「{Never}を設定 

            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            ' A zero margin on all four sides lets a containing layout panel place the grid flush
            ' against its neighbours.
            CType(spd, System.Windows.Forms.Control).Margin = New Padding(0, 0, 0, 0)
            ' A solid dark blue rectangle, one pixel wide, marks the active cell.
            Dim isFocusIndicatorRenderer As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(System.Drawing.Color.DarkBlue, 1)
            .FocusRenderer = isFocusIndicatorRenderer

            'Excelモード　入力モード時の上下左右の移動は部長の「Y」のShift+Enterの制御設定
            Dim isExcelMode As InputMap
            ' This map is consulted while a child control of the grid, such as an open cell
            ' editor, holds focus; if it comes back as Nothing, the whole block is skipped and
            ' every key keeps its default action.
            isExcelMode = .GetInputMap(InputMapMode.WhenAncestorOfFocused)
            If Not IsNothing(isExcelMode) Then
                ' With Keys.None as the modifier, each entry covers only the bare key.
                ' SpreadActions.None makes the grid ignore it. The same key with Shift, Ctrl or
                ' Alt keeps its default mapping.
                isExcelMode.Put(New Keystroke(Keys.F1, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F2, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F3, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F4, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F5, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F6, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F7, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F8, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F9, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F10, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F11, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.F12, Keys.None), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)
                ' Ctrl+Y, Ctrl+Z, Ctrl+C, Ctrl+X and Ctrl+V, plus Ctrl+Insert and Shift+Insert,
                ' are the usual redo, undo and clipboard shortcuts, so the grid does nothing for
                ' these exact combinations.
                isExcelMode.Put(New Keystroke(Keys.Y, Keys.Control), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.Z, Keys.Control), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.X, Keys.Control), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                isExcelMode.Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)
            End If

            '通常モード　セル選択時
            '部長の「?」
            Dim isSimpleModeWhenFocus As InputMap
            ' The WhenFocused map applies while the grid itself has focus; it receives exactly the
            ' same twenty entries as the map above, so the same keys are ignored whether the user
            ' is typing in a cell or only moving the selection.
            isSimpleModeWhenFocus = .GetInputMap(InputMapMode.WhenFocused)
            If Not IsNothing(isSimpleModeWhenFocus) Then
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F1, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F2, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F3, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F4, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F5, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F6, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F7, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F8, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F9, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F10, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F11, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.F12, Keys.None), SpreadActions.None)
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)

                isSimpleModeWhenFocus.Put(New Keystroke(Keys.Y, Keys.Control), SpreadActions.None)            'リドュ
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.Z, Keys.Control), SpreadActions.None)            'アンドュ
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.None)            'コピー
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.X, Keys.Control), SpreadActions.None)            '切り取り
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.None)            '貼り付け
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)        'コピー
                isSimpleModeWhenFocus.Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)          '貼り付け
            End If

            'Spreadの外観設定
            With .ActiveSheet
                'グリッドの表罫線設定
                Dim isHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, Color.RosyBrown)
                ' One flat RosyBrown GridLine object is shared by the sheet's vertical lines and
                ' by both line directions in the column and row headers; the sheet's horizontal
                ' grid line is not assigned here.
                .VerticalGridLine = isHorizontalGridLine                            '縦罫線の設定
                .ColumnHeader.VerticalGridLine = isHorizontalGridLine
                .ColumnHeader.HorizontalGridLine = isHorizontalGridLine
                .RowHeader.VerticalGridLine = isHorizontalGridLine
                .RowHeader.HorizontalGridLine = isHorizontalGridLine

                ' Rows 0 and 1 of the row header are labelled further down, only when the two
                ' rows kept here exist, that is when isSetClearRowCount is False.
                If isSetClearRowCount = True Then
                    ' True empties the sheet so the caller adds its own rows later; any rows the
                    ' sheet had are discarded.
                    .RowCount = 0
                Else
                    ' False leaves exactly two data rows, whatever the sheet had before.
                    .RowCount = 2
                End If

                .GrayAreaBackColor = Color.White                                '領域外の背景色

                'グリッドの選択時の色設定
                If isSelectionBackColor = True Then
                    ' Both branches use the Range policy, so the user selects one rectangular
                    ' block at a time; only the way the selection is drawn differs.
                    .SelectionStyle = SelectionStyles.SelectionRenderer         '選択スタイル
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Range '選択範囲制限
                    .SelectionBackColor = Color.SkyBlue                         '選択時の背景色
                Else
                    .SelectionStyle = SelectionStyles.SelectionColors           '選択スタイル
                    .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Range '選択範囲制限
                    ' Nothing assigned to the Color structure gives Color.Empty, not a real
                    ' colour.
                    .SelectionBackColor = Nothing                               '選択時の背景色
                End If
                ' Keeps column widths as they are, so binding data does not resize columns to fit
                ' their contents.
                .DataAutoSizeColumns = False                                    '列幅自動調整の無効

                '#### 行の高さ設定 ####
                .Rows.Default.Height = 18
                '#### 行の高さ設定 ####
                .ColumnHeader.Rows.Default.Height = 18

                .ColumnHeaderVisible = True                                     '列ヘッダー
                .RowHeaderVisible = True                                        '行ヘッダー
                ' Only two of the four edge flags are set, so each cell draws just those edges one
                ' pixel wide and neighbouring cells share the rest instead of doubling lines.
                .DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True) '下罫線のみ表示
                .DefaultStyle.BackColor = Color.White                           '背景色
                .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Top     '垂直位置

                If isSetClearRowCount = False Then
                    ' Column 0 of row header rows 0 and 1 gets the start and end captions; these
                    ' rows exist only because the same flag set RowCount to 2 above.
                    .RowHeader.Cells.Get(0, 0).Value = "開始"
                    .RowHeader.Cells.Get(1, 0).Value = "終了"
                End If
                '------------------------------------------------------------------------ 列ヘッダーの背景色　白で且つ０　で背景色設定 ---------------------------------
                '組合せ選択用 選択価値の設定用 
                Dim isSelectionValue As EnhancedRowHeaderRenderer = _
                New EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)) _
                    , ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)) _
                    , Color.RosyBrown _
                    , ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)) _
                    , ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)) _
                    , Color.RosyBrown)
                ' Only the column header renderer follows the WordWrap argument; the row header
                ' gets its own renderer instance with wrapping forced off, so long column captions
                ' can wrap while row labels do not. RGB packs the triple as R + G*256 + B*65536,
                ' for example 200, 220, 240 gives 15785160, and ColorTranslator.FromOle turns that
                ' back into a Color with those three components; the defaults of 255 give white.
                isSelectionValue.WordWrap = WordWrap
                .ColumnHeader.DefaultStyle.Renderer = isSelectionValue                                                                                  ' RowHeaderStyle
                ' A zero-width border, so header cell edges come from the header grid lines set
                ' earlier and from the renderer.
                .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)                                                     '下罫線のみ表示
                .ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center                                                             '列ヘッダー揃え
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))               '列ヘッダーの背景色設定　白で且つ０
                .ColumnHeader.DefaultStyle.ForeColor = Color.Black
                ' isFontSize is a Decimal and is widened to the Single point size the Font
                ' constructor takes; the default 9 gives 9-point text in both headers.
                .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)                                                                    '文字フォント設定

                'アクティブ時の行列ヘッダー設定(选択行と列)
                Dim RowHeaderStyle As EnhancedRowHeaderRenderer = _
                New EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)) _
                    , ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)) _
                    , Color.RosyBrown _
                    , ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)) _
                    , ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)) _
                    , Color.RosyBrown)

                RowHeaderStyle.WordWrap = False

                .RowHeader.DefaultStyle.Renderer = RowHeaderStyle                                                                                      ' RowHeaderStyleの反映
                .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)                                                      '下罫線のみ表示
                .RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center                                                           '列ヘッダー揃え
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .RowHeader.DefaultStyle.ForeColor = Color.Black
                .RowHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)
                '------------------------------------------------------------------------ 列ヘッダーの背景色　白で且つ０　で背景色設定 ---------------------------------

                '------------------------------------------------------------------- 行列ヘッダー（A~Z, 1~N ）の背景色　白で且つ０　で背景色設定
                Dim isSheetCorner_Renderer As EnhancedCornerRenderer = _
                New EnhancedCornerRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)) _
                    , Color.RosyBrown _
                    , ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))

                ' The top-left corner gets a renderer built from the same header colour, so it
                ' matches the header background.
                .SheetCornerStyle.Renderer = isSheetCorner_Renderer                                                                                    ' 行列ヘッダーの背景色staticの設定
                .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)                                   '下罫線のみ表示
                .SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.Center                                                                 '表左上角の揃え
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .SheetCornerStyle.ForeColor = Color.White
                ' This GridLine is created without a colour argument and is used for both corner
                ' lines, so they keep the constructor's default colour rather than RosyBrown.
                Dim isSheetCorner_Horizontal_Renderer = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat)                        '行列ヘッダーの罫線設定
                .SheetCornerHorizontalGridLine = isSheetCorner_Horizontal_Renderer
                .SheetCornerVerticalGridLine = isSheetCorner_Horizontal_Renderer
                '------------------------------------------------------------------- 行列ヘッダー（A~Z, 1~N ）の背景色　白で且つ０　で背景色設定

                'データの背景色設定
                If isBackColorSetting = True Then
                    ' With two alternating entries, rows take them in turn by index: row 0 White,
                    ' row 1 Azure, row 2 White again. When isBackColorSetting is False, any
                    ' alternating settings the sheet already has stay as they are.
                    .AlternatingRows.Count = 2
                    .AlternatingRows(0).BackColor = Color.White
                    .AlternatingRows(1).BackColor = Color.Azure                         '水色の背景色
                End If

            End With

        End With
    End Sub

    ''' <summary>
    ''' （子シートセットメソッド）
    ''' </summary>
    ''' <param name="spdChild"></param>
    ''' <param name="isBackColorSetting"></param>
    ''' <param name="isHeadBackColorR"></param>
    ''' <param name="isHeadBackColorG"></param>
    ''' <param name="isHeadBackColorB"></param>
    ''' <remarks>子データシートの情報を設します。</remarks>
    Public Shared Sub SpreadChildSettings(
                                            ByRef spdChild As FarPoint.Win.Spread.ChildViewCreatedEventArgs _
                                            , Optional ByVal isBackColorSetting As Boolean = True _
                                            , Optional ByVal isHeadBackColorR As Integer = 255 _
                                            , Optional ByVal isHeadBackColorG As Integer = 255 _
                                            , Optional ByVal isHeadBackColorB As Integer = 255)

        ' Styles only the SheetView carried by the event arguments, that is the child sheet just
        ' created; the parent grid, its key maps and the child's row count are left alone, and no
        ' header renderers are assigned here.
        With spdChild.SheetView
            ' RowMode makes a click or arrow key select the whole row, so the selection colours
            ' below fill the full row.
            .OperationMode = OperationMode.RowMode                              '行モード
            Dim isHorizontalGridLine = New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, Color.RosyBrown)
            .VerticalGridLine = isHorizontalGridLine                            '縦罫線の設定
            .ColumnHeader.VerticalGridLine = isHorizontalGridLine

            .SelectionStyle = SelectionStyles.SelectionColors                   '選択スタイル（選択色に設定すると行全体が色付け）
            .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Range  '選択範囲制限
            .SelectionBackColor = Color.SkyBlue                                 '選択時の背景色

            .DataAutoSizeColumns = False                                        '列幅自動調整の無効

            .ColumnHeaderVisible = True                                         '列ヘッダー
            .RowHeaderVisible = True
            .DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)     '下罫線のみ表示
            .DefaultStyle.BackColor = Color.White                               '背景色
            .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Top         '垂直位置

            '------------------------------------------------------------------------ 列ヘッダーの背景色　白で且つ０　で背景色設定 ---------------------------------
            .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
            .ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center         '列ヘッダー揃え

            ' This uses the same RGB packing as the parent sheet; with no header renderer
            ' assigned, this BackColor alone sets the header fill.
            .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)) '列ヘッダーの背景色設定　白で且つ０
            .ColumnHeader.DefaultStyle.ForeColor = Color.Black
            ' Child headers use a fixed 11.25-point font, independent of the size passed to
            ' SpreadSettings_Jyoken.
            .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", 11.25)                         '文字フォント設定
            ' This indexes row 0 of the column header, so the child sheet must have at least one
            ' column header row when this runs.
            .ColumnHeader.Rows(0).Height = 20

            .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
            .RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
            .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            .RowHeader.DefaultStyle.ForeColor = Color.Black
            .RowHeader.DefaultStyle.Font = New Font("MS PGothic", 11.25)
            ' The child's row header is hidden, so the row header styles just above only show if
            ' it is made visible again.
            .RowHeader.Visible = False
            '------------------------------------------------------------------------ 列ヘッダーの背景色　白で且つ０　で背景色設定 ---------------------------------

            '------------------------------------------------------------------- 行列ヘッダー（A~Z, 1~N ）の背景色　白で且つ０　で背景色設定
            .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)                 '下罫線のみ表示
            .SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.Center                     '表左上角の揃え
            .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
            .SheetCornerStyle.ForeColor = Color.Black
            '------------------------------------------------------------------- 行列ヘッダー（A~Z, 1~N ）の背景色　白で且つ０　で背景色設定

            If isBackColorSetting = True Then

                ' The same two-entry alternation as the parent sheet: even rows White, odd rows
                ' Azure.
                .AlternatingRows.Count = 2
                .AlternatingRows(0).BackColor = Color.White
                .AlternatingRows(1).BackColor = Color.Azure     '水色の背景色

            End If

        End With

    End Sub

    ''' <summary>
    ''' 入力モード使用時の上下左右移動時の設定
    ''' </summary>
    ''' <param name="spd"></param>
    ''' <remarks>セルの入力時に、上下左右移動時に、Shiftキーを押下時に反対方向へ移動</remarks>
    Public Shared Sub SetSpreadMoveToNextColumn(ByRef spd As FarPoint.Win.Spread.FpSpread)
        ' Enter and Shift+Enter are remapped in both input maps, so the same movement applies
        ' while an editor is open and while the grid only has a selection; any earlier binding for
        ' these two keystrokes is replaced.
        With spd


            Dim im As New InputMap
            im = .GetInputMap(InputMapMode.WhenFocused)
            If Not IsNothing(im) Then
                'Enterキーで次の列、末尾まで行きシフトすると先頭に
                im.Put(New Keystroke(Keys.Return, Keys.None), SpreadActions.MoveToNextColumnWrap)
                'Shiftキー押下時、Enterキーで前の列、先頭まで行き末尾に
                im.Put(New Keystroke(Keys.Return, Keys.Shift), SpreadActions.MoveToPreviousColumnWrap)
            End If

            ' These are the same two bindings for the map used while a child control such as the
            ' cell editor has focus: Enter moves to the next column and wraps to the following row
            ' after the last one, and Shift+Enter moves back and wraps to the previous row.
            im = .GetInputMap(InputMapMode.WhenAncestorOfFocused)
            If Not IsNothing(im) Then
                'Enterキーで次の列、末尾まで行きシフトすると先頭に
                im.Put(New Keystroke(Keys.Return, Keys.None), SpreadActions.MoveToNextColumnWrap)
                'Shiftキー押下時、Enterキーで前の列、先頭まで行き末尾に
                im.Put(New Keystroke(Keys.Return, Keys.Shift), SpreadActions.MoveToPreviousColumnWrap)
            End If

        End With
    End Sub

#End Region
End Class
End Namespace
