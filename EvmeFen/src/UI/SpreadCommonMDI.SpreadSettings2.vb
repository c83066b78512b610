' Applies a common appearance and key lockdown to a FarPoint Spread grid through one shared method
' that callers run once on each grid. Control-level editing, border, split-box and scroll-bar
' settings come first. Both input maps then get the same keys mapped to no action, and the active
' sheet's grid lines, selection, header renderers and row colours are styled last. The three
' header colour arguments become one colour that is reused for the column header, row header and
' sheet corner. When row clearing is on, any rows already loaded are removed, so the call must
' come before data is filled.
Imports EvmeFen.UI.SpreadCommonMDI

Namespace UI

    Partial Public Class SpreadCommonMDI

        ''' <summary>Spread共通設定</summary>
        Public Shared Sub SpreadSettings2(ByRef spd As FarPoint.Win.Spread.FpSpread, _
                                         Optional ByVal isBackColorSetting As Boolean = True, _
                                         Optional ByVal isHeadBackColorR As Int32 = 255, _
                                         Optional ByVal isHeadBackColorG As Int32 = 255, _
                                         Optional ByVal isHeadBackColorB As Int32 = 255, _
                                         Optional ByVal isSetClearRowCount As Boolean = True, _
                                         Optional ByVal isSelectionBackColor As Boolean = True, _
                                         Optional ByVal isFontSize As Int32 = 9, _
                                         Optional ByVal HorizontalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded, _
                                         Optional ByVal VerticalScrollBarPolicy As FarPoint.Win.Spread.ScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded, _
                                         Optional ByVal WordWrap As Boolean = False)

            With spd
                ' Typing into a cell replaces its contents instead of appending to them, and edit
                ' mode ends when the cell is left instead of staying open.
                .EditModeReplace = True
                .EditModePermanent = False
                ' Never showing split boxes keeps users from dividing the grid into separate
                ' scrolling panes.
                .ColumnSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
                .RowSplitBoxPolicy = FarPoint.Win.Spread.SplitBoxPolicy.Never
                .BorderStyle = BorderStyle.FixedSingle
                .Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)

                ' Inside the With block the dotted name is the control's property and the bare
                ' name is the parameter of the same name, so each property takes the caller's
                ' policy (AsNeeded by default).
                .HorizontalScrollBarPolicy = HorizontalScrollBarPolicy
                .VerticalScrollBarPolicy = VerticalScrollBarPolicy

                'フォーカスレンダー
                Dim SolidFocusIndicatorRenderer As New FarPoint.Win.Spread.SolidFocusIndicatorRenderer(Color.DarkBlue, 1)
                ' The focused cell gets a solid dark-blue frame one pixel wide.
                .FocusRenderer = SolidFocusIndicatorRenderer

                'ショートカット無効
                Dim InpMap As FarPoint.Win.Spread.InputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
                ' GetInputMap can give Nothing, and the guard then skips every remap for this mode
                ' without raising an error.
                If Not IsNothing(InpMap) Then
                    ' Mapping a keystroke to SpreadActions.None makes the sheet ignore that key.
                    ' Only the bare F1–F12 keys are listed, so combinations such as Shift+F2 keep
                    ' their default behaviour.
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F1 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F2 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F3 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F4 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F5 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F6 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F7 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F8 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F9 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F10 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F11 を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F12 を無効

                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' Apps を無効

                    ' Ctrl+Y and Ctrl+Z are the redo and undo keys, and the following lines block
                    ' copy, cut and paste along with their Ctrl+Insert and Shift+Insert
                    ' alternates.
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + Y を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + Z を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + C を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + X を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + V を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + Insert を無効
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)    ' Shift + Insert を無効

                    ' Escape is also mapped to no action, so the sheet does not run its own Escape
                    ' handling while it has focus.
                    InpMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)

                End If
                'ショートカット無効
                Dim InpMap2 As FarPoint.Win.Spread.InputMap = .GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
                ' The WhenAncestorOfFocused map applies while a child editor inside the grid has
                ' focus, so the same keys are repeated here to stay blocked during cell editing
                ' too. A key added to only one map would still work in the other mode.
                If Not IsNothing(InpMap2) Then
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F1 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F2, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F2 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F3, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F3 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F4, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F4 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F5, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F5 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F6, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F6 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F7, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F7 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F8, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F8 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F9, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F9 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F10, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F10 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F11, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F11 を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' F12 を無効

                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Apps, Keys.None), FarPoint.Win.Spread.SpreadActions.None)    ' Apps を無効


                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Y, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + Y を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Z, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + Z を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.C, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + C を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.X, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + X を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.V, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + V を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Control), FarPoint.Win.Spread.SpreadActions.None)    ' Control + Insert を無効
                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Insert, Keys.Shift), FarPoint.Win.Spread.SpreadActions.None)    ' Shift + Insert を無効

                    InpMap2.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)

                End If

                ' Only the active sheet is styled here, and any other sheets of the control keep
                ' their own settings.
                With .ActiveSheet
                    ' One flat RosyBrown grid line object is shared by the cell area and both
                    ' headers. Horizontal lines between data cells come from the default cell
                    ' border set further down.
                    Dim rosyGridLine As New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat, Color.RosyBrown)
                    .VerticalGridLine = rosyGridLine
                    .ColumnHeader.VerticalGridLine = rosyGridLine
                    .ColumnHeader.HorizontalGridLine = rosyGridLine
                    .RowHeader.VerticalGridLine = rosyGridLine
                    .RowHeader.HorizontalGridLine = rosyGridLine

                    ' Setting RowCount to 0 discards every existing row, so a caller that has
                    ' already loaded data must pass False.
                    If isSetClearRowCount = True Then
                        .RowCount = 0
                    End If

                    ' The gray area beyond the last row and column is painted white, so an empty
                    ' or short sheet shows white space.
                    .GrayAreaBackColor = System.Drawing.Color.White

                    '選択色を変更
                    If isSelectionBackColor = True Then
                        ' Both branches set a Single selection policy, so the flag changes only
                        ' how the selection is drawn.
                        .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.ColorBorder
                        .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                        .SelectionBackColor = Color.SkyBlue
                    Else
                        .SelectionStyle = FarPoint.Win.Spread.SelectionStyles.Default
                        .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                        ' An uninitialised Color is the default value Color.Empty, so no explicit
                        ' selection background colour is set in this branch.
                        Dim emptyColor As Color
                        .SelectionBackColor = emptyColor
                    End If
                    ' Turning off data auto-sizing keeps columns at the widths the screen sets,
                    ' even when data is bound.
                    .DataAutoSizeColumns = False

                    ' Data rows and the column header row share a default height of 18.
                    .Rows.Default.Height = 18
                    .ColumnHeader.Rows.Default.Height = 18

                    .ColumnHeaderVisible = True
                    .RowHeaderVisible = True

                    ' The LineBorder flags draw only the right and bottom edges of each cell, so
                    ' adjacent cells share single RosyBrown lines instead of doubled ones.
                    .DefaultStyle.Border = New FarPoint.Win.LineBorder(System.Drawing.Color.RosyBrown, 1, False, False, True, True)
                    .DefaultStyle.BackColor = System.Drawing.Color.White
                    .DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top

                    ' RGB packs the components as red + green×256 + blue×65536, and FromOle turns
                    ' that back into a Color. For example, (200, 220, 240) gives 200 + 56320 +
                    ' 15728640 = 15785160, which is R200 G220 B240, while the default 255s give
                    ' white. The header colour fills four of the renderer's six colour slots and
                    ' RosyBrown fills the other two.
                    Dim CenterRenderer As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer( _
                        System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                        System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                        System.Drawing.Color.RosyBrown, _
                        System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                        System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                        System.Drawing.Color.RosyBrown)

                    'ｵｰﾄｻｲｽﾞ>WordWrap未設定の場合　枠内に合わせて折り返し
                    CenterRenderer.WordWrap = WordWrap

                    ' The WordWrap argument (False by default) controls only column header text
                    ' wrapping. The row header below always turns wrapping off.
                    .ColumnHeader.DefaultStyle.Renderer = CenterRenderer
                    ' A zero-thickness border leaves the header lines to the shared grid lines set
                    ' on the headers above.
                    .ColumnHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
                    .ColumnHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    ' The style background repeats the renderer colour so that both agree.
                    .ColumnHeader.DefaultStyle.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                    .ColumnHeader.DefaultStyle.ForeColor = Color.Black
                    ' The size argument is used as the point size. Any value of zero or less makes
                    ' the Font constructor throw, which aborts the rest of the styling.
                    .ColumnHeader.DefaultStyle.Font = New System.Drawing.Font("MS PGothic", isFontSize)

                    Dim CenterRenderer3 As New FarPoint.Win.Spread.CellType.EnhancedRowHeaderRenderer( _
                         System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         System.Drawing.Color.RosyBrown, _
                         System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                         System.Drawing.Color.RosyBrown)

                    ' The row header never wraps, whatever the WordWrap argument says.
                    CenterRenderer3.WordWrap = False

                    .RowHeader.DefaultStyle.Renderer = CenterRenderer3
                    .RowHeader.DefaultStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 0)
                    .RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .RowHeader.DefaultStyle.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                    .RowHeader.DefaultStyle.ForeColor = Color.Black
                    ' Row header text uses the same font and size as the column header.
                    .RowHeader.DefaultStyle.Font = New System.Drawing.Font("MS PGothic", isFontSize)


                    ' The corner renderer uses the header colour in its first and third slots and
                    ' RosyBrown in the second, so it matches the two headers beside it.
                    Dim cornerRenderer As New FarPoint.Win.Spread.CellType.EnhancedCornerRenderer( _
                        System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)), _
                        System.Drawing.Color.RosyBrown, _
                        System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB)))
                    .SheetCornerStyle.Renderer = cornerRenderer
                    ' Like the data cells, the corner has a border on its right and bottom edges
                    ' only.
                    .SheetCornerStyle.Border = New FarPoint.Win.LineBorder(Color.RosyBrown, 1, False, False, True, True)
                    .SheetCornerStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                    .SheetCornerStyle.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(isHeadBackColorR, isHeadBackColorG, isHeadBackColorB))
                    .SheetCornerStyle.ForeColor = Color.White

                    ' This grid line is built without a colour, so the corner's grid lines use the
                    ' GridLine default instead of RosyBrown.
                    Dim cornerGridLine As New FarPoint.Win.Spread.GridLine(FarPoint.Win.Spread.GridLineType.Flat)
                    .SheetCornerHorizontalGridLine = cornerGridLine
                    .SheetCornerVerticalGridLine = cornerGridLine


                    ' With two alternating row styles, rows 0, 2, 4… are white and rows 1, 3, 5…
                    ' are azure. When the flag is False, the sheet's existing alternation is left
                    ' as it was.
                    If isBackColorSetting = True Then
                        .AlternatingRows.Count = 2
                        .AlternatingRows.Item(0).BackColor = Color.White
                        .AlternatingRows.Item(1).BackColor = Color.Azure
                    End If
                End With
            End With

        End Sub
    End Class
End Namespace
