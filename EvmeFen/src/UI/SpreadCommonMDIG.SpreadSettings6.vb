' Applies one fixed look and keyboard behaviour to a FarPoint Spread grid so that grids set up
' this way behave alike. The method first sets control-level options: edit mode, split boxes,
' border, scroll bars and focus outline. It then maps the same list of keystrokes to
' SpreadActions.None in two input maps, so the grid ignores those keys while the grid has focus
' and while a cell editor has focus. Last, it styles only the sheet that is active at call time:
' grid lines, gray area, header height and header visibility. Sheets added or activated later keep
' their own defaults.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win

Namespace UI

    Partial Public Class SpreadCommonMDIG

        ''' <summary>
        ''' Call this after the sheet to style has become ActiveSheet, because the final With block
        ''' reads .ActiveSheet once. The two header flags are copied straight to the sheet, so by
        ''' default the column header is shown and the row header is hidden.
        ''' </summary>
        Public Shared Sub SpreadSettings6(ByRef spd As FarPoint.Win.Spread.FpSpread, Optional isSelectionBackColor As Boolean = True, _
                                       Optional isFontSize As Integer = 9, _
                                       Optional ColumnHeaderVisible As Boolean = True, _
                                       Optional RowHeaderVisible As Boolean = False)

            With spd
                '기본속성
                .EditModeReplace = True
                ' With EditModePermanent off, a cell is in edit mode only while it is being
                ' edited, not for the whole time it holds focus; EditModeReplace above makes typed
                ' input replace the cell's content.
                .EditModePermanent = False
                .ColumnSplitBoxPolicy = SplitBoxPolicy.Never
                .RowSplitBoxPolicy = SplitBoxPolicy.Never
                .BorderStyle = BorderStyle.FixedSingle
                .Margin = New Padding(0, 0, 0, 0)
                ' Both scroll bars are set to Always, so they stay visible even when every row and
                ' column fits, and the grid's usable area does not change size as data is loaded.
                .HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always
                .VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Always

                '포커스 indicator
                Dim renderer As New SolidFocusIndicatorRenderer(System.Drawing.Color.DarkBlue, 1)
                ' A one-pixel dark blue solid outline marks the active cell in place of the
                ' control's default focus rectangle.
                .FocusRenderer = renderer

                '키설정...

                Dim im As FarPoint.Win.Spread.InputMap '엔터키 동작
                Dim im2 As FarPoint.Win.Spread.InputMap

                '엔터쳤을때 다음 행으로 이동되지 않음
                im = spd.GetInputMap(InputMapMode.WhenAncestorOfFocused)
                ' The WhenAncestorOfFocused map is used while a child control of the grid, such as
                ' a cell editor, has focus. Putting SpreadActions.None here stops the grid from
                ' handling these keys in that state.
                If Not IsNothing(im) Then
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
                    im.Put(New Keystroke(Keys.Apps, Keys.None), SpreadActions.None)
                    im.Put(New Keystroke(Keys.Y, Keys.Control), SpreadActions.None)
                    im.Put(New Keystroke(Keys.Z, Keys.Control), SpreadActions.None)
                    ' Ctrl+C, Ctrl+X, Ctrl+V, Ctrl+Insert and Shift+Insert are the usual clipboard
                    ' shortcuts, so the grid's own copy, cut and paste are disabled in both maps.
                    im.Put(New Keystroke(Keys.C, Keys.Control), SpreadActions.None)
                    im.Put(New Keystroke(Keys.X, Keys.Control), SpreadActions.None)
                    im.Put(New Keystroke(Keys.V, Keys.Control), SpreadActions.None)
                    im.Put(New Keystroke(Keys.Insert, Keys.Control), SpreadActions.None)
                    im.Put(New Keystroke(Keys.Insert, Keys.Shift), SpreadActions.None)
                    ' Escape normally cancels an edit in progress; after this mapping the grid
                    ' takes no action on it.
                    im.Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)
                    im.Put(New Keystroke(Keys.PageUp, Keys.None), SpreadActions.None)
                    im.Put(New Keystroke(Keys.PageDown, Keys.None), SpreadActions.None)
                    im.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.None)
                End If
                ' The WhenFocused map is used while the grid control itself has focus. It repeats
                ' the same keys as the map above, so a key stays disabled whether or not a cell is
                ' being edited. A key left out of one map would still work in that state.
                im2 = spd.GetInputMap(InputMapMode.WhenFocused)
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
                    im2.Put(New Keystroke(Keys.PageUp, Keys.None), SpreadActions.None)
                    im2.Put(New Keystroke(Keys.PageDown, Keys.None), SpreadActions.None)

                    im2.Put(New Keystroke(Keys.Enter, Keys.None), SpreadActions.None)


                End If

                With .ActiveSheet
                    '시트
                    Dim defaultGridLine As New GridLine(GridLineType.Flat, System.Drawing.Color.RosyBrown)
                    ' One GridLine instance is shared by the sheet's vertical lines and by both
                    ' directions of the column and row headers, so they all draw flat RosyBrown
                    ' lines.
                    .VerticalGridLine = defaultGridLine
                    .ColumnHeader.VerticalGridLine = defaultGridLine
                    .ColumnHeader.HorizontalGridLine = defaultGridLine

                    .RowHeader.VerticalGridLine = defaultGridLine
                    .RowHeader.HorizontalGridLine = defaultGridLine

                    ' The gray area is the empty space past the last row and column; white makes
                    ' it match the cell background.
                    .GrayAreaBackColor = System.Drawing.Color.White
                    '기본행설정
                    .DataAutoSizeColumns = False
                    ' 18 is the default height for column header rows, as a Single, which is the
                    ' type the property takes.
                    .ColumnHeader.Rows.Default.Height = CType(18, Single)
                    .ColumnHeaderVisible = ColumnHeaderVisible
                    .RowHeaderVisible = RowHeaderVisible

                    ' The sheet corner gets its own flat GridLine with no colour given, so it does
                    ' not use the RosyBrown lines above.
                    Dim defaultGridLine2 As New GridLine(GridLineType.Flat)
                    .SheetCornerHorizontalGridLine = defaultGridLine2
                    .SheetCornerVerticalGridLine = defaultGridLine2

                End With
            End With

        End Sub

    End Class


End Namespace
