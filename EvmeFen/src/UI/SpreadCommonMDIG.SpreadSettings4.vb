' Applies one shared look and key behaviour to a FarPoint Spread grid and its active sheet.
' Optional parameters set the header colour, font size, scroll bars and header word wrap, and
' choose whether rows are cleared or striped. Control-level settings come first: editing,
' splitting, scroll bars, the focus frame and key maps. Then the active sheet gets its grid lines,
' selection, row heights, default cell style, header and corner renderers and row stripes. Only
' the sheet that is active at call time is styled, so a caller with several sheets must switch
' ActiveSheet and call again.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model


Namespace UI
Partial Public Class SpreadCommonMDIG

#Region "スプレッドの共通設定項目（4）"

    ''' <summary>
    ''' スプレッドの共通設定項目（4）
    ''' </summary>
    ''' <param name="spd">対象のスプレッド</param>
    ''' <param name="isBackColorSetting">開発時の設定（クリアしなくても色交互にする）</param>
    ''' <param name="isHeadBackColorR">ヘッダ背景色（R指定）</param>
    ''' <param name="isHeadBackColorG">ヘッダ背景色（G指定）</param>
    ''' <param name="isHeadBackColorB">ヘッダ背景色（B指定）</param>
    ''' <param name="isSetClearRowCount">行数のクリア指定（初期表示時にクリアしない場合はFALSEを設定）</param>
    ''' <param name="isSelectionBackColor">選択時背景を青にする（クリア時は青でない場合はFALSEを設定）</param>
    ''' <param name="isFontSize">フォントサイズの指定（初期はシートのデータ）</param>
    ''' <param name="HorizontalScrollBarPolicy">横スクロールバーのポリシー（初期設定は必要時のみ表示）</param>
    ''' <param name="VerticalScrollBarPolicy">縦スクロールバーのポリシー（初期設定は必要時のみ表示）</param>
    ''' <remarks></remarks>
    Public Shared Sub SpreadSettings4(ByRef spd As FarPoint.Win.Spread.FpSpread, _
                                        Optional ByVal isBackColorSetting As Boolean = True, _
                                        Optional ByVal isHeadBackColorR As Integer = 255, _
                                        Optional ByVal isHeadBackColorG As Integer = 255, _
                                        Optional ByVal isHeadBackColorB As Integer = 255, _
                                        Optional ByVal isSetClearRowCount As Boolean = True, _
                                        Optional ByVal isSelectionBackColor As Boolean = True, _
                                        Optional ByVal isFontSize As Integer = 9, _
                                        Optional ByVal HorizontalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = Spread.ScrollBarPolicy.AsNeeded, _
                                        Optional ByVal VerticalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = Spread.ScrollBarPolicy.AsNeeded, _
                                        Optional ByVal WordWrap As Boolean = False)

        '基本設定トップスレッド
        With spd

            ' Typing into a cell replaces its current contents instead of appending to them.
            .EditModeReplace = True

            ' Edit mode is not kept open permanently, so a cell stays in display mode until the
            ' user starts editing it.
            .EditModePermanent = False

            ' Turning off both split boxes stops the user from dividing the view into separate
            ' panes, so the sheet always scrolls as one region.
            .ColumnSplitBoxPolicy = Spread.SplitBoxPolicy.Never

            .RowSplitBoxPolicy = Spread.SplitBoxPolicy.Never

            ' A single fixed border and zero margin let the grid sit flush against neighbouring
            ' controls in the layout.
            .BorderStyle = BorderStyle.FixedSingle
            .Margin = New Padding(0, 0, 0, 0)

            ' The caller's scroll bar policies are passed straight through; both default to
            ' AsNeeded, which shows a bar only when the content overflows.
            .HorizontalScrollBarPolicy = HorizontalScrollBarPolicy
            .VerticalScrollBarPolicy = VerticalScrollBarPolicy

            'セル選択時の初期動作設定（選択のみがTrueになるので再度再設定で問題が出るかテストすること）
            Dim selectionrenderer = New Spread.SolidFocusIndicatorRenderer(Drawing.Color.DarkBlue, 1)
            ' The active cell is framed by a solid dark blue rectangle one pixel thick.
            .FocusRenderer = selectionrenderer

            'キーマップを新しく定義する
            '編集モード用
            Dim im As FarPoint.Win.Spread.InputMap = .GetInputMap(Spread.InputMapMode.WhenAncestorOfFocused)
            ' The WhenAncestorOfFocused map is consulted while a cell editor (a child control) has
            ' focus, so these entries apply during editing.
            If Not (IsNothing(im)) Then
                ' Mapping a keystroke to SpreadActions.None stops the grid from running its
                ' default action for that key.
                im.Put(New Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                ' The Apps key normally opens a context menu; it is silenced here along with the
                ' function keys.
                im.Put(New Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im.Put(New Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)       '復元用
                im.Put(New Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)       '戻す用
                im.Put(New Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)       'コピー
                im.Put(New Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)      '切り取り
                im.Put(New Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)   '貼り付け
                im.Put(New Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)  '挿入
                im.Put(New Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)   '挿入
                ' With Escape mapped to None, pressing it during editing no longer triggers the
                ' grid's built-in handling for that key.
                im.Put(New Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
            End If

            '通常モード用
            Dim im1 As FarPoint.Win.Spread.InputMap = .GetInputMap(Spread.InputMapMode.WhenFocused)
            ' The WhenFocused map applies while the grid itself has focus, outside editing. It
            ' receives exactly the same keystroke list as the edit-mode map, so any key added or
            ' removed in one list should be changed in the other too.
            If Not (IsNothing(im1)) Then
                im1.Put(New Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
                im1.Put(New Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)       '復元用
                im1.Put(New Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)       '戻す用
                im1.Put(New Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)       'コピー
                im1.Put(New Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)       '切り取り
                im1.Put(New Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)   '貼り付け
                im1.Put(New Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)  '挿入
                im1.Put(New Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)   '挿入
                im1.Put(New Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
            End If

            'シート単位の設定
            With .ActiveSheet

                ' One GridLine object is created and reused for several properties below.
                ' Reassigning the variable later does not change the lines already set with it.
                Dim gl As FarPoint.Win.Spread.GridLine

                'グリッドラインのカラー変更
                gl = New GridLine(Spread.GridLineType.Flat, Drawing.Color.RosyBrown)
                ' Only the sheet's vertical grid line is set here. The horizontal lines between
                ' rows come from the bottom border in DefaultStyle further down.
                .VerticalGridLine = gl
                .ColumnHeader.VerticalGridLine = gl
                .ColumnHeader.HorizontalGridLine = gl
                .RowHeader.VerticalGridLine = gl
                .RowHeader.HorizontalGridLine = gl

                ' Setting RowCount to 0 discards every existing row. Callers that reapply settings
                ' after data is loaded pass False here to keep their rows.
                If isSetClearRowCount Then
                    '行数のクリア(複数回処理が実行される時には行の初期化は行わない)
                    .RowCount = 0
                End If

                'データのない範囲の色を変える。（初期の白色域以外）
                .GrayAreaBackColor = Drawing.Color.White

                Dim rowback As Drawing.Color
                'セル選択時の色変更
                If isSelectionBackColor Then
                    ' When isSelectionBackColor is True, a selection is drawn by the renderer in
                    ' SkyBlue. The Range policy lets the user select one contiguous block of
                    ' cells.
                    .SelectionStyle = Spread.SelectionStyles.SelectionRenderer
                    .SelectionPolicy = Model.SelectionPolicy.Range
                    .SelectionBackColor = Drawing.Color.SkyBlue
                Else
                    '選択色はクリア（現時点）（選択色は不使用でも確認を見やすくするため色変更しておく）
                    .SelectionStyle = Spread.SelectionStyles.SelectionColors
                    ' The Range policy is the same in both branches; only the drawing style and
                    ' the colour differ.
                    .SelectionPolicy = Model.SelectionPolicy.Range
                    .SelectionBackColor = rowback
                End If

                '列幅自動指定をしない
                .DataAutoSizeColumns = False
                '
                ''基本行高さ(アクティブシートがActiveSheetの定義でないと実行できない）
                .Rows.Default.Height = 18

                'ヘッダー行
                '基本行高さ
                .ColumnHeader.Rows.Default.Height = 18

                '行ヘッダーとタイトルを表示する
                .ColumnHeaderVisible = True
                ' Both header areas are forced visible because the renderers and styles below are
                ' written for them.
                .RowHeaderVisible = True

                'デフォルトセルの設定
                '
                '罫線
                .DefaultStyle.Border = New LineBorder(Drawing.Color.RosyBrown, 1, False, False, True, True)
                '背景色
                .DefaultStyle.BackColor = Drawing.Color.White
                '垂直文字位置
                .DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top

                'ボタンをフラットにする（ヘッダが外枠でボタンになる。オーナードロー)
                Dim t3 As New EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), System.Drawing.Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), System.Drawing.Color.RosyBrown)
                ' The WordWrap parameter affects only the column header. The row header renderer
                ' below always has wrapping turned off.
                t3.WordWrap = WordWrap
                ' The header colour is built with RGB and ColorTranslator.FromOle. RGB packs the
                ' value as R + G*256 + B*65536, and FromOle reads it back as the same three
                ' channels. For example, the defaults 255, 255, 255 give 16777215, which is white,
                ' and 200, 220, 240 give 15785160. The same conversion feeds every header, corner
                ' and renderer colour in this method.
                .ColumnHeader.DefaultStyle.Renderer = t3
                '
                ''列ヘッダー用スタイルの設定
                '罫線
                .ColumnHeader.DefaultStyle.Border = New LineBorder(Drawing.Color.RosyBrown, 0)
                '水平文字位置
                .ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                '背景色
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                '文字色
                .ColumnHeader.DefaultStyle.ForeColor = Drawing.Color.Black
                'フォント変更
                .ColumnHeader.DefaultStyle.Font = New System.Drawing.Font("MS PGothic", isFontSize)

                'ボタンをフラットにする（行ヘッダが外枠でボタンになる。オーナードロー)
                Dim t4 As New EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), System.Drawing.Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), System.Drawing.Color.RosyBrown)
                ' This is a separate renderer instance from the column header's, so the two
                ' headers can wrap text differently.
                t4.WordWrap = False
                ' Both header renderers get the same header colour and RosyBrown edges, so row and
                ' column headers look identical apart from text wrapping.
                .RowHeader.DefaultStyle.Renderer = t4
                '
                ''行ヘッダー用スタイルの設定
                '罫線
                .RowHeader.DefaultStyle.Border = New LineBorder(Drawing.Color.RosyBrown, 0)
                '水平文字位置
                .RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                '背景色
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                '文字色
                .RowHeader.DefaultStyle.ForeColor = Drawing.Color.Black
                'フォント変更
                .RowHeader.DefaultStyle.Font = New System.Drawing.Font("MS PGothic", isFontSize)

                '
                ''行、列のコーナー結合部分の設定
                'EnhancedCornerRendererアラインは中央
                Dim cr3 As New EnhancedCornerRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), System.Drawing.Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
                ' The top-left corner where the two headers meet gets its own renderer in the
                ' header colour, so it matches the headers on either side.
                .SheetCornerStyle.Renderer = cr3
                ' The LineBorder flags turn on only the right and bottom edges, the same pattern
                ' as the default cell border. This keeps the corner's edges lined up with the cell
                ' grid.
                .SheetCornerStyle.Border = New LineBorder(Drawing.Color.RosyBrown, 1, False, False, True, True)
                ''水平文字位置
                .SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                '背景色
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                '文字色
                .SheetCornerStyle.ForeColor = Drawing.Color.White

                '罫線設定
                gl = New GridLine(GridLineType.Flat)
                ' A new flat GridLine with no colour argument is assigned here. Only the corner's
                ' lines use it; the RosyBrown lines set earlier on the sheet and headers are left
                ' unchanged.
                .SheetCornerHorizontalGridLine = gl
                .SheetCornerVerticalGridLine = gl

                '行の交互設定がTRUEの場合、交互の色を変更する
                If isBackColorSetting Then

                    'Trueなら行の背景を白とアジュールの交互にする
                    .AlternatingRows.Count = 2
                    ' With Count 2, even-indexed rows (0, 2, 4, …) are drawn White and odd-indexed
                    ' rows (1, 3, 5, …) are drawn Azure.
                    .AlternatingRows.Item(0).BackColor = Drawing.Color.White
                    ' When isBackColorSetting is False, AlternatingRows is not touched at all, so
                    ' any striping set by an earlier call stays in effect.
                    .AlternatingRows.Item(1).BackColor = Drawing.Color.Azure

                End If

            End With

        End With

    End Sub


#End Region


End Class
End Namespace
