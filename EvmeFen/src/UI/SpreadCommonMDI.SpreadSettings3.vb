' Applies one shared look and set of keyboard behaviors to a FarPoint Spread grid so that grids
' across the MDI screens look and react the same. The work runs top-down in a single method:
' control-level settings first (editing, split boxes, border, scroll bars, focus outline), then
' both keyboard input maps, then the active sheet's layout, grid lines, selection, header
' renderers, fonts and alternating row colors. Optional parameters let each caller change header
' color, font size, scroll bars, header visibility, operation mode, focus thickness and header
' word wrap, and turn row clearing, selection color and row striping on or off.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Namespace UI
Partial Public Class SpreadCommonMDI

    ''' <summary>
    ''' Works only by setting properties on the given control and its ActiveSheet, and returns
    ''' nothing. With no optional arguments, the result is white headers, a 9-point font, scroll
    ''' bars as needed, both headers shown, Normal mode, a 1-pixel focus outline, all rows cleared,
    ''' SkyBlue selection and White/Azure striping.
    ''' </summary>
    Public Shared Sub SpreadSettings3( _
            ByRef spd As FpSpread, _
            Optional ByVal isBackColorSetting As Boolean = True, _
            Optional ByVal isHeadBackColorR As Integer = 255, _
            Optional ByVal isHeadBackColorG As Integer = 255, _
            Optional ByVal isHeadBackColorB As Integer = 255, _
            Optional ByVal isSetClearRowCount As Boolean = True, _
            Optional ByVal isSelectionBackColor As Boolean = True, _
            Optional ByVal isFontSize As Integer = 9, _
            Optional ByVal HorizontalScrollBarPolicy As ScrollBarPolicy = ScrollBarPolicy.AsNeeded, _
            Optional ByVal VerticalScrollBarPolicy As ScrollBarPolicy = ScrollBarPolicy.AsNeeded, _
            Optional ByVal RowHeaderVisible As Boolean = True, _
            Optional ByVal ColumnHeaderVisible As Boolean = True, _
            Optional ByVal OperationMode As OperationMode = OperationMode.Normal, _
            Optional ByVal FocusIndicatorThick As Integer = 1, _
            Optional ByVal WordWrap As Boolean = False)

        'Spreadの画面設定
        Dim inputMapNormal As InputMap
        Dim inputMapProtect As InputMap

        With spd
            ' EditModeReplace makes typing into a cell replace its contents rather than add to
            ' them, and EditModePermanent False lets edit mode end when the user leaves the cell.
            .EditModeReplace = True

            ''編集モードOFF
            'ALlTimeをFalse

            .EditModePermanent = False


            ''フリーズ解除をするときのボタン
            .ColumnSplitBoxPolicy = SplitBoxPolicy.Always
            ' Both split boxes are always shown, so the user can split or freeze the view at any
            ' time.
            .RowSplitBoxPolicy = SplitBoxPolicy.Always

            'スクロールバーの表示設定
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle     '囲み罫線();
            .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)      '余白を詰める
            ' Inside the With block, the dotted name is the control's property and the bare name
            ' is the parameter of the same name. The value therefore comes from the caller, and is
            ' AsNeeded only by default.
            .HorizontalScrollBarPolicy = HorizontalScrollBarPolicy      '水平スクロールバーは必要なときのみ表示
            .VerticalScrollBarPolicy = VerticalScrollBarPolicy        '垂直スクロールバーは必要なときのみ表示

            ''フォーカスを表示する
            ' フォーカスの表示設定
            Dim ifr As New SolidFocusIndicatorRenderer(Color.DarkBlue, FocusIndicatorThick)
            ' The focused cell gets a solid dark blue outline whose width in pixels is
            ' FocusIndicatorThick.
            .FocusRenderer = ifr

            ''inputMap
            'TABの設定
            'テンキーは適用されない

            '制御キー群は化かす
            inputMapNormal = spd.GetInputMap(InputMapMode.WhenAncestorOfFocused)
            ' Mapping a keystroke to SpreadActions.None means the grid does nothing of its own for
            ' it: F1-F12, Apps, Ctrl+Y/Z/C/X/V, Ctrl+Insert, Shift+Insert and Escape. This map
            ' applies while a child of the grid, such as a cell editor, has focus.
            If Not IsNothing(inputMapNormal) Then
                inputMapNormal.Put(New Keystroke(Keys.[F1], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F2], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F3], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F4], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F5], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F6], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F7], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F8], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F9], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F10], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F11], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[F12], Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[Y], Keys.Control), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[Z], Keys.Control), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[C], Keys.Control), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[X], Keys.Control), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.[V], Keys.Control), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)
                inputMapNormal.Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)


            End If

            ' This map applies while the grid itself has focus. It repeats the same 21 keystrokes
            ' so that they do nothing whether or not a cell is being edited, so keep the two lists
            ' in step when adding or removing a key.
            inputMapProtect = spd.GetInputMap(InputMapMode.WhenFocused)
            If Not IsNothing(inputMapProtect) Then

                inputMapProtect.Put(New Keystroke(Keys.[F1], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F2], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F3], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F4], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F5], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F6], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F7], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F8], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F9], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F10], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F11], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[F12], Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[Y], Keys.Control), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[Z], Keys.Control), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[C], Keys.Control), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[X], Keys.Control), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.[V], Keys.Control), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)
                inputMapProtect.Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)


            End If

            ' Only the sheet that is active at call time is styled. Any other sheet keeps its own
            ' settings.
            With .ActiveSheet         'シート１を対象とする

                ' As with the scroll bars, the right-hand name is the parameter, which is Normal
                ' by default.
                .OperationMode = OperationMode  'スクロールモード(デフォルト) (データ表示だけなら'ス ク ロ ー ル モ ー ド に)

                'グリッド線の色を統一
                Dim glv As New FarPoint.Win.Spread.GridLine(GridLineType.Flat, Color.RosyBrown)
                ' One GridLine object is shared by the data area and both headers. The data area
                ' gets only a vertical grid line here, and its rows are separated by the cell
                ' border set further down.
                .VerticalGridLine = glv

                'ヘッダー部の枠線の色を統一
                .ColumnHeader.VerticalGridLine = glv
                .ColumnHeader.HorizontalGridLine = glv
                .RowHeader.VerticalGridLine = glv
                .RowHeader.HorizontalGridLine = glv


                ' Setting RowCount to 0 removes every data row. Pass False when restyling a grid
                ' that already holds data you need to keep.
                If isSetClearRowCount Then
                    .RowCount = 0           '総行数
                End If

                .GrayAreaBackColor = Color.White        'データの無い所は白色
                ' Both branches use range selection. They differ only in selection style and back
                ' color: SkyBlue through the selection renderer, or Color.Empty with
                ' SelectionColors.
                If isSelectionBackColor Then
                    .SelectionStyle = SelectionStyles.SelectionRenderer       'セル範囲選択モード
                    .SelectionPolicy = SelectionPolicy.Range       '選択範囲の拡張
                    .SelectionBackColor = Color.SkyBlue                 'スカイブルー
                Else
                    .SelectionStyle = SelectionStyles.SelectionColors     'セル範囲選択モード
                    .SelectionPolicy = SelectionPolicy.Range       '選択範囲の拡張
                    .SelectionBackColor = Color.Empty
                End If
                '空データならオートサイズしない
                .DataAutoSizeColumns = False

                ' The default height of 18 applies only to rows that have no height of their own.
                .Rows.Default.Height = 18         '行の高さ「１８」
                .ColumnHeader.Rows.Default.Height = 18         '行の高さ「１８」

                .ColumnHeaderVisible = ColumnHeaderVisible    '列見出し行の表示
                .RowHeaderVisible = RowHeaderVisible    '行見出し列の表示

                ' Each cell draws only its right and bottom edges, 1 pixel in RosyBrown, so
                ' neighboring cells never draw the same edge twice.
                .DefaultStyle.Border = New LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .DefaultStyle.BackColor = Color.White

                '上の上部項目列（列見出し）のスタイルの設定（旧スタイル）
                .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Center          '中央寄せ
                ' RGB packs the three values as R + G*256 + B*65536, and FromOle turns that into a
                ' Color. For example, 200, 220, 255 gives 200 + 56320 + 16711680 = 16768200, a
                ' pale blue, and the default 255, 255, 255 gives white. This header color fills
                ' four of the renderer's color slots and RosyBrown fills the other two.
                Dim r As New EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown)
                ' Header word wrap follows the WordWrap parameter for the column header only. The
                ' row header renderer is a separate instance so that it can keep wrapping off.
                r.WordWrap = WordWrap
                .ColumnHeader.DefaultStyle.Renderer = r
                .ColumnHeader.DefaultStyle.Border = New LineBorder(Color.RosyBrown, 0)
                .ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center          'デザイン画面
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .ColumnHeader.DefaultStyle.ForeColor = Color.Black
                ' The size is in points from isFontSize, and the same size is used for the row
                ' header below.
                .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)

                'RowHeaderのスタイルを周りと統一する
                Dim rx As New EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown)
                ' Row header text never wraps, whatever WordWrap is set to.
                rx.WordWrap = False
                .RowHeader.DefaultStyle.Renderer = rx
                .RowHeader.DefaultStyle.Border = New LineBorder(Color.RosyBrown, 0)
                .RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center          'デザイン画面
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .RowHeader.DefaultStyle.ForeColor = Color.Black
                .RowHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)


                'Sheet Cornerのデザインも他のヘッダーと同じにする
                Dim rc As New EnhancedCornerRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), Color.RosyBrown, ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
                ' The top-left corner uses the same header color and a RosyBrown edge, so it
                ' blends with both headers.
                .SheetCornerStyle.Renderer = rc
                .SheetCornerStyle.Border = New LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.Center          'デザイン画面
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                ' The corner's text color is White, unlike the Black used in the headers.
                .SheetCornerStyle.ForeColor = Color.White
                Dim gl As New GridLine(GridLineType.Flat)
                ' The corner's grid lines are flat with no color given, unlike the RosyBrown lines
                ' on the headers.
                .SheetCornerHorizontalGridLine = gl
                .SheetCornerVerticalGridLine = gl

                '1行毎に白・薄い青色にする
                If isBackColorSetting Then
                    ' With two alternating entries, row 0 is White, row 1 Azure, row 2 White
                    ' again, and so on. When isBackColorSetting is False this block is skipped and
                    ' any striping already on the sheet stays as it is.
                    .AlternatingRows.Count = 2
                    .AlternatingRows.Item(0).BackColor = Color.White
                    .AlternatingRows.Item(1).BackColor = Color.Azure
                End If

            End With
        End With

    End Sub

End Class
End Namespace
