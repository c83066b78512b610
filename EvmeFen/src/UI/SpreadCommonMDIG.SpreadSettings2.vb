' Puts a FarPoint Spread control and its active sheet into one shared look and keyboard behavior
' in a single call. Control-level options go first: edit mode, split boxes, border, scroll bars
' and the focus frame. Next, both input maps are overridden so that a fixed set of function,
' clipboard and undo keys do nothing. The sheet is styled last: grid lines, optional row clearing,
' selection look, default row height and cell style, header and corner renderers, and optional
' alternating row colors. The three header color integers are turned into one color through RGB
' and ColorTranslator.FromOle everywhere they are used.
Option Strict On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Namespace UI
Partial Public Class SpreadCommonMDIG
    ''' <summary>
    ''' 2014用 SpreadUtility（Style追加）
    '''   2014では内部的に、セルに直接フォント、色などの設定を行っても正常に反映されない為、StyleInfoを生成し、適用する必要あり
    ''' </summary>
    ''' <param name="spd">対象SpreadObject</param>
    ''' <param name="isBackColorSetting">行単位背景色設定を行う場合はTrue</param>
    ''' <param name="isHeadBackColorR">列ヘッダー背景色RGB値のRed</param>
    ''' <param name="isHeadBackColorG">列ヘッダー背景色RGB値のGreen</param>
    ''' <param name="isHeadBackColorB">列ヘッダー背景色RGB値のBlue</param>
    ''' <param name="isSetClearRowCount">行数クリア必要であればTrue</param>
    ''' <remarks>基本以下1セット（SpreadシートView.Defaultの設定を使用する場合は必要なし）
    ''' None　⇒　デフォルト置換なし
    ''' SpreadJの場合、DefaultにセットしないとF2エディタが使用できない</remarks>
    Public Shared Sub SpreadSettings2(ByRef spd As FpSpread, _
                                      Optional ByVal isBackColorSetting As Boolean = True, _
                                      Optional ByVal isHeadBackColorR As Integer = &HFF, _
                                      Optional ByVal isHeadBackColorG As Integer = &HFF, _
                                      Optional ByVal isHeadBackColorB As Integer = &HFF, _
                                      Optional ByVal isSetClearRowCount As Boolean = True, _
                                      Optional ByVal isSelectionBackColor As Boolean = True, _
                                      Optional ByVal isFontSize As Integer = 9, _
                                      Optional ByVal HorizontalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded, _
                                      Optional ByVal VerticalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded, _
                                      Optional ByVal WordWrap As Boolean = False)

        ' Every setting changes the object passed in, and spd is never reassigned. Nothing checks
        ' spd for Nothing, so a null control fails on the first property set.
        With spd
            ' With these two settings, typing into a cell replaces its content, and cells are not
            ' held in edit mode permanently.
            .EditModeReplace = True
            .EditModePermanent = False

            ' Both split boxes are turned off, so the user cannot divide the view into panes.
            .ColumnSplitBoxPolicy = SplitBoxPolicy.Never
            .RowSplitBoxPolicy = SplitBoxPolicy.Never


            ' The border is a single fixed line and the margin is zero on all four sides.
            .BorderStyle = BorderStyle.FixedSingle
            .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)

            'スクロールバー
            .HorizontalScrollBarPolicy = HorizontalScrollBarPolicy
            ' Both policies come straight from the parameters, which default to AsNeeded.
            .VerticalScrollBarPolicy = VerticalScrollBarPolicy

            ' Focus Indicator の外観を変更
            Dim isrdr As New SolidFocusIndicatorRenderer(Color.DarkBlue, 1)
            ' The focused cell gets a solid dark blue frame one pixel wide instead of the default
            ' indicator.
            .FocusRenderer = isrdr

            'SpreadJ.NETで追加 SpreadJの場合、DefaultにセットしないとF2エディタ使用
            Dim ancestorMap As InputMap = .GetInputMap(InputMapMode.WhenAncestorOfFocused)
            If Not IsNothing(ancestorMap) Then
                With ancestorMap
                    .Put(New Keystroke(Keys.F1, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F2, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F3, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F4, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F5, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F6, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F7, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F8, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F9, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F10, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F11, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F12, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.Y, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.Z, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.X, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)
                    .Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)
                End With
            End If

            ' This is the same key list for the WhenFocused map, which handles keys while the grid
            ' itself has focus. When you add or remove a key, change both lists. Otherwise the key
            ' will act differently depending on whether the grid or its editor holds focus.
            Dim focusedMap As InputMap = .GetInputMap(InputMapMode.WhenFocused)
            If Not IsNothing(focusedMap) Then
                With focusedMap
                    .Put(New Keystroke(Keys.F1, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F2, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F3, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F4, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F5, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F6, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F7, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F8, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F9, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F10, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F11, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.F12, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)
                    .Put(New Keystroke(Keys.Y, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.Z, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.X, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                    .Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)
                    .Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)
                End With
            End If

            ' Everything below applies only to the sheet that is active at call time. Any other
            ' sheets of the control keep their own settings.
            With .ActiveSheet

                ' グリッドのタイプを変更
                Dim vGrid_color As New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, Color.RosyBrown)
                ' One flat RosyBrown GridLine object is shared by the sheet's vertical grid line
                ' and all four header grid lines. The sheet's horizontal grid line is not set
                ' here. Cell edges also come from DefaultStyle.Border further down.
                .VerticalGridLine = vGrid_color
                .ColumnHeader.VerticalGridLine = vGrid_color
                .ColumnHeader.HorizontalGridLine = vGrid_color
                .RowHeader.VerticalGridLine = vGrid_color
                .RowHeader.HorizontalGridLine = vGrid_color

                ' 行数
                If isSetClearRowCount Then .RowCount = 0

                ' Both branches use MultiRange, so only the way the selection is drawn differs.
                ' True draws it through the selection renderer in sky blue. False uses plain
                ' selection colors with no background color.
                .GrayAreaBackColor = Color.White
                If isSelectionBackColor Then
                    .SelectionStyle = SelectionStyles.SelectionRenderer    'Act時網掛け設定
                    .SelectionPolicy = SelectionPolicy.MultiRange
                    .SelectionBackColor = Color.SkyBlue
                Else
                    .SelectionStyle = SelectionStyles.SelectionColors
                    .SelectionPolicy = SelectionPolicy.MultiRange
                    .SelectionBackColor = Nothing
                End If


                'オートフィットをしたときに幅を自動設定
                .DataAutoSizeColumns = False

                ' Data rows and column header rows both default to 18 pixels. Rows that have their
                ' own height keep it.
                .Rows.Default.Height = 18
                .ColumnHeader.Rows.Default.Height = 18

                ' 列ヘッダー・行ヘッダーの表示設定
                .ColumnHeaderVisible = True
                .RowHeaderVisible = True

                ' The flags enable only the right and bottom edges of each cell's border.
                ' Neighbouring cells therefore share a single RosyBrown line instead of drawing it
                ' twice.
                .DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .DefaultStyle.BackColor = Color.White

                '↓構文前に設定していないとセンタリングできない
                'センタリング

                .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Center

                ' 列ヘッダーの設定
                Dim no1 As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                      ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                      Color.RosyBrown, _
                                                                                      ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                      ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                      Color.RosyBrown)

                ' The header color is the fill in four of the six renderer colors, with RosyBrown
                ' in the other two. With the defaults, RGB(255, 255, 255) is &HFFFFFF and FromOle
                ' gives white. With R=255, G=0, B=0, RGB gives 255, stored in OLE's low red byte,
                ' and FromOle gives red. The cast to FpButton reaches WordWrap, which for column
                ' headers follows the caller's parameter.
                DirectCast(no1, FarPoint.Win.FpButton).WordWrap = WordWrap
                ' The renderer and BackColor both use the header color. The zero-width LineBorder
                ' leaves header edges to the grid lines set above.
                .ColumnHeader.DefaultStyle.Renderer = no1
                .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
                .ColumnHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .ColumnHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .ColumnHeader.DefaultStyle.ForeColor = Color.Black
                ' Header text is black in MS PGothic at isFontSize points, default 9. A new Font
                ' object is created for each header area.
                .ColumnHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)

                ' 行ヘッダーの設定
                Dim no2 As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                      ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                      Color.RosyBrown, _
                                                                                      ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                      ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                      Color.RosyBrown)
                ' Row headers use the same colors as column headers, but word wrap is always off
                ' here, whatever the WordWrap parameter says.
                DirectCast(no2, FarPoint.Win.FpButton).WordWrap = False
                .RowHeader.DefaultStyle.Renderer = no2
                .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
                .RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .RowHeader.DefaultStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                .RowHeader.DefaultStyle.ForeColor = Color.Black
                .RowHeader.DefaultStyle.Font = New Font("MS PGothic", isFontSize)

                ' 行列ヘッダーの隅の部分の設定
                Dim corner As New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer(ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                                                                                      Color.RosyBrown, _
                                                                                      ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
                ' The corner uses the header color twice with RosyBrown between. Like data cells,
                ' it draws only its right and bottom border edges.
                .SheetCornerStyle.Renderer = corner
                .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)
                .SheetCornerStyle.HorizontalAlignment = CellHorizontalAlignment.Center
                .SheetCornerStyle.BackColor = ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                ' Corner text is set to white, unlike the black text in both headers.
                .SheetCornerStyle.ForeColor = Color.White

                ' This GridLine is given only the Flat type and no color, so its color is the
                ' library default rather than RosyBrown.
                Dim cg As New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat)
                .SheetCornerHorizontalGridLine = cg
                .SheetCornerVerticalGridLine = cg

                '1行おきにセルの背景色を変更する
                If isBackColorSetting Then
                    ' With Count 2, the pattern repeats every two rows: index 0, 2, 4 and so on
                    ' are white, and index 1, 3, 5 and so on are azure. When isBackColorSetting is
                    ' False, AlternatingRows is not touched, so any earlier setting stays in
                    ' effect.
                    .AlternatingRows.Count = 2
                    .AlternatingRows.Item(0).BackColor = Color.White
                    .AlternatingRows.Item(1).BackColor = Color.Azure
                End If

            End With

        End With

    End Sub


End Class
End Namespace
